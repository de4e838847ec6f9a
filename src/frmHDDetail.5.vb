' Runs a performance calculation for the unit shown on this form, then records the result as a new
' UnitRun row. RunPerformance is the entry point. It reads the two entry air streams through
' GetOARAAir, mixes them, and checks the flows against the limits in Unitchk. It then sizes the DX
' coils, the wheel and the fans, and ends with SavePerformanceInputOutput. The stages pass their
' results through the shared Flow, Evap_cp, COND_cp and Unitchk structures, so each stage relies
' on the earlier ones having filled them. The remaining handlers keep humidity inputs in step with
' their unit lists and gate the TextChanged work on UnitJustLoad.
Imports System.Data
Imports System.Drawing.Color
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VelnoNor.mdlUnit
Imports VelnoNor.mdlCoil
Imports VelnoNor.mdlUOMConvertion


Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

    '220-2005 Altitude

#Region "Change Temperature When Convert"
    ''' <summary>
    ''' Skipped while the form is still loading. When chkReact is checked, the A-side humidity is
    ''' converted from the unit in TempInput_A.Tag into the first unit of the list and copied into
    ''' grain_E.
    ''' </summary>
    Private Sub tempinput_A_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TempInput_A.TextChanged
        If UnitJustLoad = False And chkReact.Checked = True Then
            ' The "" & prefix makes Val see an empty string instead of Nothing when a box has no
            ' text.
            grain_E.Text = mdlUOMConvertion.ConvertTemp(TempInput_A.Tag, Val("" & DB_A.Text), Val("" & TempInput_A.Text), UoWinput_A.Items(0), fsaltitude)
        End If
    End Sub

    ''' <summary>
    ''' TempInput_A.Tag holds the unit its text is currently written in. The old unit is saved
    ''' before Tag is overwritten so ConvertTemp can convert the value from the old unit to the
    ''' newly picked one.
    ''' </summary>
    Private Sub uowinput_A_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UoWinput_A.SelectedIndexChanged
        Dim strtag As String
        strtag = TempInput_A.Tag
        TempInput_A.Tag = UoWinput_A.Text
        ' The dry bulb is passed in because converting between humidity forms such as wet bulb and
        ' grains depends on it.
        TempInput_A.Text = ConvertTemp(strtag, Val(DB_A.Text), Val(TempInput_A.Text), UoWinput_A.Text, fsaltitude)

    End Sub

    ''' <summary>
    ''' Same unit swap as the A side, applied to the R stream's humidity box.
    ''' </summary>
    Private Sub uowinput_R_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UoWinput_R.SelectedIndexChanged
        Dim strtag As String
        strtag = tempInput_R.Tag
        tempInput_R.Tag = UoWinput_R.Text
        tempInput_R.Text = ConvertTemp(strtag, Val(DB_R.Text), Val(tempInput_R.Text), UoWinput_R.Text, fsaltitude)

    End Sub
#End Region

    Private Sub Input_HW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' UnitJustLoad is cleared by frmHDDetail_Activated, so no refresh runs before the form has
        ' been shown.
        If UnitJustLoad = False Then
            Call RefreshPerformanceOutPut()
        End If

    End Sub
    ''' <summary>
    ''' Fills Flow(0) and Flow(1) in IP units from the two input rows. inputerror is only ever set
    ''' to True, so the caller must pass in False. The routine returns at the first stream that
    ''' fails its checks.
    ''' </summary>
    Public Sub GetOARAAir(ByRef inputerror As Boolean)
        Dim DB(2) As Single, WB(2) As Single, grainTag(2) As String, RH(2) As Single

        'Get RA Condition
        Flow(0).SCFM = ConvertVFR(Val("" & SCFM_A.Text), UnitofMeasure, "IP")
        Flow(0).DB = convertTemperature(Val("" & DB_A.Text), "DB", UnitofMeasure, "IP")
        DB(0) = Val("" & DB_A.Text)
        WB(0) = Val("" & TempInput_A.Text)
        grainTag(0) = "" & TempInput_A.Tag
        ' Humidity is first converted into the first unit of the list using the entered dry bulb,
        ' then into IP grains. For a wet-bulb entry, WB(0) holds the wet bulb and DB(0) the dry
        ' bulb, both still in display units.
        Flow(0).grain = ConvertTemp(grainTag(0), DB(0), WB(0), UoWinput_A.Items(0), fsaltitude)
        Flow(0).grain = convertHumidityRatio(Flow(0).grain, UnitofMeasure, "IP")
        'Check Grain is less than the zero or not
        If Flow(0).grain < 0 Then
            inputerror = True
            Exit Sub
        Else
            Flow(0).WB = LCWetBulb(Flow(0).DB, Flow(0).grain, fsaltitude)
            RH(0) = LCRH(Flow(0).DB, Flow(0).grain, fsaltitude)
            ' An entry made directly as % RH is not range-checked here. Any other form is rejected
            ' when its derived RH falls outside 0 to 100.
            If grainTag(0) <> "% RH" And (RH(0) > 100 Or RH(0) < 0) Then
                inputerror = True
                Exit Sub
            End If
        End If

        'Get Re-Heat Air Condition
        Flow(1).SCFM = ConvertVFR(Val("" & SCFM_R.Text), UnitofMeasure, "IP")
        Flow(1).DB = convertTemperature(Val("" & DB_R.Text), "DB", UnitofMeasure, "IP")
        DB(1) = Val("" & DB_R.Text)
        WB(1) = Val("" & tempInput_R.Text)
        grainTag(1) = "" & tempInput_R.Tag
        Flow(1).grain = ConvertTemp(grainTag(1), DB(1), WB(1), UoWinput_R.Items(0), fsaltitude)
        Flow(1).grain = convertHumidityRatio(Flow(1).grain, UnitofMeasure, "IP")
        'Check Grain is less than the zero or not
        If Flow(1).grain < 0 Then
            inputerror = True
            Exit Sub
        Else
            Flow(1).WB = LCWetBulb(Flow(1).DB, Flow(1).grain, fsaltitude)
            RH(1) = LCRH(Flow(1).DB, Flow(1).grain, fsaltitude)
            If grainTag(1) <> "% RH" And (RH(1) > 100 Or RH(1) < 0) Then
                inputerror = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Steps must run in this order. Mixing needs Flow(0) and Flow(1), the coil split needs
    ''' Flow(2).SCFM, and the save reads Flow(3) to Flow(7) plus the coil and wheel results.
    ''' </summary>
    Public Sub RunPerformance()
        Dim inputerror As Boolean
        Dim strError As String = "", strError_RA As String
        Dim i As Integer, deviceseq As Integer
        Dim fs(8) As Single, fh(8) As Single
        Dim fdb(8) As Single, fGrain(8) As Single
        Dim fflowUOM(8) As String

        'Kept the errors from check box not stopping the routine from running
        If Errorbox.Text <> "" Then
            ' A message already in Errorbox blocks the whole run. Clearing it is what lets the
            ' next run proceed.
            Exit Sub
        End If

        'Get all Air Flow

        deviceseq = 0

        Call GetOARAAir(inputerror)


        'Calculate Outdoor Flow
        Call CalculateMixAir(fsaltitude, Flow(0).SCFM, Flow(0).DB, Flow(0).grain, _
                             Flow(1).SCFM, Flow(1).DB, Flow(1).grain, _
                             Flow(2).SCFM, Flow(2).DB, Flow(2).WB, Flow(2).grain)
        ' Passes the mixed grain reduced by 0.01 rather than the exact value.
        Flow(2).Enthalpy = LCEnthalpy(Flow(2).DB, CSng(Flow(2).grain - 0.01))

        'Check if MIXRA SCFM is within the minCFM and maxCFM process
        If Flow(2).SCFM < Unitchk.MinProcessSCFM - 1 Or Flow(2).SCFM > Unitchk.MaxProcessSCFM + 1 Then
            strError = vbCrLf & "Supply Air Flow Rate Exceed Design Range " & _
            ConvertVFR(Unitchk.MinProcessSCFM, "IP", UnitofMeasure) & " - " & ConvertVFR(Unitchk.MaxProcessSCFM, "IP", UnitofMeasure) & vbCrLf & _
            "Minimum Flow Rate is Limited by Heater Type and Size"
        End If

        'Calculate Space Flow
        Flow(6).SCFM = ConvertVFR(Val("" & SCFM_E.Text), UnitofMeasure, "IP")
        'Check if RA SCFM within the database limit
        If Flow(6).SCFM < Unitchk.MinRASCFM Or Flow(6).SCFM > Unitchk.MaxRASCFM Then
            strError = strError & vbCrLf & _
            "Return Air Flow Rate Exceed Design Range " & _
            ConvertVFR(Unitchk.MinRASCFM, "IP", UnitofMeasure) & " - " & ConvertVFR(Unitchk.MaxRASCFM, "IP", UnitofMeasure)
        End If

        'Show Error message when input Errors
        If inputerror = True Or strError <> "" Then
            ' Each message starts with vbCrLf, so the text after "Error Inputs:" begins on its own
            ' line. An input error with no range message shows only the heading.
            Errorbox.Text = "Error Inputs:" & strError
        Else

            'Calculate Space Entering Condition
            Flow(6).DB = convertTemperature(Val(DB_E.Text), "DB", UnitofMeasure, "IP")
            Flow(6).grain = convertHumidityRatio(Val(grain_E.Text), UnitofMeasure, "IP")
            Flow(6).WB = LCWetBulb(Flow(6).DB, Flow(6).Grain, fsaltitude)

            'Calculate DX Coil Flow
            Call SplitDXSCFM(Flow(2).SCFM, CInt(Unitchk.DXFH), Unitchk.DXCircuitQty)

            For i = 1 To UBound(Evap_cg)
                BalanceCircuit(i)
            Next

            ' With one coil, the second mix input is given zero flow and the same DB and grain as
            ' the first. Otherwise the leaving states of coils 1 and 2 are mixed into Flow(3).
            If UBound(Evap_cg) = 1 Then
                'If Total DX Coil is one then only has supply air DX Coil
                'Cooling Coil Leaving Condition
                Call CalculateMixAir(fsaltitude, Evap_cp(1).nscfm, Evap_cp(1).nLatDB, Evap_cp(1).nLatGrain, 0, Evap_cp(1).nLatDB, Evap_cp(1).nLatGrain, _
                            Flow(3).SCFM, Flow(3).DB, Flow(3).WB, Flow(3).grain)
                'Condenser Leaving Condition
                Call CalculateMixAir(fsaltitude, COND_cp(1).nscfm, COND_cp(1).nLatDB, COND_cp(1).nLatGrain, 0, COND_cp(1).nLatDB, COND_cp(1).nLatGrain, _
                            Flow(7).SCFM, Flow(7).DB, Flow(7).WB, Flow(7).grain)
            Else
                'Cooling Coil Leaving Condition
                Call CalculateMixAir(fsaltitude, Evap_cp(1).nscfm, Evap_cp(1).nLatDB, Evap_cp(1).nLatGrain, Evap_cp(2).nscfm, Evap_cp(2).nLatDB, Evap_cp(2).nLatGrain, _
                            Flow(3).SCFM, Flow(3).DB, Flow(3).WB, Flow(3).grain)

            End If


            'Calculate Wheel Condition
            RunPerformance_Wheel()

            'Calculate Fan HorsePower
            Call FanCalculate()

            'Save Data to Output Files
            Call SavePerformanceInputOutput()
        End If

        'Exit the Process
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Pressure drop is exp(wA + wB·ln(face velocity) + wC·(ln depth)²), scaled by 0.07665 over the
    ''' stream's density. For example, 500 SFPM and depth 8 give exp(-9.9806 + 7.1750 + 0.3551) ≈
    ''' 0.086. At a density of 0.07665 that rounds to 0.09.
    ''' </summary>
    Public Sub CalculateDesiccantWheel_PressureDrop(ByVal ProcessSEQ As Integer, ByVal ReactSeq As Integer)
        Dim wA As Single = -9.980581
        Dim wB As Single = 1.1545134
        Dim wC As Single = 8.211816E-02
        Dim w_ReactPD As Single, w_ProcPD As Single
        Dim Dens As Single, flowrate As Single, Depth As Single

        Depth = Unitchk.Wheel_Depth

        ' WheelSFPM must already be set on both Flow entries. A zero velocity makes Log return
        ' negative infinity and the drop becomes 0. A negative velocity gives NaN.
        Flowrate = Flow(ProcessSEQ).WheelSFPM
        w_ProcPD = CSng(Exp(wA + wB * Log(Flowrate) + wC * Log(Depth) ^ 2) * 0.07665 / LCDENSITY(Flow(ProcessSEQ).DB, Flow(ProcessSEQ).Grain, fsaltitude))

        Flowrate = Flow(ReactSeq).WheelSFPM
        w_ReactPD = CSng(Exp(wA + wB * Log(Flowrate) + wC * Log(Depth) ^ 2) * 0.07665 / LCDENSITY(Flow(ReactSeq).DB, Flow(ReactSeq).Grain, fsaltitude))

        ' Both drops are stored rounded to two places. SavePerformanceInputOutput writes them out
        ' as PD_CTop (react) and PD_C (process).
        Unitchk.Wheel_ReactPD = Math.Round(w_ReactPD, 2)
        Unitchk.Wheel_ProcPD = Math.Round(w_ProcPD, 2)


    End Sub

    ''' <summary>
    ''' Returns False when a fan needs more than the second motor step, or when the user declines
    ''' the upgrade. Otherwise it returns True, after upgrading the motor option codes if the user
    ''' accepts.
    ''' </summary>
    Public Function CheckFanMotor() As Boolean
        Dim strItem As String, strItem_RA As String
        Dim strError, strError_RA As String
        Dim MotorItem As String, MotorItem_RA As String
        Dim motoritemseq As Integer, motoritemseq_ra As Integer
        Dim response As MsgBoxResult

        strError = ""
        strError_RA = ""
        MotorItem = ""
        MotorItem_RA = ""
        motoritemseq = 0
        motoritemseq_ra = 0
        strItem = ""
        strItem_RA = ""
        CheckFanMotor = True


        ' Converts the brake horsepower in place, so the Unitchk fields hold display units from
        ' here on.
        Unitchk.SPFan_BHP_BL = ConvertHP_KW(Unitchk.SPFan_BHP_BL, "IP", UnitofMeasure)
        Unitchk.RAFan_BHP_BL = ConvertHP_KW(Unitchk.RAFan_BHP_BL, "IP", UnitofMeasure)

        'Adjust motor size 380 to 460
        If opt(6).Optioncode = "F" Or opt(6).Optioncode = "M" Then
            ' Scales by 460/380 ≈ 1.2105, so 10 BHP becomes about 12.1 BHP.
            Unitchk.SPFan_BHP_BL = Unitchk.SPFan_BHP_BL * (60 + 400) / (60 + 320)
            Unitchk.RAFan_BHP_BL = Unitchk.RAFan_BHP_BL * (60 + 400) / (60 + 320)

        End If

        ' The numeric part of each selected motor option's description is the limit. Nothing
        ' happens unless at least one fan exceeds its limit.
        If Unitchk.SPFan_BHP_BL > Val(opt(13).OptionDesc) Or Unitchk.RAFan_BHP_BL > Val(opt(21).OptionDesc) Then
            If Unitchk.SPFan_BHP_BL > Unitchk.SecondMotor Then
                MotorItem = "Supply Fan"
            End If
            If Unitchk.RAFan_BHP_BL > Unitchk.SecondMotor_RA Then
                If MotorItem <> "" Then
                    MotorItem = MotorItem & " and Exhaust Fan"
                Else
                    MotorItem = "Exhaust Fan"
                End If

            End If

            If MotorItem <> "" Then
                Errorbox.Text = MotorItem & " Exceed Maximum Motor Size Available." & vbCrLf & _
                            "Please Modify Unit Entering Condition"
                CheckFanMotor = False

            Else

                ' Step 1 is a load between STMotor and FirstUpMotor. Step 2 is a load between
                ' FirstUpMotor and SecondMotor. Loads above SecondMotor were already caught above.
                If Unitchk.SPFan_BHP_BL > Unitchk.STMotor And Unitchk.SPFan_BHP_BL <= Unitchk.FirstUpMotor Then
                    motoritemseq = 1
                    MotorItem = "Supply Fan"
                ElseIf Unitchk.SPFan_BHP_BL > Unitchk.FirstUpMotor And Unitchk.SPFan_BHP_BL <= Unitchk.SecondMotor Then
                    motoritemseq = 2
                    MotorItem = "Supply Fan"
                End If

                If Unitchk.RAFan_BHP_BL > Unitchk.STMotor_RA And Unitchk.RAFan_BHP_BL <= Unitchk.FirstUpMotor_RA Then
                    motoritemseq_ra = 1
                    If MotorItem <> "" Then
                        MotorItem = MotorItem & " and Exhaust Fan"
                    Else
                        MotorItem = "Exhaust Fan"
                    End If

                ElseIf Unitchk.RAFan_BHP_BL > Unitchk.FirstUpMotor_RA And Unitchk.RAFan_BHP_BL <= Unitchk.SecondMotor_RA Then
                    motoritemseq_ra = 2
                    If MotorItem <> "" Then
                        MotorItem = MotorItem & " and Exhaust Fan"
                    Else
                        MotorItem = "Exhaust Fan"
                    End If

                End If
                ' MotorItem names every fan that needs a larger step. Both upgrades are accepted
                ' or declined with the single answer.
                Response = MsgBox(MotorItem & " BHP Exceed Motor Size That You Selected." & vbCrLf & _
                                 "Would You Like to Upgrade Your Motor?", MsgBoxStyle.YesNo, "QuaveLio Products")

                If Response = MsgBoxResult.Yes Then

                    If motoritemseq > 0 Then

                        If InStr("ABC", opt(13).Optioncode) > 0 Then
                            strItem = "ABC"
                        ElseIf InStr("DEF", opt(13).Optioncode) > 0 Then
                            strItem = "DEF"
                        ElseIf InStr("GHJ", opt(13).Optioncode) > 0 Then
                            strItem = "GHJ"
                        ElseIf InStr("KLM", opt(13).Optioncode) > 0 Then
                            strItem = "KLM"
                        ElseIf InStr("NPQ", opt(13).Optioncode) > 0 Then
                            strItem = "NPQ"
                        ElseIf InStr("RST", opt(13).Optioncode) > 0 Then
                            strItem = "RST"
                        End If
                        opt(13).Optioncode = Mid(strItem, motoritemseq + 1, 1)
                        ' Rebinds the changed option so its description and price follow the new
                        ' code.
                        UnitCalculateprice_cbo(13)
                    End If

                    If motoritemseq_ra > 0 Then
                        If InStr("ABC", opt(21).Optioncode) > 0 Then
                            strItem_ra = "ABC"
                        ElseIf InStr("DEF", opt(21).Optioncode) > 0 Then
                            strItem_ra = "DEF"
                        ElseIf InStr("GHJ", opt(21).Optioncode) > 0 Then
                            strItem_ra = "GHJ"
                        ElseIf InStr("KLM", opt(21).Optioncode) > 0 Then
                            strItem_ra = "KLM"
                        ElseIf InStr("NPQ", opt(21).Optioncode) > 0 Then
                            strItem_ra = "NPQ"
                        ElseIf InStr("RST", opt(21).Optioncode) > 0 Then
                            strItem_ra = "RST"
                        End If
                        opt(21).Optioncode = Mid(strItem_ra, motoritemseq_ra + 1, 1)
                        UnitCalculateprice_cbo(21)
                    End If

                Else
                    CheckFanMotor = False
                End If

            End If
        End If


    End Function

    ''' <summary>
    ''' Builds one UnitRun row with inputs kept as typed and computed states converted from IP back
    ''' to display units. It shows the row, adds it to the table, then refreshes the design
    ''' condition.
    ''' </summary>
    Public Sub SavePerformanceInputOutput()
        Dim designcond As Boolean
        Dim NewUnitRunRow As DataRow
        Dim Qt_B As Single, Qt_Temp As Single, Qs_Temp As Single, Qt_Total As Single, Qs_Total As Single

        Dim iDXcircuit As Integer, i As Integer

        'Save Entering Running Condition
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then
            ' Only the first row saved into an empty table is flagged as the design condition.
            designcond = True
        Else
            designcond = False
        End If


        'Save Input for Entering Condition SCFM_A, DB_A, Grain_A,TInput_A,UoM_A
        NewUnitRunRow = EditDS.Tables("UnitRun").NewRow
        NewUnitRunRow("SCFM_A") = "" & SCFM_A.Text
        NewUnitRunRow("DB_A") = "" & DB_A.Text
        NewUnitRunRow("Grain_A") = convertHumidityRatio(Flow(0).grain, "IP", UnitofMeasure)
        ' A wet-bulb entry is saved as typed. Any other humidity form saves the wet bulb computed
        ' in GetOARAAir instead.
        If UoWinput_A.Text Like "*WB*" Then
            NewUnitRunRow("WB_A") = "" & TempInput_A.Text
        Else
            NewUnitRunRow("WB_A") = convertTemperature(Flow(0).WB, "WB", "IP", UnitofMeasure)
        End If
        NewUnitRunRow("TInput_A") = "" & TempInput_A.Text
        NewUnitRunRow("UoM_A") = UoWinput_A.Text

        'Save Input for Re-Heat Coil Flow SCFM_R, DB_R, Grain_R,WB_R,TInput_R,UoM_R
        'Flow(1) is same as Re-Heat Coil
        NewUnitRunRow("SCFM_R") = "" & SCFM_R.Text
        NewUnitRunRow("DB_R") = "" & DB_R.Text
        NewUnitRunRow("Grain_R") = convertHumidityRatio(Flow(1).grain, "IP", UnitofMeasure)
        If UoWinput_R.Text Like "*WB*" Then
            NewUnitRunRow("WB_R") = "" & tempInput_R.Text
        Else
            NewUnitRunRow("WB_R") = convertTemperature(Flow(1).WB, "WB", "IP", UnitofMeasure)
        End If
        NewUnitRunRow("TInput_R") = "" & tempInput_R.Text
        NewUnitRunRow("UoM_R") = UoWinput_R.Text


        'Save Mix Air Condition
        'SCFM_M, DB_M, Grain_M,WB_M
        NewUnitRunRow("SCFM_M") = "" & ConvertVFR(Flow(2).SCFM, "IP", UnitofMeasure)
        NewUnitRunRow("DB_M") = "" & convertTemperature(Flow(2).DB, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("Grain_M") = convertHumidityRatio(Flow(2).grain, "IP", UnitofMeasure)
        NewUnitRunRow("WB_M") = convertTemperature(Flow(2).WB, "WB", "IP", UnitofMeasure)

        'Save Post-DX Coil Data SCFM_B, DB_B, Grain_B,WB_B
        NewUnitRunRow("SCFM_B") = NewUnitRunRow("SCFM_M")
        NewUnitRunRow("DB_B") = "" & convertTemperature(Flow(3).DB, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("Grain_B") = convertHumidityRatio(Flow(3).grain, "IP", UnitofMeasure)
        NewUnitRunRow("WB_B") = convertTemperature(Flow(3).WB, "WB", "IP", UnitofMeasure)
        NewUnitRunRow("DB_B_W") = convertTemperature(Flow(3).DB_W, "DB", "IP", UnitofMeasure)

        'Save Pressure Drop for Evaporator PD_B
        NewUnitRunRow("PD_B") = convertPressure(Evap_cp(1).nAirPd, "IP", UnitofMeasure)

        'Save Evaporator & Condesing Temperature SST1, SCT1
        NewUnitRunRow("SST1") = convertTemperature(Evap_cp(1).nEvapTemp, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("SCT1") = convertTemperature(COND_cp(1).nCondensingTemp, "DB", "IP", UnitofMeasure)

        Qt_Temp = 0
        Qs_Temp = 0
        Qt_B = 0

        'Save Capacity Subtotal for the Unit Qt_Temp, Qs_Temp
        For i = 1 To UBound(Evap_cp)
            Qt_Temp = Qt_Temp + Math.Round((Evap_cp(i).nQt / 1000), 1)
            Qs_Temp = Qs_Temp + Math.Round((Evap_cp(i).nQs / 1000), 1)
            Qt_B = Qt_B + Math.Round((COND_cp(i).nQt / 1000), 1)
        Next

        NewUnitRunRow("Qt_DX") = convertCapacity(Qt_Temp, "IP", UnitofMeasure)
        NewUnitRunRow("Qs_DX") = convertCapacity(Qs_Temp, "IP", UnitofMeasure)
        NewUnitRunRow("Qt_B") = convertCapacity(Qt_B, "IP", UnitofMeasure)

        'Save Post-DX Coil Data SCFM_D, DB_D, Grain_D,WB_D,DewP_D
        NewUnitRunRow("SCFM_D") = "" & ConvertVFR(Flow(5).SCFM, "IP", UnitofMeasure)
        NewUnitRunRow("DB_D") = "" & convertTemperature(Flow(5).DB, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("Grain_D") = convertHumidityRatio(Flow(5).grain, "IP", UnitofMeasure)
        NewUnitRunRow("WB_D") = convertTemperature(Flow(5).WB, "WB", "IP", UnitofMeasure)
        NewUnitRunRow("DewP_D") = convertTemperature(Flow(5).Dewpoint, "DP", "IP", UnitofMeasure)

        'Save Space Entering Air Condition SCFM_E, DB_E, Grain_E,WB_E
        NewUnitRunRow("SCFM_E") = "" & SCFM_E.Text
        NewUnitRunRow("DB_E") = "" & convertTemperature(Flow(6).DB, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("Grain_E") = convertHumidityRatio(Flow(6).grain, "IP", UnitofMeasure)
        NewUnitRunRow("WB_E") = convertTemperature(Flow(6).WB, "WB", "IP", UnitofMeasure)

        ' Save OA BPass Air Data SCFM_F, DB_F, Grain_F,WB_F
        NewUnitRunRow("SCFM_F") = "" & ConvertVFR(Flow(7).SCFM, "IP", UnitofMeasure)
        NewUnitRunRow("DB_F") = "" & convertTemperature(Flow(7).DB, "DB", "IP", UnitofMeasure)
        NewUnitRunRow("Grain_F") = convertHumidityRatio(Flow(7).grain, "IP", UnitofMeasure)
        NewUnitRunRow("WB_F") = convertTemperature(Flow(7).WB, "WB", "IP", UnitofMeasure)

        'Save Condensor Coil Pressure Drop PD_R
        NewUnitRunRow("PD_R") = convertPressure(COND_cp(1).nAirPd, "IP", UnitofMeasure)

        'Save PD for Wheel
        NewUnitRunRow("PD_C") = convertPressure(Unitchk.Wheel_ProcPD, "IP", UnitofMeasure)
        NewUnitRunRow("PD_CTop") = convertPressure(Unitchk.Wheel_ReactPD, "IP", UnitofMeasure)


        'Save Equipment Configuration Type(BLH,BRH,TLH, TRH)        configuration
        NewUnitRunRow("Configuration") = Unitchk.Config

        'Save Design Condition Flag
        NewUnitRunRow("DesignCondition") = designcond


        'Display on TextBox
        Qt_Total = Qt_Temp + Flow(4).QT + Flow(5).QT
        Qs_Total = Qs_Temp + Flow(4).QS + Flow(5).QS
        NewUnitRunRow("Qt_Total") = convertCapacity(Qt_Total, "IP", UnitofMeasure)
        NewUnitRunRow("Qs_Total") = convertCapacity(Qs_Total, "IP", UnitofMeasure)

        ' Fills Unitchk.EER, TKW and TMoisture, which are read on the next lines.
        CalculateEERMRE()
        NewUnitRunRow("UnitEER") = Unitchk.EER
        NewUnitRunRow("UnitTkW") = Unitchk.TKW
        NewUnitRunRow("MoistureRemove_Total") = Unitchk.TMoisture

        ' The row is displayed before it is added to the table.
        DisplayUnitRunonScreen(NewUnitRunRow, False, True)
        EditDS.Tables("UnitRun").Rows.Add(NewUnitRunRow)

        'Refersh the Entering Condition for Space
        RefreshDesignCondition()


    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Ends the whole application, not just this form.
        Application.Exit()
    End Sub

    Private Sub frmHDDetail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Clears the load flag the first time the form is activated, which turns on the
        ' TextChanged handling above.
        UnitJustLoad = False
    End Sub


    Private Sub frmHDDetail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form also ends the application.
        Application.Exit()

    End Sub


    ''' <summary>
    ''' whichitem = 99 rebinds options 1 to 6; any other value rebinds that option alone, so
    ''' its description and price follow its code.
    ''' </summary>
    Public Sub UnitCalculateprice_cbo(ByVal whichitem As Integer)
        Dim i As Integer
        If whichitem = 99 Then
            For i = 1 To 6
                BindCboOption(i, False, 0, True)
            Next
        Else
            ' A whichitem other than 99 is passed straight to BindCboOption without a range check.
            BindCboOption(whichitem, False, 0, True)
        End If

    End Sub


End Class
