Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Hides the about window and opens the unit window. The about window stays the program's
    ''' main form, so the program goes on until the unit window ends it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
        Dim fDetail As New frmHDDetail()
        fDetail.Show()
    End Sub

End Class
