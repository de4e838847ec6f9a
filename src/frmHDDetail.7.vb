' Exports the form's UnitRun rows to a copy of an Excel template and handles run deletion and the
' E-side dry bulb and grain fields. SetSpreadsheet copies the template over the user's chosen file
' and opens it through Office interop. It writes one ten-row block per run, then saves and shows
' Excel. The check box handler fills DB_E and grain_E from the A-side inputs, and those text
' changes reach React_TextChanged, which recalculates unless UnitJustLoad is set.
Imports System.windows.forms
Imports Microsoft.Office.Interop

Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub SetSpreadsheet()
        Dim fFileName As String
        Dim fFileNameAndPath As String
        fFileName = ""

        Dim RunrowNo As Integer = 1
        Dim runRow As DataRow
        Dim objExcel As Excel.Application
        Dim objbooks As Excel.Workbook
        Dim objSheet As Excel.Worksheet

        SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        SaveFileDialog1.Filter = "EXCEL files (*.XLS)|*.XLS|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True
        ' The template sits in an XLS folder under the startup path; File.Copy throws if it is
        ' absent.
        fFileName = Application.StartupPath & "\XLS\Template.XLS"

        If (SaveFileDialog1.ShowDialog = DialogResult.OK) Then
            fFileNameAndPath = SaveFileDialog1.FileName
            ' Any existing file is deleted first because File.Copy without the overwrite flag
            ' throws when the target exists.
            If System.IO.File.Exists(fFileNameAndPath) = True Then System.IO.File.Delete(fFileNameAndPath)
            System.IO.File.Copy(fFileName, fFileNameAndPath)

            objExcel = New Excel.ApplicationClass
            objbooks = objExcel.Workbooks.open(fFileNameAndPath)
            objSheet = objbooks.ActiveSheet

            Try
                'add the header row fields 
                objSheet.Range("A5").Value = "Version " & Application.ProductVersion
                objSheet.Range("A22").Value = opt6.Text

                ' Run blocks are ten rows apart: the label goes one row above iRowOnSheet, and
                ' values go from iRowOnSheet to six rows below it, so run 1 uses rows 23 to 30.
                Dim iRowOnSheet As Integer = 24
                For Each runRow In EditDS.Tables("UnitRun").Rows
                    If iRowOnSheet >= 34 Then
                        ' From run 2 on, the previous block is duplicated ten rows lower before it
                        ' is filled: at 34, A21:J30 goes to A31:J40. The template therefore needs
                        ' only the first block's layout.
                        objSheet.Range("A" & iRowOnSheet - 13, "J" & iRowOnSheet - 4).Copy( _
                            objSheet.Range("A" & iRowOnSheet - 3, "J" & iRowOnSheet + 6))
                    End If
                    objSheet.Range("A" & iRowOnSheet - 1).Value = "Run #" & RunrowNo
                    objSheet.Range("C" & iRowOnSheet).Value = runRow.Item("SCFM_R")
                    objSheet.Range("C" & iRowOnSheet + 1).Value = runRow.Item("DB_R")
                    objSheet.Range("C" & iRowOnSheet + 2).Value = runRow.Item("WB_R")
                    objSheet.Range("C" & iRowOnSheet + 3).Value = runRow.Item("Grain_R")
                    objSheet.Range("D" & iRowOnSheet).Value = runRow.Item("SCFM_A")
                    objSheet.Range("D" & iRowOnSheet + 1).Value = runRow.Item("DB_A")
                    objSheet.Range("D" & iRowOnSheet + 2).Value = runRow.Item("WB_A")
                    objSheet.Range("D" & iRowOnSheet + 3).Value = runRow.Item("Grain_A")
                    objSheet.Range("E" & iRowOnSheet).Value = runRow.Item("SCFM_M")
                    objSheet.Range("E" & iRowOnSheet + 1).Value = runRow.Item("DB_M")
                    objSheet.Range("E" & iRowOnSheet + 2).Value = runRow.Item("WB_M")
                    objSheet.Range("E" & iRowOnSheet + 3).Value = runRow.Item("Grain_M")
                    objSheet.Range("F" & iRowOnSheet).Value = ""
                    objSheet.Range("F" & iRowOnSheet + 1).Value = runRow.Item("DB_B")
                    objSheet.Range("F" & iRowOnSheet + 2).Value = runRow.Item("WB_B")
                    objSheet.Range("F" & iRowOnSheet + 3).Value = runRow.Item("Grain_B")
                    objSheet.Range("G" & iRowOnSheet).Value = ""
                    objSheet.Range("G" & iRowOnSheet + 1).Value = runRow.Item("DB_D")
                    objSheet.Range("G" & iRowOnSheet + 2).Value = runRow.Item("WB_D")
                    objSheet.Range("G" & iRowOnSheet + 3).Value = runRow.Item("Grain_D")
                    objSheet.Range("H" & iRowOnSheet).Value = runRow.Item("SCFM_E")
                    objSheet.Range("H" & iRowOnSheet + 1).Value = runRow.Item("DB_E")
                    objSheet.Range("H" & iRowOnSheet + 2).Value = runRow.Item("WB_E")
                    objSheet.Range("H" & iRowOnSheet + 3).Value = runRow.Item("Grain_E")
                    objSheet.Range("I" & iRowOnSheet).Value = ""
                    objSheet.Range("I" & iRowOnSheet + 1).Value = runRow.Item("DB_F")
                    objSheet.Range("I" & iRowOnSheet + 2).Value = runRow.Item("WB_F")
                    objSheet.Range("I" & iRowOnSheet + 3).Value = runRow.Item("Grain_F")
                    ' The three rows under the grid hold SST1, SCT1 and DewP_D in column D and the
                    ' three totals in column H.
                    objSheet.Range("D" & iRowOnSheet + 4).Value = runRow.Item("SST1")
                    objSheet.Range("D" & iRowOnSheet + 5).Value = runRow.Item("SCT1")
                    objSheet.Range("D" & iRowOnSheet + 6).Value = runRow.Item("DewP_D")
                    objSheet.Range("H" & iRowOnSheet + 4).Value = runRow.Item("Qt_Total")
                    objSheet.Range("H" & iRowOnSheet + 5).Value = runRow.Item("Qs_Total")
                    objSheet.Range("H" & iRowOnSheet + 6).Value = runRow.Item("MoistureRemove_Total")

                    iRowOnSheet = iRowOnSheet + 10
                    RunrowNo = RunrowNo + 1
                Next
                objbooks.Save()
                ' On success, Excel is left open and visible for the user rather than quit.
                objExcel.Visible = True
            Catch ex As System.Exception
                ' On any error in the writing loop, the workbook is closed and Excel quit before
                ' the message is shown.
                objbooks.Close()
                objExcel.Quit()
                MsgBox(ex.Message)
            Finally
                ' Only the local references are dropped here; this does not close a visible Excel
                ' instance.
                objbooks = Nothing
                objSheet = Nothing
                objExcel = Nothing
            End Try
        End If
    End Sub

#End Region

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' An empty table is left untouched, so no row index is looked up.
        If (EditDS.Tables("UnitRun").Rows.Count = 0) Then Exit Sub
        ' The grid's current row index picks the table row. AcceptChanges then commits the
        ' deletion, so the row is removed rather than kept as a pending delete.
        EditDS.Tables("UnitRun").Rows(grdResult.CurrentRowIndex()).Delete()
        EditDS.Tables("UnitRun").AcceptChanges()

    End Sub

    Private Sub chkReact_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReact.CheckStateChanged


        If chkReact.Checked Then
            DB_E.Text = DB_A.Text
            ' With no A-side input, grain_E keeps its current text and only DB_E is copied.
            If TempInput_A.Text <> "" Then
                ' Val("" & x) turns an empty or Nothing text into 0 instead of raising an error.
                grain_E.Text = ConvertTemp(TempInput_A.Tag, Val("" & DB_E.Text), _
                    Val("" & TempInput_A.Text), UoWinput_A.Items(0), fsaltitude)
            End If
            DB_E.ReadOnly = True
            grain_E.ReadOnly = True
        Else
            DB_E.ReadOnly = False
            grain_E.ReadOnly = False
        End If
    End Sub

    Private Sub React_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grain_E.TextChanged, DB_E.TextChanged
        ' Setting DB_E or grain_E, including from chkReact, recalculates output unless
        ' UnitJustLoad marks a load in progress.
        If UnitJustLoad = True Then
        Else
            RefreshPerformanceOutPut()
        End If

    End Sub
End Class
