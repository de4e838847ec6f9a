' Estimates an evaporative condenser's capacity and works out the coil geometry, air-side
' resistances and fluid-side pressure drop behind it. CC_DoEvaporativeCondenser guesses a capacity
' and refines it in an outer loop. For each guess, two inner relaxation loops find the
' saturated-air temperatures at the entering and leaving ends of the coil, and a log-mean enthalpy
' difference over the outside area gives a new capacity. CC_DSRad and CC_DSFluidPD derive areas,
' resistances and pressure drop from the shared fds and mcp records. CC_DSRad's bare-tube branch
' reads mcp.nLatDB and mcp.nLatWB, which the condenser routine writes, so the air density it uses
' depends on whether that routine ran first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

Partial Module mdlCoil

    ''***********************************************************************
    ''This procedure will take the condensing information in the circuit
    ''structure of the coil and calculate the capacity of the condenser
    ''***********************************************************************
    Public Sub CC_DoEvaporativeCondenser(ByVal nEnthalpy As Single)
        ' nqt keeps successive capacity guesses and nTwb successive temperatures of the inner
        ' loops; both are sized 0 to 50, which is why every loop stops at index 50.
        Dim nQdot, nRoL, nSIDRad, nRoV, nWod, nqt(0 To 50), nTr, nCeff, nHg, nHf As Single
        Dim nWodsat, nenth, nHaid, nWaid, nHaod, nQ As Single
        Dim nSIDFF, nTwb(0 To 50) As Single
        Dim i, j, k, l As Integer
        Dim lConv As Integer
        Dim lSatFlag As Boolean

        ' Capacity iteration starts from a guess of 10000; a zero subcooling is replaced by 10
        ' degrees before the liquid enthalpy is taken.
        nqt(0) = 10000
        If mcp.nCondsubcool = 0 Then mcp.nCondsubcool = 10

        'Convert the entering wetbulb into humidity ratio and then to enthalpy
        nWaid = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        nHaid = LCEnthalpy(mcp.nEatDb, nWaid)

        'the condensing temperature will be assumed to be this temperature in
        'case run without producing a capacity
        mcp.nTr = mcp.nCondensingTemp
        'Determine the vapor and liquid enthalpies
        CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nHg, nRoV, 0)
        nHf = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr - mcp.nCondsubcool, nRoL)
        ' nCeff is the refrigerant enthalpy change per unit mass, vapor at condensing temperature
        ' minus liquid at the subcooled temperature; it must be computed here because nHg and nHf
        ' are reused later for air enthalpies.
        nCeff = nHg - nHf

        'Calculate the capacity from the sensible path
        j = 0
        i = 0
        ' Each pass turns the guess nqt(i) into a recomputed capacity nQ and stops once the two
        ' agree.
        Do
            lConv = 0
            ' Refrigerant mass flow follows from the guess divided by nCeff, and the leaving air
            ' enthalpy rises linearly with the guess above the entering enthalpy.
            nQ = nqt(i)
            'Calculate the liquid mass flow rate
            mcp.nMass = nQ / nCeff
            'Leaving air enthalpy for this capacity
            nHaod = nQ / mnwa60 + nHaid
            ' The humidity value returned here from the last pass becomes both leaving-air outputs
            ' at the end.
            nWodsat = CC_nEnthalphySatTemp(nHaod, mcp.nEatDb, mcp.nEatWb, lSatFlag)
            mcp.nmAssvel = mcp.nMass / mnaix
            'Calculate the slope factor
            nSIDRad = mnSrb / CC_nHSubI()
            ' nSIDFF turns an enthalpy difference between saturated and bulk air into a
            ' temperature drop below condensing; it stays fixed for the whole pass.
            nSIDFF = (nSIDRad + mnRmW) / (mncpa * mnRaw) 'F
            'Let average temperature start at average of condensing and
            'entering wetbulb temperature
            nTwb(0) = (mcp.nTr + mcp.nEatWb) / 2
            l = 0
            k = 0
            ' Solves T = Tcond - nSIDFF * (h_sat(T) - h_air) for T by relaxation, using the
            ' entering air enthalpy in this loop.
            Do
                'Calculate the saturated humidity ratio
                nWod = LCSatGrains(nTwb(k), mcp.iAltitude)

                'Calculate the enthalpy
                nenth = LCEnthalpy(nTwb(k), nWod)
                'calculate the slope temperature
                nTr = mcp.nTr - nSIDFF * (nenth - nHaid)
                'Check to see if slope temperature has the same tempeature
                If Math.Abs(nTwb(k) - nTr) < 0.25 Or k = 50 Then
                    ' Stops when the trial and computed temperatures are within 0.25 degree; after
                    ' 50 steps it takes the mean of the last two trials.
                    l = 1
                    If k = 50 Then nTr = (nTwb(k) + nTwb(k - 1)) / 2
                Else
                    'And recalculate the wet bulb temperature
                    k = k + 1
                    ' Moves a quarter of the way toward the computed temperature, e.g. trial 80
                    ' and computed 90 give 82.5; an exact match never reaches here because it
                    ' passed the 0.25 test.
                    If nTr > nTwb(k - 1) Then nTwb(k) = nTwb(k - 1) + 0.25 * (nTr - nTwb(k - 1))
                    If nTr < nTwb(k - 1) Then nTwb(k) = nTwb(k - 1) - 0.25 * (nTwb(k - 1) - nTr)
                End If
            Loop While l <> 1

            ' A temperature above condensing flags lConv; nQ still equals the current guess, so
            ' the check below accepts that guess and ends the loop.
            If nTr > mcp.nTr Then
                lConv = 1
            Else
                ' Saturated enthalpy at the entering end now goes in nHg, and the latent path
                ' starts from the temperature just found.
                nHg = nenth
                nTwb(0) = nTr

                'Calculate the latent path
                l = 0
                k = 0
                ' Same relaxation as above but against the leaving air enthalpy nHaod.
                Do
                    'Calculate the saturated humidity ratio
                    nWod = LCSatGrains(nTwb(k), mcp.iAltitude)

                    'Calculate the enthalpy
                    nenth = LCEnthalpy(nTwb(k), nWod)
                    'calculate the slope temperature
                    nTr = mcp.nTr - nSIDFF * (nenth - nHaod)
                    'Check to see if slope temperature has the same tempeature
                    If Math.Abs(nTwb(k) - nTr) < 0.25 Or k = 50 Then
                        l = 1
                        If k = 50 Then nTr = (nTwb(k) + nTwb(k - 1)) / 2
                    Else
                        'And recalculate the wet bulb temperature
                        k = k + 1
                        If nTr > nTwb(k - 1) Then nTwb(k) = nTwb(k - 1) + 0.25 * (nTr - nTwb(k - 1))
                        If nTr < nTwb(k - 1) Then nTwb(k) = nTwb(k - 1) - 0.25 * (nTwb(k - 1) - nTr)
                    End If
                Loop While l <> 1

                If nTr > mcp.nTr Then
                    lConv = 1
                Else
                    ' nHf now holds the saturated enthalpy at the leaving end.
                    nHf = nenth

                    'Calculate the capacity
                    If (nHg - nHaid) / (nHf - nHaod) = 1 Then
                        ' Equal end differences would make the log-mean 0/0, so the common
                        ' difference is used.
                        nQdot = (nHg - nHaid)
                    Else
                        ' Log-mean enthalpy difference, e.g. differences of 20 and 10 give 10 / ln
                        ' 2 = 14.43.
                        nQdot = (nHg - nHaid - (nHf - nHaod)) / Math.Log((nHg - nHaid) / (nHf - nHaod))
                    End If
                    ' The mean difference is scaled by outside area mnAsubO over mnRaw times mncpa
                    ' to give capacity.
                    nQ = nQdot * mnAsubO / (mnRaw * mncpa)
                End If
            End If

            ' Converged when guess and result differ by at most 1000; at 50 passes the mean of the
            ' last two guesses is used, not the computed value.
            If Math.Abs(nqt(i) - nQ) <= 1000 Or i = 50 Then
                j = 1
                If i = 50 Then nQ = (nqt(i) + nqt(i - 1)) / 2
            Else
                i = i + 1
                'Need to recalculate the capacity
                If lConv = 1 Then
                    nqt(i) = 0.8 * nqt(i - 1)
                Else
                    If nQ > nqt(i - 1) Then
                        ' Next guess moves halfway to the result, e.g. guess 10000 and result
                        ' 14000 give 12000, and result 6000 gives 8000.
                        nqt(i) = nqt(i - 1) + (nQ - nqt(i - 1)) / 2
                    Else
                        nqt(i) = nqt(i - 1) - (nqt(i - 1) - nQ) / 2
                    End If
                End If

            End If
        Loop While j <> 1

        ' mcp.nTr keeps the condensing temperature set at the start, and nQt receives the
        ' converged capacity.
        mcp.nQt = nQ
        mcp.nLatWB = nWodsat
        mcp.nLatDB = nWodsat
    End Sub

    ''**********************************************************************
    ''This function will calculate the pressure drop across the fluid
    ''side of the coil and then return the value to the calling program
    ''***********************************************************************
    Function CC_DSFluidPD() As Single
        Dim lID As Single 'in
        Dim DeP, DeP1, DeP2 As Single 'in water
        Dim lnoTubes As Single 'circuits
        Dim Li As Single 'ft
        Dim lExtD As Single 'in
        Dim nNhp As Integer
        Dim Ci As Single
        Dim lDump As String
        Dim HID As Single
        Dim lHos As Single
        Dim HL As Single
        Dim lHeaderOD As Single

        ' lnoTubes is the circuit count, so flow splits evenly across circuits below.
        lDump = ""
        'Determine the outside diameter of the tube based on the pattern
        lnoTubes = fds.iCircuitQty
        ' Pattern code sets the tube outside diameter in inches and HID, an inch length added for
        ' each return between tube passes; any other code leaves both at zero.
        Select Case fds.sCoilPatCode
            Case "6"  'A tubes
                lExtD = 0.331
                HID = 12
            Case "3"
                lExtD = 0.395
                HID = 12
            Case "P"
                lExtD = 0.52
                HID = 9
            Case "5"
                lExtD = 0.645
                HID = 30
            Case "1"
                lExtD = 1
                HID = 20
            Case "7"  '7 mm tubes
                lExtD = 7 / 25.4
                HID = 12
        End Select

        'Determin the inside diameter
        lID = lExtD - 2 * fds.ntubeWallThk
        'now find out the number of active tubes
        nNhp = fds.iTH * fds.iRD
        'Find the length and number of 180 deg returns
        fds.nHeadL = fds.nFH - 1
        ' nHeadL is written back to fds as finned height minus one, and lHos converts it to feet
        ' using 0.0833 as about 1/12.
        lHos = 0.0833 * fds.nHeadL

        ' Circuit length in feet covers tube passes plus returns, e.g. nFL 48 with 16 tubes on 4
        ' circuits is 4 passes: (48*4 + 12*3) * 0.0833 gives about 19 ft.
        Li = 0.0833 * (fds.nFL * nNhp / lnoTubes + HID * (nNhp / lnoTubes - 1))
        'find out some needed information about connections
        CC_GetConnectionHeader(fds.sConnSZ, lHeaderOD, HL, lDump)
        'First calculate the pressure drop through each circuit
        DeP1 = 0.000042025 / lID ^ 4.772 * (fds.nQt / (1000 * lnoTubes)) ^ 1.772
        'Calculate the pressure drop through the header
        DeP2 = 0.000042025 / HL ^ 4.772 * (fds.nQt / 1000) ^ 1.772

        ' Both friction terms use flow in thousands raised to 1.772, the circuit term with flow
        ' per circuit through the tube bore and the header term with the full flow through HL from
        ' CC_GetConnectionHeader; Ci then scales both by refrigerant, accepting the code with or
        ' without the R- prefix, and an unlisted refrigerant leaves Ci at zero and the result
        ' zero.
        If mcp.sRefrigerant = "12" Or mcp.sRefrigerant = "R-12" Then
            Ci = 0.18
        ElseIf mcp.sRefrigerant = "22" Or mcp.sRefrigerant = "R-22" Then
            Ci = 0.09
        ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then
            Ci = 0.06
        ElseIf mcp.sRefrigerant = "407C" Or mcp.sRefrigerant = "R-407C" Then
            Ci = 0.08
        ElseIf mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then
            Ci = 0.12
        ElseIf mcp.sRefrigerant = "134A" Or mcp.sRefrigerant = "R-134A" Then
            Ci = 0.12
        ElseIf mcp.sRefrigerant = "507A" Or mcp.sRefrigerant = "R-507A" Then
            Ci = 0.08
        End If

        'First calculate the header pressure drop
        DeP = 0.7215 * lHos * DeP2 * Ci
        'Next calculate the pressure drop through the length of each active circuit
        DeP1 = Li * DeP1 * Ci

        ' Rifled tubing multiplies only the circuit drop by 2.25; the header part is unchanged.
        If fds.sRifledTubing = "Y" Then
            CC_DSFluidPD = DeP1 * 2.25 + DeP
        Else
            CC_DSFluidPD = DeP1 + DeP
        End If

    End Function


    '************************************************************************
    'This funtion will take all of the given information about the coil in
    'order to calculate the Fouling factor
    'This procedure should be the same for any refrigerant
    '************************************************************************
    Sub CC_DSRad(ByRef dsSrb As Single, ByRef dsAix As Single, ByRef dsAsubO As Single, _
                ByRef dsRad As Single, ByRef dsRm As Single)
        Dim clExtArea As Single 'in
        Dim clFacAre As Single 'ft2
        Dim clTubeDia, tmpDia As Single 'in
        Dim clFinArea As Single
        Dim clTotTubeArea As Single
        Dim clCo As Single
        Dim NhC As Integer 'active circuits
        Dim clCoA As Single
        Dim clVelFtMin As Single     'ft/min
        Dim j As Integer
        Dim llRou As Single
        Dim lm As Single
        Dim lnRi As Single
        Dim lnR0 As Single
        Dim lnC As Single
        Dim lnC1 As Single
        Dim lPrPartRe As Single
        Dim lPs As Single
        Dim lTubeDia As Single
        Dim lKFins As Single
        Dim lNhT As Single
        Dim lSpcFIns As Single
        Dim llAirSp As Single
        Dim lFR As Single
        Dim lWt As Single
        Dim lMe As Single
        Dim lae2 As Single
        Dim lhd2 As Single
        Dim lID As Single
        Dim lsrb As Single
        Dim lF, lf2, lr1, lm1, lme2 As Single
        Dim Io, Io1, llI0, llI1, lre2, llAe As Single

        ' clExtArea is the tube outside diameter in inches, matching CC_DSFluidPD, and tmpDia is a
        ' per-row length multiplied by rows below.
        Select Case fds.sCoilPatCode
            Case "6"   'A tubes
                clExtArea = 0.331
                tmpDia = 0.625
                lTubeDia = 12 'inch
            Case "3"
                clExtArea = 0.395
                tmpDia = 0.866
                lTubeDia = 12 'inch
            Case "P"
                clExtArea = 0.52
                tmpDia = 1.0825
                lTubeDia = 9 'inch
            Case "5"
                clExtArea = 0.645
                tmpDia = 1.299
                lTubeDia = 30 'inch
            Case "1"
                clExtArea = 1
                tmpDia = 1.5
                lTubeDia = 20 'inch
            Case "7"  '7 mm tubes
                clExtArea = 7 / 25.4 'in
                tmpDia = 0.472
                lTubeDia = 12 'inch
        End Select

        ' lKFins is the fin conductivity used in the fin parameter lm.
        If fds.sFinMaterial = "C" Then
            lKFins = 226
        Else
            lKFins = 128.3
        End If

        ' clTubeDia acts as fin depth in inches, since nFH * clTubeDia / 72 is both faces of one
        ' fin sheet in square feet.
        clTubeDia = fds.iRD * tmpDia
        lID = clExtArea - 2 * fds.ntubeWallThk

        'calculates the numbers or rows of fins on the coil
        lNhT = fds.nFL * fds.iFPI

        'Calculate the number of active circuits for this coil
        NhC = fds.iTH * fds.iRD

        ' Without fins lNhT is zero, so the gap is set to zero rather than divided by it.
        If fds.iFPI > 0 Then
            lSpcFIns = (fds.nFL - lNhT * fds.nFinThk) / lNhT
        Else
            lSpcFIns = 0
        End If
        '*********************************************************************
        '******************* ESTIMATE TOTAL OUTSIDE AREA *********************
        '*********************************************************************
        clCoA = lNhT * (fds.nFH * clTubeDia / 72 - NhC * (clExtArea + 2 * fds.nFinThk) ^ 2 / 91.68 + (clExtArea + 2 * fds.nFinThk) * (NhC - NhC) * lSpcFIns / 45.84)

        'Now estimate the exposed tube area between the fins
        clCo = (NhC * clExtArea * fds.nFL - NhC * lNhT * fds.nFinThk * (clExtArea - 2 * lSpcFIns)) / 45.84
        ' Total outside area is fin area (each fin's two faces minus two collar holes, 91.68 being
        ' twice 144/pi) plus tube surface left exposed between fins.
        dsAsubO = clCoA + clCo

        '*********************************************************************
        '************************ Estimate Heat Transfer Area ****************
        '*********************************************************************
        clTotTubeArea = lID * NhC * fds.nFL / 45.84
        ' dsSrb is the ratio of outside area to inside tube area, pi * ID * length / 144 in square
        ' feet.
        dsSrb = dsAsubO / clTotTubeArea

        ' 0.00545 is pi/4/144, so dsAix is the inside flow area of all circuits in square feet.
        dsAix = 0.00545 * lID ^ 2 * fds.iCircuitQty 'ft^2
        clFinArea = 3.1415926 * clExtArea / fds.nFH / fds.iTH + 2 * fds.iFPI * (clTubeDia / fds.iRD - 3.1415926 * clExtArea ^ 2 / (4 * fds.nFH / fds.iTH))
        clFacAre = fds.nFH * fds.nFL / 144 'ft^2

        'Calculate the face velocity of the coil
        clVelFtMin = mcp.nAcfm / clFacAre
        ' Face velocity is in ft/min; zero fins per inch takes the bare-tube correlations.
        If fds.iFPI = 0 Then
            'Bare tubes
            lWt = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            ' Air density comes from mcp.nLatDB and mcp.nLatWB at the site altitude.
            llRou = LCDENSITY(mcp.nLatDB, lWt, mcp.iAltitude)

            'Row correction factor
            Select Case fds.iRD
                ' Row factor is 1 for eight or more rows and for any count not listed; fewer rows
                ' divide the resistance by a smaller factor, e.g. one row raises it by 1/0.68,
                ' about 1.47 times.
                Case 1
                    lPs = 0.68
                Case 2
                    lPs = 0.75
                Case 3
                    lPs = 0.83
                Case 4
                    lPs = 0.89
                Case 5
                    lPs = 0.92
                Case 6
                    lPs = 0.95
                Case 7
                    lPs = 0.97
                Case Else
                    lPs = 1
            End Select

            'Need to recalculate the velocities for the coil
            Select Case fds.sCoilPatCode
                Case "P"
                    ' Each case raises face velocity by pitch over free gap to get the velocity
                    ' between tubes, forms a Reynolds number with ft/min times 60 as ft/h,
                    ' diameter/12 in feet and 0.046, and takes the resistance as diameter over a
                    ' power-law coefficient; a pattern with no case leaves dsRad as the caller
                    ' passed it.
                    llAirSp = clVelFtMin * 1.25 / (1.25 - clExtArea)
                    lFR = llRou * (llAirSp * 60) * (clExtArea / 12) / 0.046
                    dsRad = (clExtArea / 12) / (0.00713 * lFR ^ 0.564)
                Case "5"
                    llAirSp = clVelFtMin * 1.5 / (1.5 - clExtArea)
                    lFR = llRou * (llAirSp * 60) * (clExtArea / 12) / 0.046
                    dsRad = (clExtArea / 12) / (0.0073005 * lFR ^ 0.561)
                Case "3"
                    llAirSp = clVelFtMin * 1 / (1 - clExtArea)
                    lFR = llRou * (llAirSp * 60) * (clExtArea / 12) / 0.046
                    dsRad = (clExtArea / 12) / (0.007099 * lFR ^ 0.564)
                Case "6"
                    llAirSp = clVelFtMin * 1 / (1 - clExtArea)
                    lFR = llRou * (llAirSp * 60) * (clExtArea / 12) / 0.046
                    dsRad = (clExtArea / 12) / (0.0069595 * lFR ^ 0.57)
                Case "7"
                    llAirSp = clVelFtMin * 0.827 / (0.827 - clExtArea)
                    lFR = llRou * (llAirSp * 60) * (clExtArea / 12) / 0.046
                    dsRad = (clExtArea / 12) / (0.0069517500000000005 * lFR ^ 0.569)
            End Select

            dsRad = dsRad / lPs
            lsrb = (0.8811386 + 0.1475118 * Math.Exp(-clVelFtMin / 551.04242)) * dsRad
            lnRi = clExtArea / 4704 * Math.Log(clExtArea / lID)
            lnR0 = lnRi
        Else
            'Finned coil, heat transfer depends on the pattern and fin type
            Select Case fds.sCoilPatCode
                ' Finned resistances are power-law curves in face velocity per 100 ft/min, chosen
                ' by pattern, rows and the first letter of sFinTreat; an unmatched combination
                ' leaves dsRad as passed in.
                Case "5"
                    If fds.iRD <= 1 Then
                        ' One-row coils switch exponents at 311 ft/min.
                        If clVelFtMin > 311 Then
                            If Left(fds.sFinTreat, 1) = "C" Then
                                dsRad = 0.234 * (clVelFtMin / 100) ^ -0.594
                            ElseIf Left(fds.sFinTreat, 1) = "S" Then
                                dsRad = 0.171 * (clVelFtMin / 100) ^ -0.554
                            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                                dsRad = 0.098 * (clVelFtMin / 100) ^ -0.444
                            End If
                        Else
                            If Left(fds.sFinTreat, 1) = "C" Then
                                dsRad = 0.17 * (clVelFtMin / 100) ^ -0.329
                            ElseIf Left(fds.sFinTreat, 1) = "S" Then
                                dsRad = 0.127 * (clVelFtMin / 100) ^ -0.3068
                            ElseIf Left(fds.sFinTreat, 1) = "R" Then
                                dsRad = 0.0769 * (clVelFtMin / 100) ^ -0.246
                            End If
                        End If
                    Else
                        If Left(fds.sFinTreat, 1) = "C" Then
                            dsRad = 0.215 * (clVelFtMin / 100) ^ -0.625
                        ElseIf Left(fds.sFinTreat, 1) = "S" Then
                            dsRad = 0.145 * (clVelFtMin / 100) ^ -0.554
                        ElseIf Left(fds.sFinTreat, 1) = "R" Then
                            dsRad = 0.083 * (clVelFtMin / 100) ^ -0.444
                        End If
                    End If
                Case "P"
                    If Left(fds.sFinTreat, 1) = "S" Then
                        If fds.iFPI >= 8 And fds.iFPI <= 14 Then
                            ' Between 8 and 14 fins per inch the coefficient is linear in fin
                            ' count, reaching 0.204 at 8 and 0.168 at 14, matching the two flat
                            ' branches beside it.
                            dsRad = (fds.iFPI * -0.006 + 0.252) * (clVelFtMin / 100) ^ -0.707
                        ElseIf fds.iFPI < 8 Then
                            dsRad = 0.204 * (clVelFtMin / 100) ^ -0.707
                        Else
                            dsRad = 0.168 * (clVelFtMin / 100) ^ -0.707
                        End If
                    ElseIf Left(fds.sFinTreat, 1) = "R" Then
                        If fds.iRD <= 1 Then

                            If clVelFtMin > 311 Then
                                dsRad = 0.101 * (100 / clVelFtMin) ^ 0.444
                            Else
                                dsRad = 0.0775 * (100 / clVelFtMin) ^ 0.246
                            End If
                        Else
                            dsRad = 0.088 * (100 / clVelFtMin) ^ 0.444
                        End If
                    End If
                Case "6"
                    If Left(fds.sFinTreat, 1) = "C" Then
                        dsRad = 0.176 * (100 / clVelFtMin) ^ 0.594
                    ElseIf Left(fds.sFinTreat, 1) = "L" Then
                        dsRad = 0.0952 * (100 / clVelFtMin) ^ 0.434
                    End If
                Case "3"
                    If Left(fds.sFinTreat, 1) = "C" Then
                        dsRad = 0.219 * (100 / clVelFtMin) ^ 0.594
                    ElseIf Left(fds.sFinTreat, 1) = "S" Then
                        dsRad = 0.16 * (100 / clVelFtMin) ^ 0.554
                    ElseIf Left(fds.sFinTreat, 1) = "R" Then
                        dsRad = 0.092 * (100 / clVelFtMin) ^ 0.444
                    ElseIf Left(fds.sFinTreat, 1) = "L" Then
                        dsRad = 0.096 * (100 / clVelFtMin) ^ 0.434
                    End If
                Case "7"
                    If Left(fds.sFinTreat, 1) = "C" Then
                        dsRad = 0.176 * (100 / clVelFtMin) ^ 0.594
                    ElseIf Left(fds.sFinTreat, 1) = "L" Then
                        dsRad = 0.0952 * (100 / clVelFtMin) ^ 0.434
                    End If
            End Select

            lsrb = (0.8811386 + 0.1475118 * Math.Exp(-clVelFtMin / 551.04242)) * dsRad

            ' lF is the radius of a circle with the fin area per tube, nFH * clTubeDia / NhC, and
            ' lPrPartRe is the collar radius over the fin thickness.
            lF = (fds.nFH * clTubeDia / (3.141592654 * NhC)) ^ 0.5
            lPrPartRe = (clExtArea + 2 * fds.nFinThk) / 2


            'Then the difference
            lf2 = lF - lPrPartRe
            ' lr1 is the air-side coefficient, the reciprocal of the resistance.
            lr1 = 1 / dsRad
            ' lm is m times fin height; with height and thickness in inches, lf2/12 *
            ' sqrt(24h/(k*t)) reduces to lf2 * sqrt(h/(6*k*t)).
            lm = (lf2 * (lr1 / (6 * lKFins * fds.nFinThk)) ^ 0.5)
            ' Dividing by (outer/inner - 1) leaves m times the inner radius in lm1, and lme2 is m
            ' times the outer radius.
            lm1 = lm / (lF / lPrPartRe - 1)
            lme2 = lm1 * (lF / lPrPartRe)
            lMe = lme2

            lae2 = lMe / 3.75
            'Calculate the bessel functions
            If lMe <= 3.75 Then
                ' Polynomial approximations split at 3.75; with the factor of lMe, Io here
                ' evaluates the first-order modified Bessel function I1 at the outer radius.
                Io = (0.5 + 0.87890594 * lae2 ^ 2 + 0.51498869 * lae2 ^ 4 + 0.15084934 * lae2 ^ 6 + 0.02658733 * lae2 ^ 8 + 0.00301532 * lae2 ^ 10 + 0.00032411 * lae2 ^ 12) / lMe ^ -1
            Else
                Io = (0.39894228 - 0.03988024 * lae2 ^ -1 - 0.00362018 * lae2 ^ -2 + 0.00163801 * lae2 ^ -3 - 0.01031555 * lae2 ^ -4 + 0.02282967 * lae2 ^ -5 - 0.02895312 * lae2 ^ -6 + 0.01787654 * lae2 ^ -7 - 0.00420059 * lae2 ^ -8) / ((lMe ^ 0.5) * Math.Exp(-lMe))
            End If

            If lMe <= 2 Then
                ' llI0 evaluates the second-kind function K1 by approximations split at 2, so lre2
                ' is I1/K1 at the outer radius.
                llI0 = (lMe * Math.Log(lMe / 2) * Io + 1 + 0.15443144 * (lMe / 2) ^ 2 + -0.67278579 * (lMe / 2) ^ 4 + -0.18156897 * (lMe / 2) ^ 6 + -0.01919402 * (lMe / 2) ^ 8 + -0.00110404 * (lMe / 2) ^ 10 + -0.00004686 * (lMe / 2) ^ 12) / lMe
            Else
                llI0 = (1.25331414 + 0.23498619 * (2 / lMe) + -0.0365562 * (2 / lMe) ^ 2 + 0.01504268 * (2 / lMe) ^ 3 + -0.00780353 * (2 / lMe) ^ 4 + 0.00325614 * (2 / lMe) ^ 5 + -0.00068245 * (2 / lMe) ^ 6) / ((lMe ^ 0.5) * (Math.Exp(lMe)))
            End If

            lre2 = Io / llI0

            ' Same evaluations at the inner radius, now also giving I0 in Io1 and K0 in llI1.
            lMe = lm1

            'Convert lMe to a radius
            lae2 = lMe / 3.75
            'Calculate the bessel functions
            If lMe <= 3.75 Then
                Io = (0.5 + 0.87890594 * lae2 ^ 2 + 0.51498869 * lae2 ^ 4 + 0.15084934 * lae2 ^ 6 + 0.02658733 * lae2 ^ 8 + 0.00301532 * lae2 ^ 10 + 0.00032411 * lae2 ^ 12) / lMe ^ -1
                Io1 = 1 + 3.5156229 * lae2 ^ 2 + 3.0899424 * lae2 ^ 4 + 1.2067492 * lae2 ^ 6 + 0.2659732 * lae2 ^ 8 + 0.0360768 * lae2 ^ 10 + 0.0045813 * lae2 ^ 12
            Else
                Io = (0.39894228 - 0.03988024 * lae2 ^ -1 - 0.00362018 * lae2 ^ -2 + 0.00163801 * lae2 ^ -3 - 0.01031555 * lae2 ^ -4 + 0.02282967 * lae2 ^ -5 - 0.02895312 * lae2 ^ -6 + 0.01787654 * lae2 ^ -7 - 0.00420059 * lae2 ^ -8) / ((lMe ^ 0.5) * Math.Exp(-lMe))
                Io1 = (0.39894228 + 0.01328592 * lae2 ^ -1 + 0.00225319 * lae2 ^ -2 - 0.00157565 * lae2 ^ -3 + 0.00916281 * lae2 ^ -4 - 0.02057706 * lae2 ^ -5 + 0.02635537 * lae2 ^ -6 - 0.01647633 * lae2 ^ -7 + 0.00392377 * lae2 ^ -8) / ((lMe ^ 0.5) * Math.Exp(-lMe))
            End If

            If lMe <= 2 Then
                llI1 = -1 * Math.Log(lMe / 2) * Io1 - 0.57721566 + 0.4227842 * (lMe / 2) ^ 2 + 0.230069756 * (lMe / 2) ^ 4 + 0.0348859 * (lMe / 2) ^ 6 + 0.00262698 * (lMe / 2) ^ 8 + 0.0001075 * (lMe / 2) ^ 10 + 0.0000074 * (lMe / 2) ^ 12
                llI0 = (lMe * Math.Log(lMe / 2) * Io + 1 + 0.15443144 * (lMe / 2) ^ 2 + -0.67278579 * (lMe / 2) ^ 4 + -0.18156897 * (lMe / 2) ^ 6 + -0.01919402 * (lMe / 2) ^ 8 + -0.00110404 * (lMe / 2) ^ 10 + -0.00004686 * (lMe / 2) ^ 12) / lMe
            Else
                llI1 = (1.25331414 - 0.07832358 * (2 / lMe) + 0.02189568 * (2 / lMe) ^ 2 + -0.01062446 * (2 / lMe) ^ 3 + 0.00587872 * (2 / lMe) ^ 4 + -0.0025154 * (2 / lMe) ^ 5 + 0.00053208 * (2 / lMe) ^ 6) / ((lMe ^ 0.5) * (Math.Exp(lMe)))
                llI0 = (1.25331414 + 0.23498619 * (2 / lMe) + -0.0365562 * (2 / lMe) ^ 2 + 0.01504268 * (2 / lMe) ^ 3 + -0.00780353 * (2 / lMe) ^ 4 + 0.00325614 * (2 / lMe) ^ 5 + -0.00068245 * (2 / lMe) ^ 6) / ((lMe ^ 0.5) * (Math.Exp(lMe)))
            End If

            'Fin efficiency
            llAe = 2 / (lm1 * (1 - (lme2 / lm1) ^ 2)) * ((Io - lre2 * llI0) / (Io1 + lre2 * llI1))

            ' llAe is the annular fin efficiency from these Bessel values, where the negative
            ' prefactor and reversed numerator cancel; lhd2 weights it by fin area to give the
            ' efficiency of the whole outside surface.
            lhd2 = (llAe * clCoA + clCo) / dsAsubO

            ' Extra resistance from fins that run cooler than the tube is (1 - surface
            ' efficiency)/efficiency times the air-side resistance.
            lnC = (1 - lhd2) / lhd2 * (1 / lr1)
            'Need to determine the mean heat transfer coeffecient
            lnC1 = (dsSrb * lID / 4704) * Math.Log(clExtArea / lID)
            ' dsRm adds tube wall conduction, ln(OD/ID) scaled by the area ratio, to the fin term;
            ' the bare-tube branch leaves dsRm as the caller passed it.
            dsRm = lnC + lnC1
            If j = 1 Then
                lnRi = dsRm
            ElseIf j = 0 Then
                lnR0 = dsRm
            End If
        End If

    End Sub

End Module
