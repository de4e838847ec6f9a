' Sizes a refrigerant distributor and runs coil leaving-condition and pressure-drop calculations,
' reading inputs from the shared mcp and mCG records and writing results back into mcp.
' CC_DoHeatPipeCalc runs three nested fixed-point loops. A fluid-side loop and an air-side loop
' each call CC_GetAirproperties and then CC_GetHeatPipeEfficiency, reading results back through
' module-level variables such as Cmix, H, ReNo, Cmin and Eff. An outer loop stops once the two
' side loads agree within 1%. After the air outlet drops below T12DP, CC_HeatPipecondensing takes
' over the air side, keeping Tx, deltaT and firsttime between calls, and pressure drop comes from
' CC_HeatpipePRESSUREDROP or CC_CrossFlowdeltaP depending on the coil type.
Imports System.Math

Partial Module mdlCoil

#Region " CONSTANTS"

#End Region

    ''' <summary>
    ''' Works only in local variables. It rounds a lead length, picks a nozzle by comparing tons
    ''' against twenty curves, and picks a size string from capacity per circuit. i_Ckt and i_sysqty
    ''' are divisors, so zero gives an infinite Single result rather than an exception.
    ''' </summary>
    Sub CC_Distributor(ByVal i_Action As Integer, _
     ByVal n_Qt As Single, _
     ByVal i_Ckt As Integer, _
     ByVal s_Ref As String, _
    ByVal n_ET As Single, _
     ByVal n_FH As Single, _
     ByVal i_sysqty As Integer, _
    ByVal s_Dist As String)

        ' *************************************************************************************
        '           Determines the best distributor and lead length
        '
        ' Parameters:
        '       ByVal i_Action As Integer                   ' Increase(0) or Decrease(1) 
        '                                                   ' circuit selection ???
        '       ByVal n_Qt As Single                        ' Total Capacity
        '       ByVal i_Ckt As Integer                      ' Total circuits
        '       ByVal s_Ref As String                       ' Refrigerant selection
        '                                                   ' Word 22, 12, 500, 502)
        '       ByVal n_ET As Single                        ' Suction Temperature
        Dim nozzle As Single
        ' In VB.NET every name on each line is a Single, and all of them start at zero until a
        ' refrigerant branch fills them.
        Dim A1, B1, C1, D1, E1, F1, G1, H1, I1, J1, K1, L1, M1, N1, O1, P1, Q1, R1, S1, T1 As Single
        Dim U1, V1, W1, X1 As Single
        Dim tons As Single = n_Qt / 12000
        ' caps is tons per circuit, so n_Qt 60000 over 5 circuits gives tons 5 and caps 1.
        Dim caps As Single = n_Qt / 12000 / i_Ckt
        Dim str5 As String
        Dim str7 As String

        ' LeadLength calculation
        Dim leadLen As Single = n_FH / 2 / i_sysqty + 8
        If leadLen > 65 And leadLen <= 70 Then
            leadLen = 70
        ElseIf leadLen > 60 And leadLen <= 65 Then
            leadLen = 65
        ElseIf leadLen > 55 And leadLen <= 60 Then
            leadLen = 60
        ElseIf leadLen > 50 And leadLen <= 55 Then
            leadLen = 55
        ElseIf leadLen > 45 And leadLen <= 50 Then
            leadLen = 50
        ElseIf leadLen > 40 And leadLen <= 45 Then
            leadLen = 45
        ElseIf leadLen > 35 And leadLen <= 40 Then
            leadLen = 40
        ElseIf leadLen > 30 And leadLen <= 35 Then
            leadLen = 35
        ElseIf leadLen > 25 And leadLen <= 30 Then
            leadLen = 30
        ElseIf leadLen > 20 And leadLen <= 25 Then
            leadLen = 25
        ElseIf leadLen > 15 And leadLen <= 20 Then
            leadLen = 20
        ElseIf leadLen > 10 And leadLen <= 15 Then
            leadLen = 15
        ElseIf leadLen <= 10 Then
            leadLen = 10
        End If

        ' Each recognised refrigerant code fills A1..T1 with a quadratic or exponential fit in
        ' n_ET, one per nozzle size below. Any other code leaves all twenty at zero, so any
        ' positive tons lands on nozzle 50.
        If s_Ref = "22" Then
            A1 = 0.4841 + (0.0058 * n_ET) + (2.85716 * 10 ^ -5 * n_ET * n_ET)
            B1 = 0.6833 + (0.0078 * n_ET) + (3.21431 * 10 ^ -5 * n_ET * n_ET)
            C1 = 0.981 + (0.0111 * n_ET) + (5.00004 * 10 ^ -5 * n_ET * n_ET)
            D1 = 1.385 + (0.0158 * n_ET) + (6.25006 * 10 ^ -5 * n_ET * n_ET)
            E1 = 1.7414 + (0.0203 * n_ET) + (9.8215 * 10 ^ -5 * n_ET * n_ET)
            F1 = 2.1129 + (0.0247 * n_ET) + (0.0001 * n_ET * n_ET)
            G1 = 2.7281 * Exp(0.0113 * n_ET)
            H1 = 3.4871 + (0.0408 * n_ET) + (0.0002 * n_ET * n_ET)
            I1 = 4.2016 * Exp(0.0113 * n_ET)
            J1 = 5.2244 * Exp(0.0116 * n_ET)
            K1 = 6.5 + (0.0813 * n_ET) + (0.0004 * n_ET * n_ET)
            L1 = 7.8243 + (0.099 * n_ET) + (0.0006 * n_ET * n_ET)
            M1 = 9.5214 + (0.1223 * n_ET) + (0.0008 * n_ET * n_ET)
            N1 = 11.2271 + (0.1468 * n_ET) + (0.001 * n_ET * n_ET)
            O1 = 13.06 + (0.1698 * n_ET) + (0.0012 * n_ET * n_ET)
            P1 = 16.112 + (0.2088 * n_ET) + (0.0014 * n_ET * n_ET)
            Q1 = 19.2286 + (0.2515 * n_ET) + (0.0017 * n_ET * n_ET)
            R1 = 22.5814 + (0.2947 * n_ET) + (0.0021 * n_ET * n_ET)
            S1 = 26.5386 + (0.3405 * n_ET) + (0.002 * n_ET * n_ET)
            T1 = 32.0286 + (0.4128 * n_ET) + (0.0024 * n_ET * n_ET)
        ElseIf s_Ref = "12" Then
            A1 = 0.2821 + (0.0031 * n_ET) + (2.23215 * 10 ^ -5 * n_ET * n_ET)
            B1 = 0.3909 + (0.0034 * n_ET) + (6.51787 * 10 ^ -5 * n_ET * n_ET)
            C1 = 0.5629 + (0.0062 * n_ET) + (4.01788 * 10 ^ -5 * n_ET * n_ET)
            D1 = 0.7276 + (0.0083 * n_ET) + (8.9286 * 10 ^ -5 * n_ET * n_ET)
            E1 = 1.0226 + (0.0112 * n_ET) + (7.67861 * 10 ^ -5 * n_ET * n_ET)
            F1 = 1.2489 + (0.014 * n_ET) + (0.0001 * n_ET * n_ET)
            G1 = 1.5679 + (0.0178 * n_ET) + (0.0001 * n_ET * n_ET)
            H1 = 1.9829 + (0.0225 * n_ET) + (0.0002 * n_ET * n_ET)
            I1 = 2.45 + (0.0275 * n_ET) + (0.0003 * n_ET * n_ET)
            J1 = 3.0629 + (0.0355 * n_ET) + (0.0003 * n_ET * n_ET)
            K1 = 3.8714 + (0.047 * n_ET) + (0.0004 * n_ET * n_ET)
            L1 = 4.7629 + (0.0585 * n_ET) + (0.0004 * n_ET * n_ET)
            M1 = 5.7486 + (0.071 * n_ET) + (0.0006 * n_ET * n_ET)
            N1 = 6.7771 + (0.0833 * n_ET) + (0.0007 * n_ET * n_ET)
            O1 = 7.8977 + (0.0977 * n_ET) + (0.0008 * n_ET * n_ET)
            P1 = 9.5586 + (0.121 * n_ET) + (0.001 * n_ET * n_ET)
            Q1 = 11.61 + (0.1465 * n_ET) + (0.0013 * n_ET * n_ET)
            R1 = 13.7786 + (0.1715 * n_ET) + (0.0015 * n_ET * n_ET)
            S1 = 15.9671 + (0.197 * n_ET) + (0.0017 * n_ET * n_ET)
            T1 = 19.1443 + (0.238 * n_ET) + (0.002 * n_ET * n_ET)
        ElseIf s_Ref = "502" Then
            A1 = 0.3203 + (0.0041 * n_ET) + (8.93003 * 10 ^ -7 * n_ET * n_ET)
            B1 = 0.4359 + (0.0059 * n_ET) + (1.51788 * 10 ^ -5 * n_ET * n_ET)
            C1 = 0.5845 * Exp(0.0143 * n_ET)
            D1 = 0.8351 * Exp(0.0134 * n_ET)
            E1 = 1.0904 * Exp(0.013 * n_ET)
            F1 = 1.3228 * Exp(0.0133 * n_ET)
            G1 = 1.7076 * Exp(0.013 * n_ET)
            H1 = 2.1803 * Exp(0.013 * n_ET)
            I1 = 2.6347 * Exp(0.0135 * n_ET)
            J1 = 3.3725 * Exp(0.0131 * n_ET)
            K1 = 4.2209 * Exp(0.0136 * n_ET)
            L1 = 5.0783 * Exp(0.0143 * n_ET)
            M1 = 6.2757 + (0.0902 * n_ET) + (0.0007 * n_ET * n_ET)
            N1 = 7.53 + (0.1007 * n_ET) + (0.0008 * n_ET * n_ET)
            O1 = 8.9721 * Exp(0.0128 * n_ET)
            P1 = 10.9457 + (0.1492 * n_ET) + (0.0011 * n_ET * n_ET)
            Q1 = 12.9428 + (0.1745 * n_ET) + (0.0016 * n_ET * n_ET)
            R1 = 15.2143 + (0.2087 * n_ET) + (0.0019 * n_ET * n_ET)
            S1 = 17.9214 + (0.245 * n_ET) + (0.0018 * n_ET * n_ET)
            T1 = 21.5428 + (0.295 * n_ET) + (0.0023 * n_ET * n_ET)
        End If

        ' Scans from T1 downward and takes the first curve whose value is below tons, which is the
        ' largest nozzle the load exceeds. For "22" at n_ET 40, A1 ≈ 0.76, B1 ≈ 1.05 and C1 ≈
        ' 1.51, so 1.2 tons passes over C1 and above and stops at B1, giving nozzle 1. Tons at or
        ' below A1, including zero n_Qt, gives nozzle 0.
        If T1 < tons Then
            nozzle = 50
        ElseIf S1 < tons Then
            nozzle = 40
        ElseIf R1 < tons Then
            nozzle = 35
        ElseIf Q1 < tons Then
            nozzle = 30
        ElseIf P1 < tons Then
            nozzle = 25
        ElseIf O1 < tons Then
            nozzle = 20
        ElseIf N1 < tons Then
            nozzle = 17
        ElseIf M1 < tons Then
            nozzle = 15
        ElseIf L1 < tons Then
            nozzle = 12
        ElseIf K1 < tons Then
            nozzle = 10
        ElseIf J1 < tons Then
            nozzle = 8
        ElseIf I1 < tons Then
            nozzle = 6
        ElseIf H1 < tons Then
            nozzle = 5
        ElseIf G1 < tons Then
            nozzle = 4
        ElseIf F1 < tons Then
            nozzle = 3
        ElseIf E1 < tons Then
            nozzle = 2.5
        ElseIf D1 < tons Then
            nozzle = 2
        ElseIf C1 < tons Then
            nozzle = 1.5
        ElseIf B1 < tons Then
            nozzle = 1
        ElseIf A1 < tons Then
            nozzle = 0.75
        Else
            nozzle = 0
        End If

        ' The per-circuit curves follow the same pattern. An unrecognised s_Ref leaves U1..X1 at
        ' zero, so any positive caps selects "3/8".
        Select Case s_Ref
            Case "22"
                U1 = 0.2415 * Exp(0.013 * n_ET)
                V1 = 0.4932 * Exp(0.0132 * n_ET)
                W1 = 0.9819 * Exp(0.0131 * n_ET)
                X1 = 1.771 * Exp(0.0126 * n_ET)
            Case "12"
                U1 = 0.1673 * Exp(0.0142 * n_ET)
                V1 = 0.3372 * Exp(0.0144 * n_ET)
                W1 = 0.6703 * Exp(0.0146 * n_ET)
                X1 = 1.2383 * Exp(0.0145 * n_ET)
            Case "502"
                U1 = 0.1532 * Exp(0.0149 * n_ET)
                V1 = 0.3357 + (0.0045 * n_ET) + (1.78573 * 10 ^ -5 * n_ET * n_ET)
                W1 = 0.6283 + (0.0096 * n_ET) + (6.33932 * 10 ^ -5 * n_ET * n_ET)
                X1 = 1.6667 + (0.0171 * n_ET) + (9.28578 * 10 ^ -5 * n_ET * n_ET)
        End Select

        ' The largest size whose curve caps exceeds is chosen. For "22" at n_ET 40, U1 ≈ 0.41 and
        ' V1 ≈ 0.84, so caps 0.5 gives "3/16", and caps at or below U1 falls through to "5/32".
        If X1 < caps Then
            str7 = "3/8"
        ElseIf W1 < caps Then
            str7 = "5/16"
        ElseIf V1 < caps Then
            str7 = "1/4"
        ElseIf U1 < caps Then
            str7 = "3/16"
        Else
            str7 = "5/32"
        End If

        ' Only an unrounded length, above 70, can carry decimals here. Str puts a leading space
        ' before a non-negative number, so the nozzle text follows the colon with an extra space.
        If leadLen > 70 Then
            str5 = "Special Lead Length of " & leadLen & " inches. " & "Nozzle: " & Str(nozzle)

        Else
            str5 = "Distributor Lead Length of " & leadLen & " inches. " & "Nozzle Size: " & Str(nozzle)

        End If

    End Sub

    ''' <summary>
    ''' Treats the air as sensible-only. Moisture is held constant, the leaving dry bulb is set from
    ''' the wet-bulb depression, and the air pressure drop comes from a fitted curve in scfm per
    ''' row-tube count.
    ''' </summary>
    Sub CC_DoEPXCalc()
        '**************************************************************************************
        '
        '   Proceudre Name      :   CC_DoEPXCalc
        '   Called by           :   CC_DoCalcultes
        '**************************************************************************************
        Dim EAWG As Single = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        Dim VentDen As Single = LCDENSITY(mcp.nEatDb, EAWG, mcp.iAltitude)
        Dim STDDEN As Single = LCDENSITY(70, 0, 0)
        ' Converts standard to actual flow by the density ratio, with standard density taken at 70
        ' F, zero grains and zero altitude. mnwa60 therefore always equals 60 × nscfm × STDDEN,
        ' the hourly mass flow, whatever the entering density is.
        mcp.nAcfm = mcp.nscfm / (VentDen / STDDEN)
        mnwa60 = 60 * mcp.nAcfm * VentDen
        Dim PATMOD As Single
        Dim V1 As Single
        Dim V2 As Single
        Dim V3 As Single
        Dim V4 As Single

        'Program is predicated on EATdbAcfm
        'outputs CFM, EATDB, QS, QT, EATWB, LatdB, LatWB, LatGrain and Airpd. ASHRAE standard method is used for pressure drop. ">mncpa" refers to specific heat of air, for convenience.

        'The following equation yields the latent heat at lat db. This equation depends on the writers graph value of 0.7.

        mcp.nLatDB = mcp.nEatDb - (mcp.nEatDb - mcp.nEatWb) * 0.7
        ' Grains carry through unchanged, so no moisture is removed and the total load equals the
        ' sensible load. With nEatDb 95 and nEatWb 75, the line above gives 95 − 20 × 0.7 = 81.
        mcp.nLatGrain = EAWG

        ' Moist-air specific heat is 0.24 plus 0.444 per pound of water. Grains are divided by
        ' 7000 to convert them to pounds of water per pound of dry air.
        mncpa = 0.24 + 0.444 * (EAWG / 7000)

        'Calculations

        mcp.nQs = mnwa60 * mncpa * (mcp.nEatDb - mcp.nLatDB)
        mcp.nQt = mcp.nQs

        ' The wet bulb is recomputed from the new dry bulb and the unchanged grains.
        mcp.nLatWB = LCWetBulb(mcp.nLatDB, mcp.nLatGrain, mcp.iAltitude)

        V1 = 0.0029859988716702
        V2 = 1.500680040538E-07
        V3 = -1.661E-08
        V4 = 1.17659E-10

        PATMOD = 0.0081551

        Dim M19 As Single
        ' M19 goes into Log below, so it must be positive, which requires nscfm, iRD and iTH all
        ' to be positive.
        M19 = mcp.nscfm / (PATMOD * mCG.iRD * mCG.iTH)

        Dim A1 As Single
        ' The fitted curve has a constant plus M19² ln M19, M19^2.5 and M19³ terms, and the result
        ' is rounded to two decimals before it is stored.
        A1 = V1 + V2 * (M19 ^ 2) * Log(M19) + V3 * (M19 ^ 2.5) + V4 * (M19 ^ 3)
        mcp.nAirPd = Round(A1, 2)

    End Sub

    ''' <summary>
    ''' Solves a tube-type (HP, WPH) or plate cross-flow (XF) exchanger. It iterates the fluid-side
    ''' and air-side outlet temperatures until their loads agree, then computes both pressure drops.
    ''' The condense, firsttime and dew-point flags are reset on entry so each call starts fresh.
    ''' </summary>
    Sub CC_DoHeatPipeCalc()
        '**************************************************************************************
        '
        '   Proceudre Name      :   CC_DoHeatPipeCalc
        '   Called by           :   CC_DoCalcultes
        '**************************************************************************************
        Dim STDDEN As Single = LCDENSITY(70, 0, 0)
        ' Pressure at iAltitude is scaled from PSTD, and at zero altitude the factor is 1. psfa is
        ' passed to every property call below.
        psfa = PSTD * ((1 - 6.87535 * (10 ^ -6) * mcp.iAltitude) ^ 5.2561)
        Dim tmpHP12 As Single
        Dim tmpHP34 As Single
        ' **************************************************************dbtune

        'This section sets fin design characteristics.

        If mCG.sFinMaterial = "1100 Aluminum" Then
            conductivity = 120
            matdens = 0.1
        ElseIf mCG.sFinMaterial = "304 Stainless" Then
            conductivity = 10
            matdens = 0.3
        ElseIf mCG.sFinMaterial = "309 Stainless" Then
            conductivity = 10
            matdens = 0.3
        ElseIf mCG.sFinMaterial = "316 Stainless" Then
            conductivity = 10
            matdens = 0.3
        Else
            conductivity = 40
            matdens = 0.3
        End If

        coating12 = 0
        coating34 = 0
        kcoat = 100

        ' Epoxy coats only side 34, while carboline coats both sides at 0.003. The same
        ' thicknesses are subtracted from Space12 and Space34 further down, so a new coating must
        ' be added in both places.
        If mCG.sCaseMat = "epoxy coated" Then
            coating34 = 0.0001
            kcoat = 0.1
        ElseIf mCG.sCaseMat = "carboline" Then
            coating34 = 0.003
            coating12 = 0.003
            kcoat = 0.1

        End If


        ' 	These are entrance and exit losses
        entexitloss7512 = 0
        entexitloss7534 = 0

        special79flow = 0

        ' Next sets default fin heat transfer coefficients

        htc12 = 10.0
        htc34 = 10.0

        ' If this is a heat pipe, accomodate pitch adjustments in the if parm below

        If Left(mCG.sCoilApp, 2) = "XF" Then

            lenStack = mCG.nFH
            lenFlow = mCG.nFL
            lenTrans = mCG.nFL
            hcf = 1.06405
            pcf12 = 0.73
            pcf34 = 0.73
            PrNoexp = 0.333
            NTUcf = 1

            tmpHP12 = mCG.VerPitch
            tmpHP34 = mCG.VerPitch
        Else

            '	These are the standard moisture transfer conventional coil assumptions.
            lenStack = 0
            lenFlow = 0
            lenTrans = 0
            hcf = 1.5
            pcf12 = 1
            pcf34 = 1
            NTUcf = 1.2

        End If

        ' **************************************************************


        mCG.ExhaustLength = mCG.nFL / 2


        ' *************************************************************************

        condense = 0
        ' firsttime −1 makes the next CC_HeatPipecondensing call rerun its step-size search.
        firsttime = -1
        help = 0
        dewpointcool = 0
        dewpointwarm = 0

        ' HP and WPH use tube-and-fin geometry, and everything else uses stacked plates. TNFAS and
        ' TNFAE are set only on the tube path, while FlowArea12/34 and HyDia12/34 are set only on
        ' the plate path.
        If Left(mCG.sCoilApp, 2) = "HP" Or Left(mCG.sCoilApp, 3) = "WPH" Then
            '
            ' If heat pipe, then ...
            If mCG.SkipTube <> 0 Then
                ' With SkipTube set, Int(iRD / 2) tubes are dropped per coil. For example, iTH 10,
                ' iRD 4 and Quantity 2 give (40 − 2) × 2 = 76 instead of 80, and iRD 3 drops one
                ' tube.
                TotalTubes = (mCG.iTH * mCG.iRD - Int(mCG.iRD / 2)) * mCG.Quantity  '***********added 12/15/10
            Else
                TotalTubes = mCG.iTH * mCG.iRD * mCG.Quantity
            End If

            areapertubefoot = 0.26179916666666664 * (mCG.TubeDiam - (mCG.iFPI * mCG.Ft) + ((2 * mCG.iFPI) / 4) * (mCG.FDiam ^ 2 - mCG.TubeDiam ^ 2))
            SurArea = TotalTubes * (mCG.ExhaustLength / 12) * areapertubefoot
            ' This is the open vertical gap per tube in feet: the pitch, less the fin blockage and
            ' the tube diameter.
            Dim HPTubeSpace As Single = (mCG.VerPitch / 12) - ((mCG.iFPI * 12) * (mCG.Ft / 12) * (mCG.FDiam - mCG.TubeDiam) / 2 / 12 * 2) - (mCG.TubeDiam / 12)
            TNFAS = mCG.iTH * mCG.Quantity * (mCG.nFL - mCG.ExhaustLength) * HPTubeSpace / 12
            ' TNFAS uses the fin length left after ExhaustLength, and TNFAE uses ExhaustLength
            ' itself. Because ExhaustLength is half of nFL, the two areas come out equal.
            TNFAE = mCG.iTH * mCG.Quantity * mCG.ExhaustLength * HPTubeSpace / 12

        Else


            '
            '	Total area calculations.
            '
            NoPlates = mCG.Quantity * lenStack / ((tmpHP12 + tmpHP34) * 0.5)
            ' The plate count is the stack length over the mean pitch, and each plate contributes
            ' lenFlow × lenTrans square inches, divided by 144 to give square feet.
            SurArea = NoPlates * lenFlow * lenTrans / 144

            '
            '	Following sets up free flow area for w-l calculations based on tube geometry.
            '
            Space12 = tmpHP12 - mCG.ntubeWallThk
            Space34 = tmpHP34 - mCG.ntubeWallThk

            ' If carboline or epoxy case, adjust fin spacing.
            If mCG.sCaseMat = "epoxy coated" Then
                Space34 = (Space34 - 0.0001)
            ElseIf mCG.sCaseMat = "carboline" Then
                Space12 = (Space12 - 0.003)
                Space34 = (Space34 - 0.003)
            End If

            ' Each stream passes through half of the plates, which is why both areas are
            ' multiplied by 0.5.
            FlowArea12 = NoPlates * Space12 * lenFlow / 144 * 0.5
            FlowArea34 = NoPlates * Space34 * lenTrans / 144 * 0.5

            '
            ' Hydraulic diameters based on free area, flow length & surface area.
            '
            HyDia12 = 4 * FlowArea12 * lenTrans / (SurArea * 12)
            HyDia34 = 4 * FlowArea34 * lenFlow / (SurArea * 12)

        End If

        '		Initial load calculations based on effectiveness.
        '

        mcp.nLvgFluidTemp = mcp.nEntFluidTemp + 0.666 * (mcp.nEatDb - mcp.nEntFluidTemp)  ' Changed from 0.5 to 0.666
        mcp.nLatDB = mcp.nEatDb - 0.666 * (mcp.nEatDb - mcp.nEntFluidTemp)  ' Changed from 0.5 to 0.666
        mcp.nLatGrain = mcp.nEatGrain

        ' Both mass flows are hourly at standard density. The 0.24-based capacity rates below are
        ' only seeds and are replaced by Cmix after the first property call on each side.
        Dim lbsfluid12 As Single = 60.0 * mcp.nFluidSCFM * STDDEN
        Dim lbsair3 As Single = 60.0 * mcp.nscfm * STDDEN
        ' **************************************************************dbtune    added to next line as input variable for heat loads in dehumidification coils
        C12mix = lbsfluid12 * 0.24
        C34mix = lbsair3 * 0.24

        Dim HR12 As Single = mcp.nLatFluidGrain / 7000.0
        Dim HR3 As Single = mcp.nLatGrain / 7000.0

        Dim T12DP As Single
        Dim dift3dp As Single
        Dim diff3 As Single
        Dim dens As Single
        Dim densair As Single

        Dim Psi As Single '' Humidity ratio
        ' The outer loop balances Q12 against Q34 to within 1% of Q12, so Q12 must end up
        ' non-zero. The middle loop settles the air side and the innermost loop settles the fluid
        ' side.
        Do
            Do
                Do
                    ' We need to iterate between here and CC_GetHeatPipeEfficiency until the two "Q" are ~equal....
                    '
                    ' *********************************************** WATER SIDE FIRST
                    FlowArea = FlowArea12
                    HyDia = HyDia12
                    TNFA = TNFAS
                    ' The air-side call later reuses waterrate, VaporPress, H, Cpmix, Cmix, Gmix,
                    ' ReNo, Tavg and densmix, so the side-12 copies below must be taken right
                    ' after this call.
                    CC_GetAirproperties(psfa, HR12, lbsfluid12, Psi, mcp.nEntFluidTemp, mcp.nLvgFluidTemp)

                    If dewpointcool = 0 Then dewpointcool = -1


                    waterrate12 = waterrate
                    vaporpress12 = VaporPress

                    htc12 = H

                    Cp12mix = Cpmix
                    C12mix = Cmix
                    G12mix = Gmix
                    ReNo12 = ReNo

                    T12avg = Tavg
                    dens = densmix

                    If Left(mCG.sCoilApp, 2) = "XF" Then
                        '		Calculation converted from fin tube depth to xflow depth
                        ' WARNING *************************************
                        ReNo12 = HyDia12 * (lbsfluid12 / Space12) / (12 * vismix * 3600)


                    End If

                    ' *************************************************
                    ' 	These are heat pipe efficiency calculations.  It includes
                    ' 	format for both water and steam phase change.
                    CC_GetHeatPipeEfficiency()


                    ' 	Variable definitions are for efficiency derivations
                    '
                    'This code could run into trouble if we permit options extensive enough to yield cmin on the air side.

                    Dim T3DP As Single = mcp.nEntFluidTemp + (Cmin / C12mix) * Eff * (mcp.nEatDb - mcp.nEntFluidTemp)

                    ' Convergence is measured against absolute temperature. A 0.5 F change with a
                    ' 75 F inlet gives 0.5 / 535 ≈ 0.00093, which ends the loop.
                    dift3dp = Abs((T3DP - mcp.nLvgFluidTemp) / (mcp.nEntFluidTemp + 460))

                    mcp.nLvgFluidTemp = T3DP

                    Q12 = C12mix * (mcp.nLvgFluidTemp - mcp.nEntFluidTemp)


                Loop Until dift3dp < 0.001


                ' ***********************************************
                ' * Now, do the AIR SIDE
                '

                FlowArea = FlowArea34
                HyDia = HyDia34


                ' Once condensing is flagged, CC_HeatPipecondensing handles the air side, and Exit
                ' Do leaves the middle loop at once so the outer Q balance test runs next.
                If condense = -1 Then

                    ' This calculates condensing load at face area.

                    CC_HeatPipecondensing(HR3, lbsair3, T12DP)
                    Exit Do

                Else
                    dewpointcool = 0
                    TNFA = TNFAE
                    ' T12DP is set only through this call, and it becomes the temperature below
                    ' which the air outlet is treated as condensing.
                    CC_GetAirproperties(psfa, HR3, lbsair3, T12DP, mcp.nEatDb, mcp.nLatDB)
                    If dewpointwarm = 0 Then dewpointwarm = -1


                    waterrate3 = waterrate
                    vaporpress34 = VaporPress

                    htc34 = H
                    G34mix = Gmix
                    ReNo34 = ReNo
                    Cp34mix = Cpmix
                    C34mix = Cmix
                    T34avg = Tavg
                    densair = densmix

                    If Left(mCG.sCoilApp, 2) = "XF" Then
                        ' WARNING *************************************

                        ReNo34 = HyDia34 * (lbsair3 / Space34) / (12 * vismix * 3600)

                    End If

                    CC_GetHeatPipeEfficiency()

                    Dim T3DP As Single = mcp.nEatDb - (Cmin / C34mix) * Eff * (mcp.nEatDb - mcp.nEntFluidTemp)
                    ' Dropping below T12DP pins the air outlet at T12DP and sets diff3 to 0, which
                    ' ends the middle loop. Setting Q34 to 0 makes the outer test fail, so the
                    ' next pass takes the condensing path.
                    If T3DP < T12DP Then

                        condense = -1
                        mcp.nLatDB = T12DP
                        diff3 = 0
                        Q34 = 0
                    Else

                        ' This is the same relative test as on the fluid side, here divided by the
                        ' entering air temperature plus 460.
                        diff3 = Abs((T3DP - mcp.nLatDB) / (mcp.nEatDb + 460))
                        mcp.nLatDB = T3DP
                        Q34 = C34mix * (mcp.nEatDb - mcp.nLatDB)

                    End If


                End If

            Loop Until diff3 < 0.001

        Loop Until Abs((Q12 - Q34) / Q12) < 0.01

        ' ************************************************************************ 

        If Left(mCG.sCoilApp, 2) = "HP" Or Left(mCG.sCoilApp, 3) = "WPH" Then
            CC_HeatpipePRESSUREDROP(ReNo12, lbsfluid12 / TNFAS, dens, mcp.nFluidPD)
            CC_HeatpipePRESSUREDROP(ReNo34, lbsair3 / TNFAE, densair, mcp.nAirPd)
            ' Condensing raises the air drop by up to 37%. With nEatDb 95, T12DP 60 and nLatDB 55,
            ' the factor is 1.37 − 0.37 × 35 / 40 ≈ 1.05, and nLatDB equal to T12DP gives exactly
            ' 1.
            If condense = -1 Then mcp.nAirPd = mcp.nAirPd * (1.37 - 0.37 * (mcp.nEatDb - T12DP) / (mcp.nEatDb - mcp.nLatDB))

        Else

            CC_CrossFlowdeltaP(lbsfluid12, lbsair3)

        End If

    End Sub
    ''' <summary>
    ''' Moves the condensing air outlet one step per call. The first call after firsttime is reset
    ''' searches for a step size and a starting Tx. Every call then shifts Tx, treats the outlet as
    ''' saturated at Tx, and sets Q34 and C34mix from the enthalpy drop.
    ''' </summary>
    Sub CC_HeatPipecondensing(ByVal HR3 As Single, _
    ByVal lbsair3 As Single, _
    ByVal T3DP As Single)

        Dim Tdiff As Single
        Dim Qs As Single
        Dim T3 As Single
        Dim Tsetsum As Single
        Dim Tsum As Single
        Dim Qload As Single

        If firsttime = -1 Then

            ' This iteration initial temp (Tx) by the amount of heat in the steam
            ' at constant delta-t. Start at Tstd.
            Tx = T3DP

            ' Set initial incremental temperature change.
            deltaT = 0.1

            ' Initial value
            CC_GetAirproperties(psfa, HR3, lbsair3, T3DP, mcp.nEatDb, T3DP)

            C34mix = Cmix
            Tsetsum = C34mix * (mcp.nEatDb - T3DP)
            Tsum = Tsetsum
            ' Qload is the side-12 capacity rate times the full inlet temperature difference, and
            ' it only scales the step-size test below.
            Qload = C12mix * (mcp.nEatDb - mcp.nEntFluidTemp)

            T3 = Tx

            ' Determine the incremental complete condensing temperature drop.
            Do
                ' The loop halves deltaT until one step's enthalpy drop times the air mass is at
                ' most 0.1% of Qload. Tx is reset to T3 on each pass, so only deltaT shrinks, and
                ' the first trial step is 0.05.
                deltaT = deltaT * 0.5
                Tx = Tx - deltaT
                ' WARNING ***********************************************************************************************
                ' This calculation loop is much different than the one published yet seems to give the correct results

                Tdiff = (LCEnthalpy(T3, LCSatGrains(T3, mcp.iAltitude)) - LCEnthalpy(Tx, LCSatGrains(Tx, mcp.iAltitude)))
                Tx = T3
                Qs = Abs(Tdiff * lbsair3 / Qload)
            Loop Until Qs <= 0.001

            Do
                ' Walks Tx down from T3DP in steps of 10 × deltaT, adding each step's
                ' saturated-enthalpy load to the sensible load above T3DP, until the total reaches
                ' 80% of Q12. Because Tx starts at T3DP, the temperature condition already holds
                ' after the first step.
                Tx = Tx - 10 * deltaT
                Tdiff = (LCEnthalpy(T3, LCSatGrains(T3, mcp.iAltitude)) - LCEnthalpy(Tx, LCSatGrains(Tx, mcp.iAltitude)))

                Tsum = Tsum + lbsair3 * Tdiff

                T3 = Tx
            Loop Until Tsum >= Q12 * 0.8 And Tx <= T3DP + 1.5 * deltaT

            ' Clearing firsttime stops the search above from rerunning until CC_DoHeatPipeCalc
            ' starts again.
            firsttime = 0

        End If

        T3 = Tx

        ' The adjustment is asymmetric: a load below Q12 moves Tx down by 15 steps, while any
        ' other case moves it up by one.
        If Q34 < Q12 Then
            ' Decrease Tdp by 15 * delta-t, getting it down to T3DP.
            Tx = Tx - 15 * deltaT
        Else
            ' Increase Tx at incremental delta-t change.
            Tx = Tx + deltaT
        End If

        '		Get load at Tx
        mcp.nLatGrain = LCSatGrains(Tx, mcp.iAltitude)
        mcp.nLatDB = Tx

        ' Calculate load at 'Tx'
        Tdiff = (LCEnthalpy(mcp.nEatDb, mcp.nEatGrain) - LCEnthalpy(mcp.nLatDB, mcp.nLatGrain))

        Tsum = lbsair3 * Tdiff
        ' C34mix becomes an effective capacity rate, the total sensible-plus-latent load divided
        ' by the dry-bulb drop to Tx.
        C34mix = Tsum / (mcp.nEatDb - Tx)

        '		Find out if all of load has been accounted for above T3.
        Q34 = Tsum

    End Sub
    ''' <summary>
    ''' Returns the drop through DP: a fitted friction factor times GMAX² times the row count, over
    ''' density. For example, Re 1000 gives FF = 11.11 × 1000^−0.316 ≈ 1.25. The result is then
    ''' divided by 144 square inches per square foot and multiplied by a fixed scale factor.
    ''' </summary>
    Sub CC_HeatpipePRESSUREDROP(ByVal NumRey As Single, _
    ByVal GMAX As Single, _
    ByVal density As Single, _
    ByRef DP As Single)

        '*****************************************************************************
        '
        Dim FF As Single
        FF = 11.11 * (NumRey ^ -0.316)

        DP = FF * GMAX ^ 2 * mCG.iRD / (density * 32.2 * 1.296 * 10 ^ 7)
        DP = DP / 144 * 27.673469387755105


    End Sub
    ''' <summary>
    ''' Computes both stream drops from the same four-term sum: 1.38 − σ², 2(v_out / v_in − 1), f ×
    ''' surface / free area × mean-to-inlet volume ratio, and −(0.8 − σ²) × v_out / v_in. Here σ is
    ''' the side's gap over twice the vertical pitch.
    ''' </summary>
    Sub CC_CrossFlowdeltaP(ByVal lbsair1 As Single, _
    ByVal lbsair3 As Single)
        '*****************************************************************************
        '
        ' Parameters
        '       ByVal lbsair1 As Single
        '       ByVal lbsair3 As Single
        '

        ' Locals
        Dim vpstco As Single ' Vaper Pressure
        Dim Hold3 As Single
        Dim Hold4 As Single
        Dim Hold9 As Single
        Dim Hold10 As Single
        Dim Holdxyz As Single
        Dim densair As Single
        Dim SiPl3 As Single
        Dim SiPl4 As Single
        Dim mult3 As Single
        Dim mult4 As Single
        Dim frict3 As Single
        Dim frict4 As Single
        Dim Exfac3 As Single
        Dim Exfac4 As Single
        Dim DP12C As Single
        Dim DP34C As Single

        Dim SPV2 As Single
        Dim SPV1 As Single
        Dim SPV4 As Single

        Dim SpacingT As Single = mCG.VerPitch + mCG.VerPitch
        ' For example, VerPitch 0.1 and Space12 0.09 give σ = 0.45, so the 1.38 − σ² term is about
        ' 1.18.
        SiPl3 = Space12 / SpacingT
        SiPl4 = Space34 / SpacingT

        vpstco = 0.0719
        Hold9 = (Space12 * vpstco / 12)
        ' The friction factor is 0.277 × Re^−0.215, so Re 1000 gives about 0.063.
        frict3 = 0.277 * (ReNo12 ^ -0.215)

        Hold10 = (FlowArea34 * vpstco / 12)
        frict4 = 0.277 * (ReNo34 ^ -0.215)

        '
        '	Density calculations at entering and exiting states.
        '
        SPV1 = 1 / LCDENSITY(mcp.nEntFluidTemp, mcp.nLatFluidGrain, mcp.iAltitude)
        SPV2 = 1 / LCDENSITY(mcp.nLvgFluidTemp, mcp.nLatFluidGrain, mcp.iAltitude)
        densair = 1 / LCDENSITY(mcp.nEatDb, mcp.nEatGrain, mcp.iAltitude)
        SPV4 = 1 / LCDENSITY(mcp.nLatDB, mcp.nLatGrain, mcp.iAltitude)

        Exfac3 = (1.38 - SiPl3 ^ 2)
        mult3 = 2 * ((SPV2 / SPV1) - 1)
        Hold3 = frict3 * SurArea / FlowArea12 * ((SPV1 + SPV2) * 0.5) / SPV1

        Holdxyz = -(1 - SiPl3 ^ 2 - 0.2) * SPV2 / SPV1
        ' Mass flux squared times inlet specific volume is divided by 64.4, twice gravity in
        ' ft/s². pcf12 is 0.73 for XF and 1 otherwise.
        DP12C = pcf12 * (G12mix / FlowArea12 / 3600) ^ 2 * SPV1 / 64.4 * (Exfac3 + mult3 + Hold3 + Holdxyz)
        mcp.nFluidPD = DP12C * 0.193 + entexitloss7512

        Exfac4 = (1.38 - SiPl4 ^ 2)
        mult4 = 2 * ((SPV4 / densair) - 1)
        Hold4 = frict4 * SurArea / FlowArea34 * ((densair + SPV4) * 0.5) / densair

        Holdxyz = -(1 - SiPl4 ^ 2 - 0.2) * SPV4 / densair

        DP34C = pcf34 * (G34mix / FlowArea34 / 3600) ^ 2 * densair / 64.4 * _
            (Exfac4 + mult4 + Hold4 + Holdxyz)

        mcp.nAirPd = DP34C * 0.193 + entexitloss7534

    End Sub
    ''' <summary>
    ''' Computes saturation pressure from a fitted expression for its natural log in kelvin, after
    ''' converting F to kelvin. At 32 F, Tr is 273.15, the log is about 6.416, and the pressure is
    ''' about 611, which returns about 12.8 after the 0.02088543 scale.
    ''' </summary>
    Public Function CC_AirSatPress(ByVal T3 As Single, _
     ByVal psfa As Single) As Single
        '*****************************************************************************
        '
        Dim Tr As Double
        Dim Lgp As Single
        Dim pv As Single

        Tr = (T3 + 459.67) * 5 / 9
        Lgp = -5800.2206 * Tr ^ -1 + 1.3914993 + -0.048640239 * Tr + 0.000041764768 * Tr ^ 2 + -1.4452093E-08 * Tr ^ 3 + 6.5459673 * Log(Tr)
        pv = Exp(Lgp)

        CC_AirSatPress = pv * 0.02088543
    End Function

End Module
