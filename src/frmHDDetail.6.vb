' Builds this form's option combo boxes and runs the model-change and desiccant-wheel steps of the
' performance calculation. Choosing an option in one of the opt2–opt6 boxes writes the code into
' the opt array and prices it. CheckModelDefault then compares size, refrigerant and voltage with
' the values cached in Unitchk, and SetModelDefault reloads the defaults that depend on them.
' Results already in the UnitRun table are cleared when capacity or refrigerant changes, because
' they no longer match the model. RunPerformance_Wheel works on the Flow array that
' SetModelDefault re-dimensions, so defaults must be loaded before it runs.
Imports System.Drawing.Printing
Imports excel = Microsoft.Office.Interop.Excel

Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
#End Region

    ''' <summary>
    ''' Loads the current options for item whichitem into the combo named "opt" plus that number and
    ''' copies the chosen row's code, description, price and COGS into opt(whichitem). Price and
    ''' COGS columns are picked by the item 2 code prefix, and the description column by the
    ''' UnitofMeasure suffix.
    ''' </summary>
    Sub BindCboOption(ByVal whichitem As Integer, ByVal reSetCbo As Boolean, ByVal ClickCbo As Integer, ByVal Setoption As Boolean)

        Dim currentcbo As String = ""
        Dim loc As Integer
        Dim cboItemOption As ComboBox = New ComboBox

        ' Without a matching control, cboItemOption stays a detached new ComboBox, so the text set
        ' below is not shown on the form.
        For Each ctrl As Control In grpOptionCbo.Controls
            If ctrl.Name.ToString = "opt" & whichitem Then
                cboItemOption = ctrl
                currentcbo = cboItemOption.Text
                Exit For
            End If
        Next
        Dim ItemOptionDS As DataSet = New DataSet
        Dim cmdOption As OleDb.OleDbCommand = New OleDb.OleDbCommand
        ' The price connection is used whenever its connection string is set; otherwise the query
        ' goes to the QuaveLio connection.
        If oledbPriceConn.ConnectionString <> "" Then
            cmdOption.Connection = oledbPriceConn
        Else
            cmdOption.Connection = oledbQuaveLioConn
        End If

        cmdOption.Connection.Open()

        cmdOption.CommandText = "Select [Option],[OptionDesc" & UnitofMeasure & "] as OptionDesc,[Option]+' - '+[OptionDesc" & UnitofMeasure & "] as Optioncbo,[" & opt(2).Optioncode & "price] as OptionPrice,[" & opt(2).Optioncode & "COGS] as OptionCOGS,[PreItem],[PreOption],[Notes] from [MHDModelOptions] Where [ItemNo]= @ItemNo and [Current]=Yes ORDER by [ListOrder]"
        cmdOption.Parameters.Add(New OleDb.OleDbParameter("@ItemNo", OleDb.OleDbType.Integer, 11))
        cmdOption.Parameters("@ItemNo").Value = whichitem

        Dim GetOptionDA As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Dim GetOptionDs As DataSet = New DataSet
        GetOptionDA.SelectCommand = cmdOption
        Dim pre As Integer
        Dim preopt As String = ""

        Try
            GetOptionDA.Fill(GetOptionDs, "ItemOption")

            ItemOptionDS = GetOptionDs
            If GetOptionDs.Tables("ItemOption").Rows.Count > 0 Then

                ' The PreItem of the first row decides whether the list depends on another item.
                ' The pattern wraps that item's current code in wildcards, so code "B" keeps only
                ' rows whose PreOption contains "B".
                If Not IsDBNull(GetOptionDs.Tables("itemoption").Rows(0).Item("PreItem")) Then
                    'have prevSelection
                    pre = CInt(GetOptionDs.Tables("itemoption").Rows(0).Item("PreItem"))
                    preopt = "*" & opt(pre).Optioncode & "*"
                    'looking for the intial selection on pre item
                    Dim FilteredOptionDS As DataSet = New DataSet
                    Dim filteredrows() As DataRow
                    ' Clone copies the table schema without rows, so ImportRow can refill it with
                    ' only the matching rows.
                    FilteredOptionDS = GetOptionDs.Clone
                    filteredrows = GetOptionDs.Tables("ItemOption").Select("[PreOption] Like '" & preopt & "'")

                    Dim filterrow As DataRow
                    For Each filterrow In filteredrows

                        FilteredOptionDS.Tables("ItemOption").ImportRow(filterrow)
                    Next

                    ItemOptionDS = FilteredOptionDS
                End If
                If reSetCbo = True Then
                    cboItemOption.DataSource = ItemOptionDS.Tables("ItemOption")
                    cboItemOption.DisplayMember = "Option"
                End If

                ' loc starts at 0, so the first listed option is taken when Setoption is false or
                ' the current code is not in the list.
                If Setoption Then
                    loc = 0
                    For i As Integer = 0 To ItemOptionDS.Tables("ItemOption").Rows.Count - 1
                        If ItemOptionDS.Tables("ItemOption").Rows(i).Item("Option").ToString = opt(whichitem).Optioncode Then
                            loc = i
                            Exit For
                        End If
                    Next
                End If
                ' If filtering left no rows, Rows(loc) throws and the Catch shows the message,
                ' leaving opt(whichitem) unchanged.
                cboItemOption.Text = ItemOptionDS.Tables("ItemOption").Rows(loc).Item("Option").ToString
                opt(whichitem).Optioncode = ItemOptionDS.Tables("ItemOption").Rows(loc).Item("Option").ToString
                opt(whichitem).OptionDesc = ItemOptionDS.Tables("ItemOption").Rows(loc).Item("OptionDesc").ToString
                opt(whichitem).Listprice = Val(ItemOptionDS.Tables("ItemOption").Rows(loc).Item("OptionPrice"))
                opt(whichitem).COGS = Val(ItemOptionDS.Tables("ItemOption").Rows(loc).Item("OptionCOGS"))

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        cmdOption.Connection.Close()

    End Sub
    ''' <summary>
    ''' Detects which model-defining selections changed since the last call, refreshes the Unitchk
    ''' cache, and reloads defaults. Unit size is the concatenation of the item 2 and item 3 codes,
    ''' so "12" and "A" are stored as "12A".
    ''' </summary>
    Sub CheckModelDefault()
        Dim systemchanged As Boolean, capacitychanged As Boolean, wheelchanged As Boolean
        Dim compPropchanged As Boolean, refrigerantchanged As Boolean
        Dim postheatSizechange As Boolean, postheatTypechanged As Boolean
        If Unitchk.SizeTon <> opt(2).Optioncode & opt(3).Optioncode Then
            Unitchk.SizeTon = opt(2).Optioncode & opt(3).Optioncode
            capacitychanged = True
            systemchanged = True
            wheelchanged = True
        End If
        If Unitchk.Refrigerant <> opt(5).Optioncode Then
            Unitchk.Refrigerant = opt(5).Optioncode
            refrigerantchanged = True
        End If
        ' A voltage change reuses the refrigerant flag, so it also reloads the compressor and
        ' clears existing results.
        If Unitchk.Voltage <> opt(6).Optioncode Then
            Unitchk.Voltage = opt(6).Optioncode
            refrigerantchanged = True
        End If
        Unitchk.Winter = False
        ' The compressor-property, post-heat and item 9 flags are never set here and always pass
        ' False. Post-heat is still reset when size changes, because SetModelDefault forces it.
        SetModelDefault(capacitychanged, systemchanged, refrigerantchanged, compPropchanged, postheatTypechanged, postheatSizechange)
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then ' no unit has been selected from the report
            Exit Sub
        End If
        ' Stored runs were calculated for the old capacity or refrigerant, so they are removed
        ' rather than shown.
        If capacitychanged Or refrigerantchanged Then
            EditDS.Tables("UnitRun").Rows.Clear()
            RefreshPerformanceOutPut()
        End If
    End Sub

    ''' <summary>
    ''' Deletes result rows whose configuration is no longer compatible with config. Rows with an
    ''' identical configuration string are always kept. Position 9 may change only within the same
    ''' letter group: A→C stays, while A→B is removed because A is in "A,C,K,M" and B is not.
    ''' </summary>
    Sub CheckUnitRunTable(ByVal config As String, ByVal PostHeatChange As Boolean)
        Dim rowremove As Boolean, anyremove As Boolean
        Dim LineNo As Integer
        Dim CurrentSel As String = ""
        Dim CheckRowIndex As Integer
        Dim ConfigStr As String, configstr1 As String, configstr2 As String
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then
            Exit Sub
        End If
        CheckRowIndex = grdResult.CurrentRowIndex

        Try


            ' Deletions are only marked until AcceptChanges below, so indexes stay valid while the
            ' loop walks from the last row.
            For LineNo = EditDS.Tables("UnitRun").Rows.Count - 1 To 0 Step -1
                If LineNo < 0 Then
                    Exit For
                    ' All Rows have been removed from the grdResult table.

                End If
                ConfigStr = "" & EditDS.Tables("UnitRun").Rows(LineNo).Item("configuration")
                Dim currentSCFM As Single
                currentSCFM = Val("" & EditDS.Tables("UnitRun").Rows(LineNo).Item("SCFM_D"))
                rowremove = False

                If ConfigStr <> config Then

                    ' Characters 5 to 8 of the configuration must match exactly, or the row is
                    ' dropped.
                    If Mid(ConfigStr, 5, 4) <> Mid(config, 5, 4) Then
                        rowremove = True
                    Else
                        If Mid(ConfigStr, 9, 1) <> Mid(config, 9, 1) Then

                            If InStr("A,C,K,M", Mid(ConfigStr, 9, 1)) > 0 And InStr("A,C,K,M", Mid(config, 9, 1)) = 0 Then
                                rowremove = True
                            ElseIf InStr("B,D,L,N", Mid(ConfigStr, 9, 1)) > 0 And InStr("B,D,L,N", Mid(config, 9, 1)) = 0 Then
                                rowremove = True
                            ElseIf InStr("E,P", Mid(ConfigStr, 9, 1)) > 0 And InStr("E,P", Mid(config, 9, 1)) = 0 Then
                                rowremove = True
                            End If

                        ElseIf Mid(ConfigStr, 10, 1) <> Mid(config, 10, 1) Then
                            rowremove = True
                        ElseIf Mid(ConfigStr, 11, 1) <> Mid(config, 11, 1) Then
                            'Current version Item 11 is E or L and all minimum coil configuration is A, current item 11 shouldn't be E/L any more.
                            If InStr("F,M", Mid(ConfigStr, 11, 1)) > 0 And InStr("F,M", Mid(config, 11, 1)) = 0 Then
                                rowremove = True
                            ElseIf InStr("F,M", Mid(ConfigStr, 11, 1)) = 0 And InStr("F,M", Mid(config, 11, 1)) > 0 Then
                                ' An E/L change on item 11 removes the row only when the row's
                                ' item 10 is "A" and the new configuration has "08" at positions
                                ' 7–8.
                                rowremove = True
                            ElseIf InStr("E,L", Mid(ConfigStr, 11, 1)) > 0 And InStr("E,L", Mid(config, 11, 1)) = 0 And Mid(ConfigStr, 10, 1) = "A" Then

                                configstr1 = Mid(config, 7, 2)
                                If configstr1 = "08" Then
                                    rowremove = True
                                End If
                            ElseIf InStr("E,L", Mid(ConfigStr, 11, 1)) = 0 And InStr("E,L", Mid(config, 11, 1)) > 0 And Mid(ConfigStr, 10, 1) = "A" Then

                                configstr2 = Mid(config, 7, 2)
                                If configstr2 = "08" Then
                                    rowremove = True
                                End If
                            End If
                        Else
                            ' When items 9–11 match but the string differs elsewhere, the row
                            ' survives only if its design SCFM is still at or above the unit
                            ' minimum.
                            If currentSCFM < Unitchk.MinProcessSCFM Then
                                rowremove = True
                            End If
                        End If
                    End If
                End If
                If rowremove = True Then
                    EditDS.Tables("UnitRun").Rows(LineNo).Delete()
                    anyremove = True
                End If

            Next
            EditDS.Tables("UnitRun").AcceptChanges()
            ' After a removal the output is rebuilt. Otherwise the grid row that was current
            ' before the check is reselected.
            If anyremove = True Then
                RefreshPerformanceOutPut()
            ElseIf CheckRowIndex <> -1 Then
                grdResult.Select(CheckRowIndex)
            End If
        Catch ex As Exception
            MsgBox("CheckUnitRunTable" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads defaults from the MHDModelDefault row for the unit size and resets the arrays and
    ''' properties that depend on it. The ModelDefault table must already hold a row for Rows(0) to
    ''' succeed, so the first call needs unitsizechange set.
    ''' </summary>
    Sub SetModelDefault(ByVal unitsizechange As Boolean, ByVal SystemChange As Boolean, ByVal compModelchange As Boolean, ByVal compPropchange As Boolean, ByVal PostHeatchange As Boolean, ByVal item9change As Boolean)
        Dim RowFanModel As DataRow
        Dim SAC As New OleDb.OleDbCommand
        Dim SAP As New OleDb.OleDbDataAdapter
        Dim sheetdefault As String
        Dim postheatType As String

        If unitsizechange Then
            SAC.Connection = oledbQuaveLioConn
            oledbQuaveLioConn.Open()
            SAC.CommandText = "Select * from [MHDModelDefault] Where [UnitSize]= @UnitSize"
            SAC.Parameters.AddWithValue("@UnitSize", "" & Unitchk.SizeTon)
            SAP.SelectCommand = SAC
            Try
                ' Clearing first keeps Fill from appending a second size's row behind the old one,
                ' which would leave Rows(0) stale.
                If EditDS.Tables.Contains("ModelDefault") Then EditDS.Tables("ModelDefault").Clear()
                SAP.Fill(EditDS, "ModelDefault")
            Catch ex As Exception
                MsgBox(ex.Message)
                oledbQuaveLioConn.Close()
                Exit Sub
            End Try
            oledbQuaveLioConn.Close()
        End If
        RowFanModel = EditDS.Tables("ModelDefault").Rows(0)
        If unitsizechange Or SystemChange Then
            ' Flow gets indexes 0–12. The coil, condenser and compressor arrays get indexes 0 to
            ' Circuits, so a two-circuit unit gets three elements each.
            ReDim Flow(12)
            ReDim Evap_cp(CInt(RowFanModel.Item("Circuits")))
            ReDim Evap_cg(CInt(RowFanModel.Item("Circuits")))
            ReDim COND_cp(CInt(RowFanModel.Item("Circuits")))
            ReDim COND_cg(CInt(RowFanModel.Item("Circuits")))
            ReDim Comp(CInt(RowFanModel.Item("Circuits")))
            If Not IsDBNull(RowFanModel.Item("SupplyFanModel")) Then
                Unitchk.SPFan_Type = "" & RowFanModel.Item("SupplyFanType")
                Unitchk.SPFan_Model = RowFanModel.Item("SupplyFanModel")
            End If
            If Not IsDBNull(RowFanModel.Item("ReactFanModel")) Then
                Unitchk.RAFan_Model = RowFanModel.Item("ReactFanModel")
            End If
            Unitchk.MaxProcessSCFM = RowFanModel.Item("MaxOASCFM")
            Unitchk.MinProcessSCFM = RowFanModel.Item("MinOASCFM")
            Unitchk.MaxRASCFM = RowFanModel.Item("MaxRASCFM")
            Unitchk.MinRASCFM = RowFanModel.Item("MinRASCFM")
            Unitchk.DefaultSupplySCFM = RowFanModel.Item("OASCFM")
            Unitchk.DefaultReactSCFM = RowFanModel.Item("RASCFM")
            ' The default supply flow is split into a quarter and the remainder. For 2000 SCFM in
            ' IP units, SCFM_A gets 500 and SCFM_R gets 1500.
            SCFM_A.Text = Math.Round(ConvertVFR(Unitchk.DefaultSupplySCFM, "IP", UnitofMeasure) / 4, 0)
            SCFM_R.Text = ConvertVFR(Unitchk.DefaultSupplySCFM, "IP", UnitofMeasure) - Val(SCFM_A.Text)
            SCFM_E.Text = ConvertVFR(Unitchk.DefaultReactSCFM, "IP", UnitofMeasure)

            ' Units with refrigerant circuits load a DX coil and a reactivation coil; units
            ' without circuits load only the chilled-water coil.
            If RowFanModel.Item("Circuits") > 0 Then

                Me.LoadCoilProperty("MHDCoils", "" & RowFanModel.Item("DXCoil"), 1, "")
                Me.LoadCoilProperty("MHDCoils", "" & RowFanModel.Item("ReactCoil"), 1, "")

            Else
                Me.LoadCoilProperty("MHDCoils", "" & RowFanModel.Item("CWCoil"), 1, "")
            End If
            ' The arrays were just re-dimensioned, so the compressor and post-heat data must be
            ' loaded again whatever the caller passed.
            compModelchange = True
            PostHeatchange = True
        End If

        If compModelchange And UBound(Comp) > 0 Then

            ' The compressor column is the upper-cased refrigerant description plus "Compressor",
            ' so a description "abc" reads column "ABCCompressor". The column must exist in
            ' MHDModelDefault. Only Comp(1) is filled, and only when at least one circuit exists.
            sheetdefault = UCase(opt(5).OptionDesc) & "Compressor"
            Comp(1).Model = RowFanModel.Item(sheetdefault)
            Me.LoadCompressorProperty(Comp(1).Model, 1)
        End If

        If PostHeatchange Then

            postheatType = opt(10).Optioncode
            ' Item 10 codes G, S, L and P all map to gas post-heat. Codes not listed leave
            ' Flow(7).Type unchanged.
            If postheatType = "G" OrElse postheatType = "S" OrElse postheatType = "L" OrElse postheatType = "P" Then

                Flow(7).Type = "POSTHEAT GAS"
            ElseIf postheatType = "U" Then
                Flow(7).Type = "POSTHEAT NONE"
            ElseIf postheatType = "E" OrElse postheatType = "0" Then
                Flow(7).Type = "POSTHEAT " & UCase(opt(10).OptionDesc)
            ElseIf postheatType = "W" OrElse postheatType = "H" Then
                Flow(7).Type = "POSTHEAT " & UCase(opt(10).Optioncode)
                ' Water and hot-gas coils come from a column named by the item 10 and 11 codes,
                ' for example "W" plus "2" gives "W2Coil". LoadProp is cleared only when a coil is
                ' found.
                If Not IsDBNull(RowFanModel.Item((opt(10).Optioncode & opt(11).Optioncode) & "Coil")) Then
                    Flow(7).Model = RowFanModel.Item((opt(10).Optioncode & opt(11).Optioncode) & "Coil")
                    Flow(7).LoadProp = False
                End If
            End If
        End If

        Unitchk.Wheel_Model = RowFanModel.Item("DessicantWheel")
        Call LoadWheelProperty(Unitchk.Wheel_Model)

        ' Each call resets the leakage percentage used by RunPerformance_Wheel to 8, replacing any
        ' value typed earlier.
        leakrate.Text = "8"
    End Sub
    ''' <summary>
    ''' Runs the desiccant wheel between process inlet flow 3 and process outlet flow 7, then mixes
    ''' carry-over leakage into flow 4. With 2000 SCFM at the inlet and leakrate 8, leakage is 160
    ''' SCFM.
    ''' </summary>
    Sub RunPerformance_Wheel()
        Dim OASCFM As Single
        Dim WheelInletNo As Integer = 3
        Dim WheelProcessOutlet As Integer = 7

        OASCFM = Flow(WheelInletNo).SCFM * Math.Abs(Val(leakrate.Text)) / 100
        ' The outlet flow is lowered by the leakage only while the wheel is calculated and is
        ' restored after the mix.
        Flow(WheelProcessOutlet).SCFM = Flow(WheelProcessOutlet).SCFM - OASCFM
        ' Face velocity uses half the wheel face area, so both streams are divided by the same
        ' half area.
        Flow(WheelInletNo).WheelSFPM = Flow(WheelInletNo).SCFM / (Unitchk.Wheel_FaceArea * 0.5)
        Flow(WheelProcessOutlet).WheelSFPM = Flow(WheelProcessOutlet).SCFM / (Unitchk.Wheel_FaceArea * 0.5)
        CalculateDesiccantWheel(1, False, WheelInletNo, WheelProcessOutlet)
        CalculateDesiccantWheel_PressureDrop(WheelInletNo, WheelProcessOutlet)

        ' The leakage enters at the process-outlet temperature and grains. Flow 4 is passed both
        ' as the second stream and as the result arguments.
        CalculateMixAir(fsaltitude, OASCFM, Flow(WheelProcessOutlet).DB, Flow(WheelProcessOutlet).Grain, Flow(WheelInletNo + 1).SCFM, Flow(WheelInletNo + 1).DB, Flow(WheelInletNo + 1).Grain, Flow(WheelInletNo + 1).SCFM, Flow(WheelInletNo + 1).DB, Flow(WheelInletNo + 1).WB, Flow(WheelInletNo + 1).Grain)
        Flow(WheelProcessOutlet).SCFM = Flow(WheelProcessOutlet).SCFM + OASCFM
        ' 1.085 and 4.52 are the usual IP air constants for sensible and total heat in Btu/h;
        ' dividing by 1000 gives thousands of Btu/h.
        Flow(WheelInletNo + 1).QS = 1.085 * (Flow(WheelInletNo).SCFM * Flow(WheelInletNo).DB - Flow(WheelInletNo + 1).SCFM * Flow(WheelInletNo + 1).DB) / 1000
        Flow(WheelInletNo + 1).QT = 4.52 * (Flow(WheelInletNo).SCFM * Flow(WheelInletNo).Enthalpy - Flow(WheelInletNo + 1).SCFM * Flow(WheelInletNo + 1).Enthalpy) / 1000
    End Sub
#Region "Define Items"

    Private Sub opt2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt2.GotFocus
        ' Rebinding on focus refreshes the list when another item has changed its PreOption
        ' filter, while Setoption keeps the current code selected.
        BindCboOption(2, True, -1, True)
    End Sub
    Private Sub opt3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt3.GotFocus
        BindCboOption(3, True, -1, True)
    End Sub
    Private Sub opt4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt4.GotFocus
        BindCboOption(4, True, -1, True)
    End Sub
    Private Sub opt5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt5.GotFocus
        BindCboOption(5, True, -1, True)
    End Sub
    Private Sub opt6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt6.GotFocus
        BindCboOption(6, True, -1, True)
    End Sub

    Private Sub opt_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt6.SelectionChangeCommitted, opt5.SelectionChangeCommitted, opt3.SelectionChangeCommitted, opt2.SelectionChangeCommitted, opt4.SelectionChangeCommitted
        Dim currentcbo As String = ""
        Dim cboitemoption As ComboBox

        Dim i As Integer
        cboitemoption = sender
        ' The item number is read from the combo name after "opt", so "opt5" gives 5. Renaming a
        ' combo breaks this conversion.
        i = Mid(cboitemoption.Name, 4)
        opt(i).Optioncode = cboitemoption.Text
        ' The description and price follow the new code; the refrigerant's description picks the
        ' compressor and the coil properties.
        UnitCalculateprice_cbo(i)

        ' Run after pricing, so the defaults reload from the newly committed codes.
        CheckModelDefault()

    End Sub

    ''' <summary>
    ''' Only item 4 text changes redraw the layout.
    ''' </summary>
    Private Sub opt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt4.TextChanged
        RefreshLayout()

    End Sub

#End Region


    Private Sub btnPerformance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerformance.Click
        RunPerformance()

    End Sub

    Private Sub grdResult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdResult.Click
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then
            Exit Sub
        End If
        Dim Currow As DataRow
        ' The grid's current row index is used directly as a table index, which assumes the grid
        ' shows UnitRun rows unsorted.
        Currow = EditDS.Tables("UnitRun").Rows(grdResult.CurrentRowIndex)

        DisplayUnitRunonScreen(Currow, True, True)

    End Sub

    Private Sub btnXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXLS.Click

        ' Nothing is exported when no unit runs exist.
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then
            Exit Sub
        End If
        SetSpreadsheet()
    End Sub

End Class
