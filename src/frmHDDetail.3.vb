' Loads coil, compressor and desiccant wheel data from OleDb tables into form-level arrays and
' objects, and derives fan heat, leaving-air states and unit efficiency from the shared Flow
' points. LoadCoilProperty picks condenser, evaporator, chilled-water or hot-water geometry from
' the coil style prefix. LoadCompressorProperty fills one compressor's rating arrays, and
' LoadWheelProperty fills the wheel fields of Unitchk. FanCalculate reads Evap_cp(1) and
' COND_cp(1), which LoadCoilProperty replaces with new CoilProperty objects, and Unitchk wheel
' values. CalculateEERMRE then combines fan BHP, wheel motor and compressor watts with Flow points
' 2 and 5.
Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills coil objects from the one row of the DataTable table matching Model, and returns its
    ''' coil location through Desp. whichCirc is the first array index filled, and the row's
    ''' Circuits value sets how many. An empty Model returns at once and leaves Desp and all arrays
    ''' untouched.
    ''' </summary>
    Sub LoadCoilProperty(ByVal DataTable As String, ByVal Model As String, ByVal whichCirc As Integer, ByRef Desp As String)
        If Model = vbNullString Then
            Exit Sub
        End If

        Dim dbComm As New OleDb.OleDbCommand
        Dim sql As String
        Dim DBtubecircuit As String
        Dim i As Integer
        Dim n As Integer
        Dim dbSet As New DataSet ' DataSet
        Dim dbDataAdapter As New OleDb.OleDbDataAdapter
        Dim dbTable As DataTable ' DBTable
        Dim dise As Boolean
        dbComm.Connection = oledbQuaveLioConn
        ' Open is called outside the Try, so an exception from it reaches the caller rather than
        ' the message box.
        oledbQuaveLioConn.Open()
        ' The table name is joined into the SQL text, and only Model goes in as a parameter.
        dbComm.CommandText = "Select * from [" & DataTable & "] Where [Model]= @Model"
        dbComm.Parameters.Add(New OleDb.OleDbParameter("@Model", OleDb.OleDbType.VarChar, 55))
        dbComm.Parameters("@Model").Value = Model
        dbDataAdapter.SelectCommand = dbComm
        Try
            dbDataAdapter.Fill(dbSet, "Coil")
            dbTable = dbSet.Tables("Coil")
            ' If no row matches, Rows(0) throws and the Catch shows the message, so Desp and the
            ' coil arrays keep their old values.
            Dim dbRow As DataRow = dbTable.Rows(0)

            '====== Get Coil Location ========
            Desp = dbRow("Coil Location")


            ' The first two characters of CoilStyle choose the branch. Any other prefix sets only
            ' Desp.
            If Mid(dbRow("CoilStyle"), 1, 2) = "CN" Then
                ' Example: whichCirc 1 with Circuits 2 fills indices 1 and 2.
                For i = whichCirc To whichCirc + dbRow("Circuits") - 1
                    dise = False
                    COND_cg(i) = New CoilGeometry
                    COND_cp(i) = New CoilProperty
                    ' A circuit whose TubesFed count equals an earlier circuit's takes that
                    ' earlier circuit's geometry and skips the reload. Its CoilProperty is still a
                    ' new one.
                    If i > whichCirc Then
                        For n = i - 1 To whichCirc Step -1
                            If dbRow("TubesFed" & i) = dbRow("TubesFed" & n) Then
                                COND_cg(i) = COND_cg(n)
                                dise = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not dise Then
                        ' Here the column has no index, so condenser circuits take the whole-coil
                        ' tube count and unscaled fin height and tube rows.
                        DBtubecircuit = "TubesFed"
                        ' Condensers keep the two-letter prefix, evaporators keep one letter, and
                        ' the water coils get "W".
                        COND_cg(i).sCoilApp = Mid(dbRow("CoilStyle"), 1, 2)
                        COND_cg(i).sCoilPatCode = dbRow("PatCode")
                        COND_cg(i).iFPI = dbRow("FPI")
                        COND_cg(i).iRD = dbRow("Rows")

                        COND_cg(i).nFH = dbRow("FinnedH")
                        COND_cg(i).iTH = dbRow("TubesHigh")

                        COND_cg(i).nFL = dbRow("FinnedL")
                        ' Val reads only the leading number of TubeWall, and the same text is
                        ' searched for "Rifled". For example, "0.016 Rifled" gives 0.016 and "Y".
                        COND_cg(i).ntubeWallThk = Val(dbRow("TubeWall"))
                        If InStr(dbRow("TubeWall"), "Rifled") > 0 Then
                            COND_cg(i).sRifledTubing = "Y"
                        Else
                            COND_cg(i).sRifledTubing = "N"
                        End If
                        COND_cg(i).sFinTreat = dbRow("FinTreat")
                        COND_cg(i).sFinMaterial = "A"
                        COND_cg(i).nFinThk = Val(dbRow("FinMaterial"))
                        COND_cg(i).iCircuitQty = dbRow(DBtubecircuit)
                    End If
                Next
            ElseIf Mid(dbRow("CoilStyle"), 1, 2) = "EK" Or Mid(dbRow("CoilStyle"), 1, 2) = "EN" Then
                For i = whichCirc To whichCirc + dbRow("Circuits") - 1
                    dise = False
                    Evap_cg(i) = New CoilGeometry
                    Evap_cp(i) = New CoilProperty
                    If i > whichCirc Then
                        For n = i - 1 To whichCirc Step -1
                            If dbRow("TubesFed" & i) = dbRow("TubesFed" & n) Then
                                Evap_cg(i) = Evap_cg(n)
                                dise = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not dise Then


                        ' Evaporator circuits read their own column, TubesFed1, TubesFed2 and so
                        ' on.
                        DBtubecircuit = "TubesFed" & i
                        Evap_cg(i).sCoilApp = Mid(dbRow("CoilStyle"), 1, 1)
                        Evap_cg(i).sCoilPatCode = dbRow("PatCode")

                        Evap_cg(i).iFPI = dbRow("FPI")
                        Evap_cg(i).iRD = dbRow("Rows")

                        ' Height and tube count are scaled by this circuit's share of the total
                        ' tubes fed. Example: FinnedH 40, TubesFed2 12 and TubesFed 24 give a
                        ' ratio of 0.5 and nFH 20. TubesHigh 30 gives iTH 15, rounded when stored
                        ' as an integer.
                        Evap_cg(i).nFH = dbRow("FinnedH") * dbRow(DBtubecircuit) / dbRow("TubesFed")
                        Evap_cg(i).iTH = dbRow("TubesHigh") * dbRow(DBtubecircuit) / dbRow("TubesFed")

                        Evap_cg(i).nSplitRatio = dbRow(DBtubecircuit) / dbRow("TubesFed")

                        Evap_cg(i).nFL = dbRow("FinnedL")
                        Evap_cg(i).ntubeWallThk = Val(dbRow("TubeWall"))
                        If InStr(dbRow("TubeWall"), "Rifled") > 0 Then
                            Evap_cg(i).sRifledTubing = "Y"
                        Else
                            Evap_cg(i).sRifledTubing = "N"
                        End If
                        Evap_cg(i).sFinTreat = dbRow("FinTreat")
                        Evap_cg(i).sFinMaterial = "A"
                        Evap_cg(i).nFinThk = Val(dbRow("FinMaterial"))
                        Evap_cg(i).iCircuitQty = dbRow(DBtubecircuit)
                    End If
                    ' Comp(i) must already exist, or the exception ends the loop through the
                    ' Catch. LoadCompressorProperty replaces Comp(i) with a new Compressor, so
                    ' running it after this call drops DXFinHeight.
                    Comp(i).DXFinHeight = Evap_cg(i).nFH

                Next
            ElseIf Mid(dbRow("CoilStyle"), 1, 2) = "CW" Then
                ' A chilled-water coil is a single object, scaled by the TubesFed1 share like an
                ' evaporator circuit.
                ChillWater_cg = New CoilGeometry
                ChillWater_cp = New CoilProperty

                DBtubecircuit = "TubesFed1"
                ChillWater_cg.sCoilApp = "W"
                ChillWater_cg.sCoilPatCode = dbRow("PatCode")

                ChillWater_cg.iFPI = dbRow("FPI")
                ChillWater_cg.iRD = dbRow("Rows")

                ChillWater_cg.nFH = dbRow("FinnedH") * dbRow(DBtubecircuit) / dbRow("TubesFed")
                ChillWater_cg.iTH = dbRow("TubesHigh") * dbRow(DBtubecircuit) / dbRow("TubesFed")

                ChillWater_cg.nSplitRatio = dbRow(DBtubecircuit) / dbRow("TubesFed")

                ChillWater_cg.nFL = dbRow("FinnedL")
                ChillWater_cg.ntubeWallThk = Val(dbRow("TubeWall"))
                If InStr(dbRow("TubeWall"), "Rifled") > 0 Then
                    ChillWater_cg.sRifledTubing = "Y"
                Else
                    ChillWater_cg.sRifledTubing = "N"
                End If
                ChillWater_cg.sFinTreat = dbRow("FinTreat")
                ChillWater_cg.sFinMaterial = "A"
                ChillWater_cg.nFinThk = Val(dbRow("FinMaterial"))
                ChillWater_cg.iCircuitQty = dbRow(DBtubecircuit)
            ElseIf Mid(dbRow("CoilStyle"), 1, 2) = "HW" Then
                ' Hot-water coils follow the same steps as chilled water but fill postheat_cg.
                postheat_cg = New CoilGeometry
                Postheat_cp = New CoilProperty

                DBtubecircuit = "TubesFed1"
                postheat_cg.sCoilApp = "W"
                postheat_cg.sCoilPatCode = dbRow("PatCode")

                postheat_cg.iFPI = dbRow("FPI")
                postheat_cg.iRD = dbRow("Rows")

                postheat_cg.nFH = dbRow("FinnedH") * dbRow(DBtubecircuit) / dbRow("TubesFed")
                postheat_cg.iTH = dbRow("TubesHigh") * dbRow(DBtubecircuit) / dbRow("TubesFed")

                postheat_cg.nSplitRatio = dbRow(DBtubecircuit) / dbRow("TubesFed")

                postheat_cg.nFL = dbRow("FinnedL")
                postheat_cg.ntubeWallThk = Val(dbRow("TubeWall"))
                If InStr(dbRow("TubeWall"), "Rifled") > 0 Then
                    postheat_cg.sRifledTubing = "Y"
                Else
                    postheat_cg.sRifledTubing = "N"
                End If
                postheat_cg.sFinTreat = dbRow("FinTreat")
                postheat_cg.sFinMaterial = "A"
                postheat_cg.nFinThk = Val(dbRow("FinMaterial"))
                postheat_cg.iCircuitQty = dbRow(DBtubecircuit)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The close runs after both success and a caught error.
        oledbQuaveLioConn.Close()
    End Sub


    ''' <summary>
    ''' Makes sure at least one UnitRun row is flagged as the design condition, then refreshes the
    ''' required BHP.
    ''' </summary>
    Sub RefreshDesignCondition()
        '======== Make sure there is at least one design condition ==========

        Dim existTS As Boolean = False
        ' AcceptChanges first drops rows marked deleted, so the count and loop see only live rows.
        ' The second call commits the flag set on row 0.
        EditDS.Tables("UnitRun").AcceptChanges()
        If EditDS.Tables("UnitRun").Rows.Count > 0 Then

            For Each r As System.Data.DataRow In EditDS.Tables("UnitRun").Rows
                If r("DesignCondition") Then
                    existTS = True
                    Exit For
                End If
            Next
            If Not existTS Then
                EditDS.Tables("UnitRun").Rows(0)("DesignCondition") = True
            End If
        End If
        ' Runs even when UnitRun has no rows.
        GetMaxRequiredBHP()
        EditDS.Tables("UnitRun").AcceptChanges()
    End Sub

    ''' <summary>
    ''' Blanks every performance output box before a new calculation fills them.
    ''' </summary>
    Sub RefreshPerformanceOutPut()
        SCFM_M.Text = ""

        DB_M.Text = ""
        WB_M.Text = ""
        grain_M.Text = ""


        APD_B.Text = ""
        DB_B.Text = ""
        WB_B.Text = ""
        grain_B.Text = ""


        DB_D.Text = ""
        WB_D.Text = ""
        Grain_D.Text = ""


        APD_F.Text = ""
        DB_F.Text = ""
        WB_F.Text = ""
        Grain_F.Text = ""

        txtSST1.Text = ""
        QT_DX.Text = ""
        txtSCT1.Text = ""
        QT_CondA.Text = ""
        WPD_cw.Text = ""
        sp_CTop.Text = ""
        sp_C.Text = ""

        Errorbox.Text = ""

        PostStage.Text = ""
        PostDT.Text = ""
        PostLWT.Text = ""
    End Sub

    ''' <summary>
    ''' Computes the supply fan at Flow point 5 from point 4 and the exhaust fan at point 9 from
    ''' point 8. For each, it adds up pressure drops, sizes the fan, and turns its shaft power into
    ''' an air temperature rise.
    ''' </summary>
    Sub FanCalculate()


        '========= Supply Fan Calculation Clear ===============
        Dim eff As Single
        ' Pressure drop is summed from zero: the evaporator coil drop, then the wheel drop on the
        ' process side.
        Dim APD As Single
        Dim flowLocation As Integer = 5
        Dim DB_differ As Single
        Dim SA_Dh As Single
        Dim SA_Dl As Single
        Dim pbar As Single


        Flow(flowLocation).SCFM = Flow(flowLocation - 1).SCFM
        APD = APD + Evap_cp(1).nAirPd
        APD = APD + Unitchk.Wheel_ProcPD


        APD += FilterDamperLouverPD("SA", Flow(flowLocation).SCFM)

        Unitchk.SPFan_TSP = Math.Round(APD, 2)
        ' BHP and RPM come from the fan model, the airflow, the total static pressure and the
        ' altitude. Belt loss is then applied to BHP.
        Unitchk.SPFan_BHP = FanScfmTsp_BHP(Unitchk.SPFan_Model, Flow(flowLocation).SCFM, APD, fsaltitude)
        Unitchk.SPFan_BHP_BL = BHP_BeltLoss(Unitchk.SPFan_BHP)
        Unitchk.SPFan_RPM = FanScfmTsp_RPM(Unitchk.SPFan_Model, Flow(flowLocation).SCFM, APD, fsaltitude)


        ' The divisor is 0.9 for option 13 codes G through M and 0.8 otherwise.
        Select Case opt(13).Optioncode
            Case "G", "H", "J", "K", "L", "M"
                SA_Dl = 0.9
            Case Else
                SA_Dl = 0.8
        End Select
        ' 2545 Btu/h per horsepower turns belt-loss BHP into heat, and 1.085 is the sensible heat
        ' factor for air. Example: 2 BHP over 0.8 gives 6362.5 Btu/h, and 2000 SCFM gives a rise
        ' of about 2.93. With APD 3, the cap of APD/2 limits the rise to 1.5.
        SA_Dh = Unitchk.SPFan_BHP_BL * 2545 / SA_Dl
        DB_differ = SA_Dh / (Flow(flowLocation).SCFM * 1.085)
        If DB_differ > APD / 2 Then
            DB_differ = APD / 2
        End If
        ' Heat is recomputed from the capped rise. In the example above it becomes 2000 × 1.085 ×
        ' 1.5 = 3255 Btu/h.
        SA_Dh = Flow(flowLocation).SCFM * 1.085 * DB_differ

        ' Fan heat is stored as a negative load in thousands, with total equal to sensible since
        ' no moisture is added.
        Flow(flowLocation).QT = -SA_Dh / 1000
        Flow(flowLocation).QS = -SA_Dh / 1000
        ' Only dry bulb changes. Grain is carried over, and wet bulb, dewpoint and enthalpy are
        ' recomputed from it.
        Flow(flowLocation).DB = Flow(flowLocation - 1).DB + DB_differ
        Flow(flowLocation).Grain = Flow(flowLocation - 1).Grain
        Flow(flowLocation).WB = LCWetBulb(Flow(flowLocation).DB, Flow(flowLocation).Grain, fsaltitude)
        Flow(flowLocation).Dewpoint = LCDewpoint(Flow(flowLocation).Grain, fsaltitude)
        Flow(flowLocation).Enthalpy = LCEnthalpy(Flow(flowLocation).DB, Flow(flowLocation).Grain)
        '================= Exhaust fan supply ==========================
        Dim RA_Dl As Single
        Dim RA_Dh As Single
        Dim RA_DB_differ As Single


        flowLocation = 9
        ' The exhaust fan point takes its airflow from point 8. APD starts from zero again.
        Flow(flowLocation).SCFM = Flow(flowLocation - 1).SCFM
        APD = 0
        ' The exhaust side sums the condenser coil drop and the wheel reactivation drop.
        APD = APD + COND_cp(1).nAirPd
        APD = APD + Unitchk.Wheel_ReactPD


        APD += FilterDamperLouverPD("RA", Flow(flowLocation).SCFM)

        Unitchk.RAFan_TSP = Math.Round(APD, 2)
        Unitchk.RAFan_BHP = FanScfmTsp_BHP(Unitchk.RAFan_Model, Flow(flowLocation).SCFM, APD, fsaltitude)
        Unitchk.RAFan_BHP_BL = BHP_BeltLoss(Unitchk.RAFan_BHP)
        Unitchk.RAFan_RPM = FanScfmTsp_RPM(Unitchk.RAFan_Model, Flow(flowLocation).SCFM, APD, fsaltitude)

        ' Same heat rule as the supply fan, but the divisor follows option 21.
        Select Case opt(21).Optioncode
            Case "G", "H", "J", "K", "L", "M"
                RA_Dl = 0.9
            Case Else
                RA_Dl = 0.8
        End Select
        RA_Dh = Unitchk.RAFan_BHP_BL * 2545 / RA_Dl
        RA_DB_differ = RA_Dh / (Flow(flowLocation).SCFM * 1.085)
        If RA_DB_differ > APD / 2 Then
            RA_DB_differ = APD / 2
        End If
        RA_Dh = Flow(flowLocation).SCFM * 1.085 * RA_DB_differ

        ' At point 9 only WB is recomputed. Dewpoint and Enthalpy there keep whatever they held
        ' before.
        Flow(flowLocation).QT = -RA_Dh / 1000
        Flow(flowLocation).QS = -RA_Dh / 1000
        Flow(flowLocation).DB = Flow(flowLocation - 1).DB + RA_DB_differ
        Flow(flowLocation).Grain = Flow(flowLocation - 1).Grain
        Flow(flowLocation).WB = LCWetBulb(Flow(flowLocation).DB, Flow(flowLocation).Grain, fsaltitude)

    End Sub
    ''' <summary>
    ''' Returns 0.3 when option 7 is "A" or "C" and 0.5 otherwise. This is the same for either fan
    ''' type and any airflow, since only FilterPD and the 0.3 addition are ever set.
    ''' </summary>
    Function FilterDamperLouverPD(ByVal FanType As String, ByVal scfm As Single) As Single
        Dim FilterPD As Single
        Dim dynamicPD As Single
        Dim DamperPD As Single
        Dim louverPD As Single
        Dim AdditionPD As Single = 0.3

        If opt(7).Optioncode = "A" Or opt(7).Optioncode = "C" Then
            FilterPD = 0
        Else
            FilterPD = 0.2
        End If
        FilterDamperLouverPD = FilterPD + dynamicPD + AdditionPD + DamperPD + louverPD
    End Function
    ''' <summary>
    ''' Sums fan belt-loss BHP and wheel motor, converted at 0.7457 kW per horsepower, plus each
    ''' compressor's Watts. It then rates capacity and moisture removal across Flow points 2 to 5.
    ''' </summary>
    Sub CalculateEERMRE()
        Dim cap As Single
        Dim total_w As Single
        total_w = (Unitchk.SPFan_BHP_BL + Unitchk.RAFan_BHP_BL + Unitchk.Wheel_Motor) * 0.7457 * 1000
        Dim i As Integer
        ' Indices 1 through UBound(Comp) are summed, so every Comp(i) there must exist. There is
        ' no Try here to catch a missing one.
        For i = 1 To UBound(Comp)
            total_w += Comp(i).Watts
        Next
        Unitchk.TKW = Math.Round(total_w / 1000, 1)
        Dim airLB As Single
        ' SCFM times the fixed density from LCDENSITY(70, 0, 0) times 60 gives pounds of air per
        ' hour.
        airLB = Flow(2).SCFM * LCDENSITY(70, 0, 0) * 60
        ' The enthalpy drop per pound times pounds per hour gives Btu/h. TCapacity stores it in
        ' thousands.
        cap = (Flow(2).Enthalpy - Flow(5).Enthalpy) * airLB
        Unitchk.TCapacity = Math.Round(cap / 1000, 1)
        ' Dividing grains by 7000 gives pounds of water per pound of air, so TMoisture is pounds
        ' per hour.
        Unitchk.TMoisture = Math.Round((Flow(2).Grain - Flow(5).Grain) / 7000 * airLB, 1)

        ' EER is Btu/h per watt, and MRE is pounds of moisture per hour per kilowatt.
        Unitchk.EER = Math.Round(cap / total_w, 1)
        Unitchk.MRE = Math.Round(Unitchk.TMoisture / (total_w / 1000), 1)
    End Sub



    ''' <summary>
    ''' Rebuilds Comp(WhichComp) from the Compressor row for Model whose HCUcVoltage matches option
    ''' 6. The connection is opened only if closed and closed only by the call that opened it.
    ''' </summary>
    Sub LoadCompressorProperty(ByVal Model As String, ByVal WhichComp As Integer)

        Dim var_RT_C As String
        Dim var_RT_W As String
        Dim var_RT_A As String
        Dim var_RT_M As String

        Dim dbComm As New OleDb.OleDbCommand
        Dim dbSet As New DataSet ' DataSet
        Dim dbDataAdapter As New OleDb.OleDbDataAdapter
        Dim dbTable As DataTable ' DBTable
        Dim ReOpen As Boolean
        Dim cmpstage As String
        Dim rows() As DataRow
        Dim sql As String
        Comp(WhichComp) = New Compressor

        dbComm.Connection = oledbQuaveLioConn
        If oledbQuaveLioConn.State = ConnectionState.Closed Then
            oledbQuaveLioConn.Open()
            ReOpen = True
        End If

        ' This option code replaces the Model passed in, matches voltages containing "A", and sets
        ' PercentCap to 0.32 instead of 1.
        If opt(6).Optioncode Like "*ZP16K3E*" Then
            Model = "ZP16K3E"
            cmpstage = "*A*"
            Comp(WhichComp).PercentCap = 0.32
        Else
            cmpstage = "*" & opt(6).Optioncode & "*"
            Comp(WhichComp).PercentCap = 1
        End If
        dbComm.CommandText = "Select * from [Compressor] Where [Model]= @Model"
        dbComm.Parameters.Add(New OleDb.OleDbParameter("@Model", OleDb.OleDbType.VarChar, 55))
        dbComm.Parameters("@Model").Value = Model
        dbDataAdapter.SelectCommand = dbComm
        Try
            dbDataAdapter.Fill(dbSet, "Compressor")
            dbTable = dbSet.Tables("Compressor")
            ' The * wildcards in the DataTable filter match any HCUcVoltage that contains the
            ' code.
            sql = "[HCUcVoltage] Like '" & cmpstage & "'"
            rows = dbTable.Select(sql)
            ' With no match, rows(0) throws and the message is shown. Comp(WhichComp) then stays a
            ' new Compressor with only PercentCap set.
            Dim dbRow As DataRow = rows(0)
            'Predefining the dimension of processing compressor table
            Comp(WhichComp).RT_C = New Single(9) {}
            Comp(WhichComp).RT_W = New Single(9) {}
            Comp(WhichComp).RT_A = New Single(9) {}
            Comp(WhichComp).RT_M = New Single(9) {}

            For i As Integer = 0 To 9


                var_RT_C = "RT_C" & i
                Comp(WhichComp).RT_C(i) = dbRow(var_RT_C)


                var_RT_W = "RT_W" & i
                Comp(WhichComp).RT_W(i) = dbRow(var_RT_W)

                var_RT_A = "RT_A" & i
                Comp(WhichComp).RT_A(i) = dbRow(var_RT_A)

                var_RT_M = "RT_M" & i
                Comp(WhichComp).RT_M(i) = dbRow(var_RT_M)

            Next
            ' Joining with "" turns a DBNull into an empty string, so Val gives 0 instead of
            ' throwing.
            Comp(WhichComp).RLA = Val("" & dbRow("RLA"))
            Comp(WhichComp).TestVoltage = Val("" & dbRow("TestVoltage"))
            Comp(WhichComp).CrankCase = Val("" & dbRow("CrankcaseWatts"))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If ReOpen Then oledbQuaveLioConn.Close()
    End Sub
    ''' <summary>
    ''' The connection is not opened here. Fill opens a closed connection itself and closes it again
    ''' afterwards. A missing model ends in the message box and leaves the Unitchk wheel values
    ''' unchanged.
    ''' </summary>
    Sub LoadWheelProperty(ByVal Model As String)
        Dim dbComm As New OleDb.OleDbCommand
        Dim dbSet As New DataSet ' DataSet
        Dim dbDataAdapter As New OleDb.OleDbDataAdapter
        Dim dbTable As DataTable ' DBTable
        dbComm.Connection = oledbQuaveLioConn
        dbComm.CommandText = "Select * from [DesiccantWheel] Where [Model]= @Model"
        dbComm.Parameters.Add(New OleDb.OleDbParameter("@Model", OleDb.OleDbType.VarChar, 55))
        dbComm.Parameters("@Model").Value = Model
        dbDataAdapter.SelectCommand = dbComm
        Try
            dbDataAdapter.Fill(dbSet, "DesicantWheel")
            dbTable = dbSet.Tables("DesicantWheel")
            Dim dbRow As DataRow = dbTable.Rows(0)
            Unitchk.Wheel_Depth = dbRow("WheelDepth")
            Unitchk.Wheel_FaceArea = dbRow("WheelFaceArea")
            Unitchk.Wheel_Motor = dbRow("WheelMotor")
            Unitchk.Wheel_RPH = dbRow("WheelRPH")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
