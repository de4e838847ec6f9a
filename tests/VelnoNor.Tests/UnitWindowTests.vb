Imports System.Threading
Imports System.Windows.Forms
Imports VelnoNor

''' <summary>
''' Checks how the program starts and ends through Sub Main: the about window appears, its OK opens
''' the unit window, and closing either window or pressing Exit ends Main's thread. Each test runs
''' Main on its own thread, polls the open forms for the expected window and reaches that thread's
''' controls through Invoke.
''' </summary>
Public Class StartTests

    ' Runs Sub Main on its own thread, as the program starts, and returns the about window.
    Private Shared Function StartMain(ByRef main As Thread) As Form
        Dim t As New Thread(Sub() mdlUnit.Main())
        ' Main runs a Windows Forms message loop, which needs a single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        main = t
        Return WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f Is frmAbout))
    End Function

    Private Shared Function WaitFor(Of T As Class)(find As Func(Of T)) As T
        ' At most 300 tries, 50 ms apart, so about 15 seconds before giving up with Nothing.
        For i As Integer = 1 To 300
            Dim found As T = find()
            If found IsNot Nothing Then Return found
            Thread.Sleep(50)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Main_shows_the_about_window_whose_OK_opens_the_unit_window_and_closing_that_ends_the_program()
        Dim main As Thread = Nothing
        Dim about As Form = StartMain(main)
        Assert.NotNull(about)
        Assert.StartsWith("Jalbera QuaveLio Products - HD Module - ", about.Invoke(Function() about.Text))
        Assert.EndsWith("\Database\JalberaCustomer_HCUc.mdb", mdlUnit.oledbCustConn.ConnectionString)
        ' Main has set the strings by now, as checked just above, and OK must not open the unit
        ' window before they point here.
        PointAt(Application.StartupPath)
        about.Invoke(Sub() CType(about, frmAbout).btnOK.PerformClick())
        Dim unit As frmHDDetail = WaitFor(Function() Application.OpenForms.OfType(Of frmHDDetail).FirstOrDefault())
        Assert.NotNull(unit)
        Assert.False(about.Invoke(Function() about.Visible))
        Assert.Equal("400", unit.Invoke(Function() unit.SCFM_A.Text))
        unit.Invoke(Sub() unit.Close())
        ' Join gives False if Main is still running after 15 seconds.
        Assert.True(main.Join(15000))
    End Sub

    <Fact>
    Public Sub Closing_the_about_window_ends_the_program_and_Exit_ends_it_from_the_unit_window()
        Dim main As Thread = Nothing
        Dim about As Form = StartMain(main)
        about.Invoke(Sub() about.Close())
        Assert.True(main.Join(15000))

        about = StartMain(main)
        PointAt(Application.StartupPath)
        about.Invoke(Sub() CType(about, frmAbout).btnOK.PerformClick())
        Dim unit As frmHDDetail = WaitFor(Function() Application.OpenForms.OfType(Of frmHDDetail).FirstOrDefault())
        unit.Invoke(Sub() unit.btnExit.PerformClick())
        Assert.True(main.Join(15000))
    End Sub

End Class
