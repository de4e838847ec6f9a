Option Strict Off
Option Explicit On
Partial Module mdlCoil

    Function CC_nAirPD() As Single

        'get an  air pressure drop multiplier
        '---------------------------------------------------------------------------------------
        Dim basePD, thkFactor, avgDb, PDFactor As Single
        Dim aPDFpitchFactor, aPDFrwFactor, dbDiff As Single
        Dim aPDFA, aPDFB As Single
        Dim cap As Single

        '--------------------------------------------------------------------------

        cap = (mCG.iFPI - 12) * 0.0625 + 1


        'assuming that these air pressure drops are based on circuited coil in counter flow
        If mCG.sCoilPatCode = "6" Then
            If Left(mCG.sFinTreat, 1) = "C" Then 'Not plain
                ' The row term equals 1.0 at two rows; four rows give 1.77 and one row gives
                ' 0.615.
                basePD = 0.0067 * ((mcp.nAirvelocity / 100) ^ 1.772) * ((mCG.iRD - 2) * 0.385 + 1) * cap
            ElseIf Left(mCG.sFinTreat, 1) = "L" Then 'Not Plain
                basePD = 0.0057 * ((mcp.nAirvelocity / 100) ^ 1.588) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "S" Then 'Not Plain
                basePD = 0.0052 * ((mcp.nAirvelocity / 100) ^ 1.658) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                basePD = 0.0082 * ((mcp.nAirvelocity / 100) ^ 1.575) * mCG.iRD * cap
            End If
        End If

        If mCG.sCoilPatCode = "7" Then
            If Left(mCG.sFinTreat, 1) = "C" Then 'Not plain
                basePD = 0.0067 * ((mcp.nAirvelocity / 100) ^ 1.772) * ((mCG.iRD - 2) * 0.385 + 1) * cap
            ElseIf Left(mCG.sFinTreat, 1) = "L" Then 'Not Plain
                basePD = 0.0057 * ((mcp.nAirvelocity / 100) ^ 1.588) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "S" Then 'Not Plain
                basePD = 0.0052 * ((mcp.nAirvelocity / 100) ^ 1.658) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                basePD = 0.0082 * ((mcp.nAirvelocity / 100) ^ 1.575) * mCG.iRD * cap
            End If
        End If

        If mCG.sCoilPatCode = "3" Then
            If Left(mCG.sFinTreat, 1) = "C" Then 'Not plain
                basePD = 0.0078 * ((mcp.nAirvelocity / 100) ^ 1.772) * ((mCG.iRD - 2) * 0.385 + 1) * cap
            ElseIf Left(mCG.sFinTreat, 1) = "L" Then 'Not Plain
                basePD = 0.0066 * ((mcp.nAirvelocity / 100) ^ 1.588) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "S" Then 'Not Plain
                basePD = 0.006 * ((mcp.nAirvelocity / 100) ^ 1.658) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                basePD = 0.0092 * ((mcp.nAirvelocity / 100) ^ 1.575) * mCG.iRD * cap
            End If
        End If

        If mCG.sCoilPatCode = "P" Then
            If Left(mCG.sFinTreat, 1) = "C" Then 'Not plain
                basePD = 0.0094 * ((mcp.nAirvelocity / 100) ^ 1.772) * ((mCG.iRD - 2) * 0.475 + 1) * cap
            ElseIf Left(mCG.sFinTreat, 1) = "L" Then 'Not Plain
                basePD = 0.008 * ((mcp.nAirvelocity / 100) ^ 1.588) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "S" Then 'Not Plain
                basePD = 0.0073 * ((mcp.nAirvelocity / 100) ^ 1.658) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                basePD = 0.01095 * ((mcp.nAirvelocity / 100) ^ 1.575) * mCG.iRD * cap
            End If
        End If

        If mCG.sCoilPatCode = "5" Then
            If Left(mCG.sFinTreat, 1) = "C" Then 'Not plain
                ' A one-row coil uses a fixed 0.525 instead of the row formula, which would give
                ' 0.45 here.
                If mCG.iRD = 1 Then
                    basePD = 0.0105 * ((mcp.nAirvelocity / 100) ^ 1.772) * 0.525 * cap
                Else
                    basePD = 0.0105 * ((mcp.nAirvelocity / 100) ^ 1.772) * ((mCG.iRD - 2) * 0.55 + 1) * cap
                End If
            ElseIf Left(mCG.sFinTreat, 1) = "L" Then 'Not Plain
                basePD = 0.009 * ((mcp.nAirvelocity / 100) ^ 1.588) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "S" Then 'Not Plain
                basePD = 0.0081 * ((mcp.nAirvelocity / 100) ^ 1.658) * mCG.iRD * cap
            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                basePD = 0.01195 * ((mcp.nAirvelocity / 100) ^ 1.575) * mCG.iRD * cap
            End If
        End If

        If mbIsDryCoil = False Then
            ' This is the average of the entering and leaving air dew points, not dry bulbs.
            avgDb = (LCDewpoint(LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude), mcp.iAltitude) + LCDewpoint(mcp.nLatGrain, mcp.iAltitude)) / 2  'need value changed from enthalpy to grains db
            dbDiff = (avgDb - mcp.nEntFluidTemp) / 2
            ' The wet-coil multiplier applies only when the half dew point to fluid difference is
            ' at least 3 degrees.
            If dbDiff >= 3 Then
                aPDFA = 1.206838 * mCG.iFPI ^ -0.2479246
                aPDFB = 0.03835885 * mCG.iFPI ^ 0.8502904
                PDFactor = aPDFA * dbDiff ^ aPDFB
                basePD = basePD * PDFactor
            End If
        End If

        ' This is about 1.0 at a fin thickness of 0.006: 0.7234 + 46.04 * 0.006 = 0.9997.
        thkFactor = 0.72341538 + 46.038462 * mCG.nFinThk  'New curve fit.
        ' avgDb is reused here as the mean dry bulb, so the wet-coil step above must run first.
        avgDb = (mcp.nEatDb + mcp.nLatDB) / 2

        ' Equals 1.0 near a 70 F mean dry bulb: 0.868 + 0.00189 * 70 = 1.000.
        aPDFpitchFactor = 0.86796581 + 0.0018876581 * avgDb

        Dim basePurePD, InGr, basePurePD_O, OutGr As Single

        InGr = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        basePurePD = LCDENSITY(mcp.nEatDb, InGr, mcp.iAltitude)
        OutGr = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, 0)
        basePurePD_O = LCDENSITY(mcp.nEatDb, OutGr, 0)

        ' The ratio of air density at site altitude to sea level at the same entering air state is
        ' below 1 at altitude, lowering the drop.
        aPDFrwFactor = basePurePD / basePurePD_O

        CC_nAirPD = basePD * aPDFpitchFactor * thkFactor * aPDFrwFactor

    End Function

    Sub CC_GetECCondenserACFM(ByRef ACFM As Single, ByRef nAirPd As Single)
        'Get correct air flow by user sending in a waterside heat transfer.
        'aPDF = Air Pressure drop factor
        'bPDF = coil specific constant
        '=================================================================

        Const pi As Double = 3.1415
        Dim aPDf, bPDf, SurfaceArea, CoilTubeThk As Single
        Dim apdFA, z, aPdFinThk As Single
        Dim CoilRows, ops As Integer
        Dim aPDFf, FinLength As Single
        Dim aPdFiBasePd, aPdfi, aPdFiBasePD_I, aPdFiBasePD_O, ACFM_A, nAssvel, ACFM_B, asvel As Single
        Dim aPDFH As Single
        Dim tubeLength, SumAirPD As Single
        Dim Diff, XX As Single
        Dim I_TubesHigh As Integer
        Dim SumAPD_Down As Single
        Dim X1, Y1, CoilPD, OutletVel As Single
        '=================================================================
        'Set defaults
        Select Case mCG.sCoilPatCode
            ' Constants are set only for pattern codes P and 5; mnOd is module level and keeps its
            ' value after this call.
            Case "P"
                aPDf = 0.5
                bPDf = 0.236
                z = 1.08
                aPDFf = -0.16
                apdFA = 1.25
                mnOd = 0.52

            Case "5"
                aPDf = 0.5
                bPDf = 0.236
                z = 1.08
                aPDFf = -0.16
                apdFA = 1.5
                mnOd = 0.645

        End Select
        ' Face area in square feet from inch dimensions, e.g. 24 x 48 in gives 8 sq ft.
        FinLength = mCG.nFH * mCG.nFL / 144

        CoilRows = 0
        I_TubesHigh = 0
        ' The starting guess is a 500 fpm face velocity, e.g. 4000 cfm on 8 sq ft.
        ACFM = FinLength * 500
        Do

            Y1 = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
            X1 = LCDENSITY(mcp.nEatDb, Y1, mcp.iAltitude)

            'aPDFf = Air Pressure drop factor based on fin pitch (FPI)
            'SurfaceArea = Hex fin surface area
            'CoilTubeThk  = Hex tube wall thickness


            nAssvel = (ACFM / FinLength)
            ' For pattern P: 1.25 / (1.25 - 0.52) = 1.712, so 500 fpm face becomes about 856 fpm.
            asvel = (nAssvel * apdFA / (apdFA - mnOd)) 'Convert assvel to tube vel.

            SurfaceArea = 0.046
            CoilTubeThk = 0.046
            ACFM_A = X1 * (asvel * 60) * (mnOd / 12) / SurfaceArea
            aPDFH = (aPDf + bPDf / ((apdFA / mnOd - 1) ^ z)) * (ACFM_A ^ aPDFf)

            CoilPD = aPDFH * X1 * ((asvel / 60) ^ 2) * mCG.iRD * (CoilTubeThk / SurfaceArea) ^ 0.14 / 4636.8
            SumAirPD = CoilPD * 27.71
            'Calc thickness factor
            aPdFinThk = 0.033 * (nAssvel / 440) ^ 1.81

            'Calc Diff velocity using proper units. !!!!!!!!!!!!!!!!!!
            'use 1800 if no sensor value
            ACFM_B = 1800
            ' Velocity pressure in inches of water for standard air, (V / 4005)^2.
            aPdFiBasePd = (ACFM_B / 4005) ^ 2

            'Calc Diff velocity using proper units. !!!!!!!!!!!!!!!!!!
            aPdfi = (-0.0015 + (0.00001 * ACFM_B) + (0.00000005 * ACFM_B ^ 2))
            '==========================================
            'Add air pd down the conservation of enery equation

            Call CC_DSAirPD(ACFM, aPdFiBasePD_O)

            ops = 2
            tubeLength = 42 'Inches
            'Calc inlet velocity, alternate between sending in ACFM or our guess flow rate
            nAssvel = (ACFM / ops / (pi * tubeLength ^ 2 / 4 / 144))
            aPdFiBasePD_I = ((nAssvel - OutletVel) / 4005) ^ 2

            'Sum up all the air pressure drops down the coil.
            SumAPD_Down = aPdFiBasePd + aPdfi + aPdFiBasePd + SumAirPD + aPdFinThk + aPdFiBasePD_O + aPdFiBasePD_I

            ' Target pressure is a quadratic in the flow per opening, ACFM / ops; it is 3.658 at
            ' zero flow.
            XX = 3.658163 - 0.00010597 * (ACFM / ops) - 4.4531E-10 * (ACFM / ops) ^ 2
            Diff = ACFM / XX
            ' The loop ends only when the summed drop is within 1% of the target; there is no
            ' iteration limit.
            If Math.Abs(XX - SumAPD_Down) / XX < 0.01 Then
                CoilRows = 1

            Else
                I_TubesHigh = I_TubesHigh + 1
                If SumAPD_Down > XX Then
                    ' The step moves flow by half the pressure error scaled by ACFM / XX, lowering
                    ' flow when the drop is too high.
                    ACFM = ACFM - 0.5 * Diff * (SumAPD_Down - XX)
                End If
                If SumAPD_Down < XX Then
                    ACFM = ACFM + 0.5 * Diff * (XX - SumAPD_Down)
                End If
            End If
        Loop Until CoilRows = 1
        nAirPd = SumAPD_Down

    End Sub

    Sub CC_DSAirPD(ByVal nAcfm As Single, ByRef nAirPd As Single)

        'get an  air pressure drop multiplier
        '---------------------------------------------------------------------------------------
        Dim thkFactor, area_sqft, avgVel As Single
        Dim aPDFrwFactor As Single
        Dim basePurePD, InGr, basePurePD_O, OutGr As Single
        Dim cap As Single

        '--------------------------------------------------------------------------

        cap = (fds.iFPI - 12) * 0.0625 + 1


        area_sqft = fds.nFH * fds.nFL / 144
        ' Face velocity from desuperheater coil dimensions; air state still comes from mcp.
        avgVel = nAcfm / area_sqft

        'assuming that these air pressure drops are based on circuited coil in counter flow
        If fds.sCoilPatCode = "6" Then
            If Left(fds.sFinTreat, 1) = "C" Then 'Not plain
                nAirPd = 0.0067 * ((avgVel / 100) ^ 1.772) * ((fds.iRD - 2) * 0.385 + 1) * cap
            ElseIf Left(fds.sFinTreat, 1) = "L" Then 'Not Plain
                nAirPd = 0.0057 * ((avgVel / 100) ^ 1.588) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "S" Then 'Not Plain
                nAirPd = 0.0052 * ((avgVel / 100) ^ 1.658) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                nAirPd = 0.0082 * ((avgVel / 100) ^ 1.575) * fds.iRD * cap
            End If
        End If

        If fds.sCoilPatCode = "3" Then
            If Left(fds.sFinTreat, 1) = "C" Then 'Not plain
                nAirPd = 0.0078 * ((avgVel / 100) ^ 1.772) * ((fds.iRD - 2) * 0.385 + 1) * cap
            ElseIf Left(fds.sFinTreat, 1) = "L" Then 'Not Plain
                nAirPd = 0.0066 * ((avgVel / 100) ^ 1.588) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "S" Then 'Not Plain
                nAirPd = 0.006 * ((avgVel / 100) ^ 1.658) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                nAirPd = 0.0092 * ((avgVel / 100) ^ 1.575) * fds.iRD * cap
            End If
        End If

        If fds.sCoilPatCode = "P" Then
            If Left(fds.sFinTreat, 1) = "C" Then 'Not plain
                nAirPd = 0.0094 * ((avgVel / 100) ^ 1.772) * ((fds.iRD - 2) * 0.475 + 1) * cap
            ElseIf Left(fds.sFinTreat, 1) = "L" Then 'Not Plain
                nAirPd = 0.008 * ((avgVel / 100) ^ 1.588) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "S" Then 'Not Plain
                nAirPd = 0.0073 * ((avgVel / 100) ^ 1.658) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                nAirPd = 0.01095 * ((avgVel / 100) ^ 1.575) * fds.iRD * cap
            End If
        End If

        If fds.sCoilPatCode = "5" Then
            If Left(fds.sFinTreat, 1) = "C" Then 'Not plain
                If fds.iRD = 1 Then
                    nAirPd = 0.0105 * ((avgVel / 100) ^ 1.772) * 0.525 * cap
                Else
                    nAirPd = 0.0105 * ((avgVel / 100) ^ 1.772) * ((fds.iRD - 2) * 0.55 + 1) * cap
                End If
            ElseIf Left(fds.sFinTreat, 1) = "L" Then 'Not Plain
                nAirPd = 0.009 * ((avgVel / 100) ^ 1.588) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "S" Then 'Not Plain
                nAirPd = 0.0081 * ((avgVel / 100) ^ 1.658) * fds.iRD * cap
            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                nAirPd = 0.01195 * ((avgVel / 100) ^ 1.575) * fds.iRD * cap
            End If
        End If


        thkFactor = 0.72341538 + 46.038462 * fds.nFinThk 'New curve fit.
        InGr = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        basePurePD = LCDENSITY(mcp.nEatDb, InGr, mcp.iAltitude)
        OutGr = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, 0)
        basePurePD_O = LCDENSITY(mcp.nEatDb, OutGr, 0)

        aPDFrwFactor = basePurePD / basePurePD_O

        nAirPd = nAirPd * thkFactor * aPDFrwFactor

    End Sub

    Function CC_CircuitQty(ByVal UNITSIZE As String, ByVal s_Circuitry As String, ByVal i_TubesHigh As Integer, ByVal i_RD As Integer) As Integer

        Select Case s_Circuitry
            Case "F", "FF"
                ' The return type is Integer, so the fractional divisions below are rounded on
                ' assignment to even: 6 / 4 gives 2, and 10 / 4 also gives 2.
                CC_CircuitQty = i_TubesHigh
            Case "H", "HH"
                CC_CircuitQty = i_TubesHigh / 2
            Case "Q", "QQ"
                CC_CircuitQty = i_TubesHigh / 4
            Case "D", "DD"
                CC_CircuitQty = i_TubesHigh * 2
            Case "I", "S"
                If i_RD = 1 Then
                    CC_CircuitQty = Int(i_TubesHigh / 4)
                ElseIf i_RD = 2 Or i_RD = 3 Then
                    CC_CircuitQty = i_TubesHigh / 2
                ElseIf i_RD > 3 Then
                    ' A row count below 1 matches no branch and returns 0.
                    CC_CircuitQty = i_TubesHigh
                End If
            Case Else
                ' Val reads leading digits only: "12X" gives 12 and a non-numeric code gives 0.
                CC_CircuitQty = Val(s_Circuitry)
        End Select


    End Function

    '---------------------------------------------------------------
    '     Calls CC_DoInitializeModLevelVar to zero out mod level total variables.
    '     Sets properties. Calls DoxXXProp to select coil function to perform
    '---------------------------------------------------------

    Sub CC_DoCoilCalculations(ByRef CG As CoilGeometry, ByRef CP As CoilProperty)

        Dim bOK As Boolean, sSelected As Single

        ' All calculations read the module copies, so these must be set before any Do routine
        ' runs.
        mCG = CG : mcp = CP
        'send CG info into geometry declaration
        If mCG.sCoilApp = "WC" _
        Or mCG.sCoilApp = "WE" _
        Or mCG.sCoilApp = "HPIPE" _
        Or mCG.sCoilApp = "XFLOW" Then

        Else
            ' Water-cooled condenser or evaporator and heat-pipe applications skip initialization
            ' and property assignment.
            Call CC_DoInitializeModLevelVar() 'zero out any total variables at module level
            bOK = CC_bAssignCoilProp(sSelected) 'in basio module
            If bOK = False Then
                MsgBox(msErrorMess, vbOKOnly, "QuaveLio Products") 'put this in as a temp fix
                ' Leaving here skips the copy back at the end, so the caller's CG and CP are left
                ' unchanged.
                Exit Sub
            End If
        End If

        ' These defaults hold unless a case below changes them; only evaporator and cooling-water
        ' cases set cooling.
        gbIsHotCoil = True
        mbIsDryCoil = True
        Select Case mCG.sCoilApp
            Case "N", "S"
                Call CC_SteamProp("X", mcp.nSteamTemp, mcp.nSteamPressure, mcp.iAltitude, mcp.nLatentHeat) ' assume 
                'saturation temp if a zero is passed in as lattent heat and station, altitude in basio
                Call CC_DoSteamCalc(sSelected)

            Case "E"
                gbIsHotCoil = False
                Call CC_DoNewEvapCalc(sSelected)
                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty)

            Case "CN"
                Call CC_DoReheatCoil2
                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty)

            Case "WC"
                Call CC_DoWaterCooledCondenser()
            Case "WE"
                Call CC_DoWaterCooledEvaporator()
            Case "H"
                Call CC_DoReheatCoil()
                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty)
            Case "G"
                Call CC_DoReheatCoil2
                Call CC_DoSubcoolCoil()
                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty)
            Case "J"
                Call CC_DoEvaporativeCondenser(sSelected)

                ' The desuperheater coil runs only when its pattern code is set; its fluid drop
                ' and capacity are then added to the main coil.
                If fds.sCoilPatCode <> "" Then
                    Call CC_DoDeSuperheatedCoil()
                    fds.nFluidPD = CC_DSFluidPD()
                    Call CC_DSAirPD(mcp.nAcfm, fds.nAirPd)
                End If

                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty) + fds.nFluidPD
                mcp.nQt = mcp.nQt + fds.nQt

            Case "D", "W", "L", "B", "X"
                If mcp.sGlycol = "E" Then
                    Call CC_DoEthyleneGlycolProp(mcp.nEntFluidTemp)
                ElseIf mcp.sGlycol = "P" Then
                    Call CC_DoPropyleneGlycolProp(mcp.nEntFluidTemp)
                Else
                    Call CC_DoWaterProp(mcp.nEntFluidTemp)
                End If
                ' 1 gpm is 8.0208 cubic feet per hour; with density in lb per cubic foot this is
                ' mass flow, e.g. 10 gpm at 62.4 gives 5005 lb/h.
                mcp.nWSubW = 8.020833333 * mcp.nGpm * mcp.ndensity
                mcp.nmAssvel = mcp.nWSubW / mnaix
                'Compute velocity in cubic feet per second : change to FPM when used.
                mcp.nFluidTubeVel = 8.020833333 * mcp.nGpm / (3600 * mnaix)

                ' Equal fluid and air temperatures are treated as cooling.
                If mcp.nEntFluidTemp > mcp.nEatDb Then         'make temperaure test and call dosteam gw and glyc
                    gbIsHotCoil = True
                    Call CC_DoHotWaterCalc()   'convert entering water temp to df 120 deg f and do hot water glycol calc if nec
                Else
                    gbIsHotCoil = False
                    Call CC_DoCoolWaterCalc()
                End If
                mcp.nFluidPD = CC_nFluidPD(mCG.iCircuitQty) * mnFPDFactor
            Case "EPX"
                Call CC_DoEPXCalc()
            Case "HPIPE", "XFLOW"
                Call CC_DoHeatPipeCalc()
        End Select
        ' I left the above assignment code to mCG and mcp defined in coilcalunit

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' NOTE -- Waterside Cooled Condensers & heat pipes
        ' don't use CC_NAirPD to calculate the Air Side PDrop
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Select Case mCG.sCoilApp
            Case "WC", "WE"
            Case "EPX"
            Case "HPIPE", "XFLOW"
            Case Else
                ' Every other application adds the desuperheater air drop held in fds to the main
                ' coil drop.
                mcp.nAirPd = CC_nAirPD() * mnAPDFactor + fds.nAirPd
        End Select

        ' The caller receives the module copies only after a full run.
        CG = mCG 'return the calculated fields back to the oringinal variable in the caller
        CP = mcp

    End Sub

End Module
