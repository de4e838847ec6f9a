Imports System.IO
Imports System.Windows.Forms
Imports VelnoNor

Public Class ExportTests

    ' SetSpreadsheet takes the template from the folder of the running program; under the test
    ' runner that is the runner's folder, so the built template is put there.
    Public Sub New()
        Dim xls As String = Path.Combine(Application.StartupPath, "XLS")
        Directory.CreateDirectory(xls)
        ' xUnit runs the constructor before each test, so the copy overwrites the template that
        ' the previous test left there.
        File.Copy(Path.Combine(UnitWindow.Folder, "XLS", "Template.XLS"), Path.Combine(xls, "Template.XLS"), True)
    End Sub

    ' Answers the save dialog once it shows, as a user does: types the name and saves, or cancels.
    Private Shared Function Answer(owner As Form, fileName As String) As Timer
        ' A WinForms timer ticks only while a message loop runs, and the modal dialog's loop runs
        ' it during the blocking PerformClick in the test.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The save dialog is taken to be a WinForms Form in
                               ' Application.OpenForms, with Accept and Cancel buttons and an
                               ' editable ComboBox for the name.
                               Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(d) d IsNot owner AndAlso d.Visible AndAlso d.Modal)
                               ' No dialog yet, so the timer keeps polling every 200 ms.
                               If dialog Is Nothing Then Exit Sub
                               ' The timer stops before it clicks, so a later tick can't answer
                               ' this dialog twice or answer another one.
                               t.Stop()
                               If fileName Is Nothing Then
                                   CType(dialog.CancelButton, Button).PerformClick()
                               Else
                                   Dim name As ComboBox = FindBox(dialog)
                                   name.Text = fileName
                                   CType(dialog.AcceptButton, Button).PerformClick()
                               End If
                           End Sub
        t.Start()
        ' The timer is returned so the caller can check whether it ever fired, since a dialog that
        ' never opens leaves it enabled.
        Return t
    End Function

    ''' <summary>
    ''' Depth-first search for the first ComboBox in DropDown style, the editable name box; Nothing
    ''' if no control has one.
    ''' </summary>
    Private Shared Function FindBox(c As Control) As ComboBox
        For Each child As Control In c.Controls
            If TypeOf child Is ComboBox AndAlso CType(child, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return child
            Dim found As ComboBox = FindBox(child)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The stub workbook is tab-separated text, so sheet(r)(c) is row r+1, column c+1; sheet(23)(3)
    ''' is D24.
    ''' </summary>
    Private Shared Function Cells(file As String) As String()()
        Return System.IO.File.ReadAllLines(file).Select(Function(l) l.Split(ControlChars.Tab)).ToArray()
    End Function

    <Fact>
    Public Sub Save_XLS_writes_each_run_into_a_block_of_a_copy_of_the_template()
        ' A GUID in the name keeps runs of the test from writing to the same file.
        Dim target As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N") & ".XLS")
        Using f As frmHDDetail = UnitWindow.Open()
            Run(f)
            Type(f.SCFM_A, "500")
            Run(f)
            ' The answer is armed before the click because the click blocks in the dialog until it
            ' is answered.
            Answer(f, target)
            f.btnXLS.PerformClick()
        End Using
        Dim sheet = Cells(target)
        Assert.StartsWith("Version ", sheet(4)(0))
        Assert.Equal("C", sheet(21)(0))
        Assert.Equal("Run #1", sheet(22)(0))
        Assert.Equal("400", sheet(23)(3))
        ' E24 goes from 1600 to 1700 as SCFM_A goes from 400 to 500, in line with supply plus 1200
        ' of return air.
        Assert.Equal("1600", sheet(23)(4))
        ' Each run's block is ten rows below the last one: Run #1 is at A23 and Run #2 at A33.
        Assert.Equal("Run #2", sheet(32)(0))
        Assert.Equal("500", sheet(33)(3))
        Assert.Equal("1700", sheet(33)(4))
        ' The second block has the template's labels.
        Assert.Equal("Return Air (R)", sheet(32)(2))
        Assert.Equal("DB (°F)", sheet(34)(1))
        Assert.Equal("Moisture Removed (lb/h)", sheet(39)(6))
        Assert.True(CSng(sheet(39)(7)) > 0)
        ' The file is deleted only after every check passes, so a failed test leaves it in the
        ' temp folder.
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub Without_runs_or_with_the_dialog_cancelled_nothing_is_written()
        Dim target As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N") & ".XLS")
        Using f As frmHDDetail = UnitWindow.Open()
            Dim t As Timer = Answer(f, target)
            ' Without runs the click shows no dialog, so after DoEvents the timer is still
            ' enabled.
            f.btnXLS.PerformClick()
            Application.DoEvents()
            Assert.True(t.Enabled)
            t.Stop()
            Run(f)
            ' With one run the dialog opens and is cancelled, so the file is still never written.
            Answer(f, Nothing)
            f.btnXLS.PerformClick()
        End Using
        Assert.False(File.Exists(target))
    End Sub

End Class
