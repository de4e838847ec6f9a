Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports VelnoNor

' Opens the unit window as the program joins it: mdlUnit's connections set as Main sets them, but
' pointed at the databases that the build puts next to the tests.
Module UnitWindow

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)

    ' Main's connection strings with its folder replaced by this one.
    Public Sub PointAt(startupPath As String)
        For Each conn As Object In {mdlUnit.oledbQuaveLioConn, mdlUnit.oledbPriceConn, mdlUnit.oledbCustConn}
            conn.ConnectionString = conn.ConnectionString.Replace(startupPath, Folder)
        Next
    End Sub

    Public Function Open() As frmHDDetail
        mdlUnit.oledbQuaveLioConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Folder & "\Database\JalberaHCUc.mdb; Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        mdlUnit.oledbPriceConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Folder & "\Database\JalberaHCUcPrice.mdb; Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        mdlUnit.oledbCustConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Folder & "\Database\JalberaCustomer_HCUc.mdb"
        Dim f As New frmHDDetail()
        f.Show()
        Application.DoEvents()
        Raise(f, "OnActivated", EventArgs.Empty)
        Return f
    End Function

    ' Raises a control's event as a user's action would, through its protected On... method.
    Public Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ' Types one character into a box: its KeyPress handlers run, then its text changes.
    Public Sub Type(box As TextBox, text As String)
        Raise(box, "OnKeyPress", New KeyPressEventArgs("1"c))
        box.Text = text
    End Sub

    ' Chooses an option as a user does: the box gets the focus, an item is picked and committed.
    Public Sub Choose(box As ComboBox, optionCode As String)
        Raise(box, "OnGotFocus", EventArgs.Empty)
        box.Text = optionCode
        Raise(box, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    ' A private field of the unit window.
    Public Function Field(f As frmHDDetail, name As String) As Object
        Return GetType(frmHDDetail).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
    End Function

    Public Function Runs(f As frmHDDetail) As DataTable
        Return CType(Field(f, "EditDS"), DataSet).Tables("UnitRun")
    End Function

    Public Function Run(f As frmHDDetail) As Integer
        f.btnPerformance.PerformClick()
        Return Runs(f).Rows.Count
    End Function

End Module
