' Evaluates refrigerant properties from fitted correlations: specific volume, superheated vapour
' enthalpy and entropy, and subcooled liquid enthalpy, for R-22, R-410A, R-404A and R-407C. It
' also inverts enthalpy to find temperatures. The refrigerant is picked by string match, and the
' accepted spellings differ from routine to routine. CC_R22VaporEnthalpy is the hub. For R-22 it
' calls CC_R22SpecificVolume, and the discharge-temperature and vapour-temperature routines
' repeatedly call it inside Newton loops built on one-degree enthalpy differences. R-22 liquid
' enthalpy is also derived from it. Data passes only through parameters and return values.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Module mdlCoil
    ''' <summary>
    ''' Solves a pressure-explicit equation of state for vapour specific volume at absolute
    ''' temperature nT and pressure nP by Newton iteration. Only "22", "R-22" and "410A" (any case)
    ''' select coefficient sets.
    ''' </summary>
    Public Function CC_R22SpecificVolume(ByVal sRefrigerant As String, ByVal nT As Single, ByVal nP As Single) As Single
        Dim Rcr, Tcr, Cf, IT, Isat As Single
        Dim ITsat, Ftr, Gx, Ar, Fx, Dr, FovG, FovD, C4, Er, Fovm, C5, A6, B6, C6 As Single
        Dim nExp, nPres, nRT, nK2, nK3, nK4, nK5, nK6, nD2, nD3, nD4, nD5 As Single
        Dim nArg, nExpV, nF, nDF, nNew, nOld, nErr As Single
        Dim iCount, iDone As Integer

        If sRefrigerant = "22" Or sRefrigerant = "R-22" Then
            Rcr = 4.2
            Tcr = 664.5
            Cf = 0.124098

            IT = 548.2
            Isat = 0.002
            ITsat = -4.353547
            Ftr = 0.002407252

            Gx = -44.066868
            Ar = -0.017464
            Fx = 0.0000762789
            Dr = 1.483763
            FovG = 0.002310142
            FovD = -0.000003605723
            C4 = 0

            Er = -0.00003724044
            Fovm = 0.00000005355465
            C5 = -0.0001845051
            A6 = 1.363387E+8
            B6 = -167261.2
            C6 = 0

        ElseIf UCase(sRefrigerant) = "410A" Then
            Rcr = 5.75
            Tcr = 621.5
            Cf = 0.147852

            IT = 548.2
            Isat = 0.006976251
            ITsat = -6.407692
            Ftr = 0.003403745

            Gx = -234.2218
            Ar = 0.1419729
            Fx = -0.000004844597
            Dr = 9.135529
            FovG = -0.004134026
            FovD = 0
            C4 = 0

            Er = -0.0000954651
            Fovm = 0.0000001173112
            C5 = 0.02453712
            A6 = 0
            B6 = 0
            C6 = 0

        End If
        ' Each nK coefficient has the form a + b·T + c·exp(-Rcr·T/Tcr) and is fixed for the whole
        ' iteration. The nD values are the power-law multipliers needed by the derivative nDF.
        nExp = Exp(-Rcr * nT / Tcr)
        nPres = nP
        nRT = Cf * nT
        nK2 = ITsat + Ftr * nT + Gx * nExp
        nK3 = Ar + Fx * nT + Dr * nExp
        nK4 = FovG + FovD * nT + C4 * nExp
        nK5 = Er + Fovm * nT + C5 * nExp
        nK6 = A6 + B6 * nT + C6 * nExp

        nD2 = 2 * nK2
        nD3 = 3 * nK3
        nD4 = 4 * nK4
        nD5 = 5 * nK5

        ' The first guess is the ideal-gas volume. For example, 0.124098 × 560 / 100 gives about
        ' 0.695.
        nNew = Cf * nT / nP
        iCount = 0
        iDone = 0
        Do
            nOld = nNew
            nArg = -IT * (nOld + Isat)
            ' Exponents below -80 are treated as zero, which avoids underflow in the exponential
            ' term.
            If nArg < -80 Then
                nExpV = 0
            Else
                nExpV = Exp(-IT * (nOld + Isat))
            End If
            ' nF is the residual between the target pressure and the state equation at nOld, and
            ' nDF is its derivative with respect to nOld. The step nOld - nF/nDF is therefore a
            ' standard Newton update.
            nF = nPres - nRT / nOld - nK2 / nOld ^ 2 - nK3 / nOld ^ 3 - nK4 / nOld ^ 4 - nK5 / nOld ^ 5 - nK6 * nExpV
            nDF = nRT / nOld ^ 2 + nD2 / nOld ^ 3 + nD3 / nOld ^ 4 + nD4 / nOld ^ 5 + nD5 / nOld ^ 6 + nK6 * IT * nExpV
            nNew = nOld - nF / nDF
            nErr = Abs((nNew - nOld) / nOld)
            ' The loop stops on a relative change of at most 1e-6, or after 31 passes. On the cap,
            ' the last estimate is returned without any signal that it did not converge.
            If nErr <= 0.000001 Or iCount = 30 Then
                iDone = 1
            Else
                iCount = iCount + 1
            End If
            If iDone = 1 Then Exit Do
        Loop
        ' The iterated variable is offset by Isat, so that offset is added back to give the
        ' specific volume.
        CC_R22SpecificVolume = nNew + Isat
    End Function
    ''' <summary>
    ''' Finds the discharge temperature nTdis at condensing conditions whose vapour enthalpy equals
    ''' suction enthalpy plus nDH. It also returns nCPR, the mean specific heat over that superheat.
    ''' </summary>
    Public Sub CC_GetDischargeTemp(ByVal sRefrigerant As String, ByVal nTevp As Single, ByVal nTsuc As Single, ByVal nTcon As Single, ByVal nDH As Single, ByRef nTdis As Single, ByRef nCPR As Single)
        Dim i As Single
        Dim x, y, z, t, result, dT_CPR As Single
        Dim nEntropy As Single

        ' The suction-state enthalpy is taken at (nTevp, nTsuc), and the rise nDH is then added to
        ' get the target enthalpy i.
        CC_R22VaporEnthalpy(sRefrigerant, nTevp, nTsuc, i, nEntropy, 0)
        i = i + nDH
        CC_R22VaporEnthalpy(sRefrigerant, nTcon, nTcon, x, nEntropy, 0)

        ' A forward one-degree difference at saturation gives the slope for the first Newton
        ' guess. For example, with x = 110, y = 110.2 and i = 116, the guess is nTcon + 30.
        CC_R22VaporEnthalpy(sRefrigerant, nTcon, nTcon + 1, y, nEntropy, 0)
        dT_CPR = y - x

        result = nTcon + (i - x) / dT_CPR
        Dim k, m As Integer
        k = 0 : m = 0

        Do
            CC_R22VaporEnthalpy(sRefrigerant, nTcon, result, z, nEntropy, 0)

            ' Convergence means being within 0.01 enthalpy units. After 10 corrections the current
            ' estimate is accepted regardless.
            If (Abs(z - i) < 0.01) Or m = 10 Then
                k = 1
                nTdis = result
            Else
                ' Later slopes use a backward one-degree difference at the current estimate.
                CC_R22VaporEnthalpy(sRefrigerant, nTcon, result - 1, t, nEntropy, 0)
                dT_CPR = z - t
                nTdis = result + (i - z) / dT_CPR
                m = m + 1
            End If

            result = nTdis

            If k = 1 Then Exit Do
        Loop

        ' The mean specific heat is enthalpy rise over temperature rise. For example, (116 - 110)
        ' / 30 gives 0.2.
        nCPR = (i - x) / (nTdis - nTcon)
    End Sub
    ''' <summary>
    ''' Inverts vapour enthalpy: returns the temperature at the saturation condition of nPressure
    ''' whose vapour enthalpy equals nEnthalpy. It uses the same Newton scheme as
    ''' CC_GetDischargeTemp.
    ''' </summary>
    Public Function CC_GetR22VaporTemp2(ByVal sRefrigerant As String, ByVal nPressure As Single, ByVal nEnthalpy As Single) As Single
        Dim x, y, z, result, dT_CPR As Single
        Dim px As Single
        Dim nEntropy As Single
        ' px is the saturation temperature. Every later enthalpy call passes px as the saturation
        ' argument, so the pressure stays fixed while only the actual temperature varies.
        px = CC_R22SatTemp(sRefrigerant, nPressure)

        CC_R22VaporEnthalpy(sRefrigerant, px, px, z, nEntropy, 0)

        CC_R22VaporEnthalpy(sRefrigerant, px, px + 1, x, nEntropy, 0)
        dT_CPR = x - z

        result = px + (nEnthalpy - z) / dT_CPR
        Dim k, m As Integer
        k = 0 : m = 0

        Do
            CC_R22VaporEnthalpy(sRefrigerant, px, result, x, nEntropy, 0)

            If (Abs(x - nEnthalpy) < 0.01) Or m = 10 Then
                k = 1
            Else
                CC_R22VaporEnthalpy(sRefrigerant, px, result - 1, y, nEntropy, 0)
                dT_CPR = x - y
                result = result + (nEnthalpy - x) / dT_CPR
                m = m + 1
            End If

            ' The result is assigned on every pass, so the function returns the latest estimate
            ' even when the 10-correction cap ends the loop.
            CC_GetR22VaporTemp2 = result

            If k = 1 Then Exit Do
        Loop
    End Function
    ''' <summary>
    ''' Returns liquid enthalpy at nTact for saturation temperature nTsat, and sets Lcp to the
    ''' liquid specific heat used for subcooling. For an unmatched name no branch runs, so the
    ''' result is 0 and Lcp keeps its incoming value.
    ''' </summary>
    Public Function CC_R22LiquidEnthalpy(ByVal sRefrigerant As String, ByVal nTsat As Single, ByVal nTact As Single, ByRef Lcp As Single) As Single
        Dim Result As Single
        Dim a, b, c, d, p, pr, t, L, h, G, m, r, s, u, delta As Single
        Dim e, f As Single
        Dim nJ, At, xxx As Single

        If sRefrigerant = "R404A" Or sRefrigerant = "404A" Then
            a = 12.94134
            b = 0.3158806
            c = 1.56167 * 0.0001
            d = 7.49252 * 0.000001
            e = -8.1157 * 0.00000001
            f = 3.60504 * 0.0000000001
            Lcp = 0.367

            ' Saturated liquid enthalpy here is a fifth-order polynomial in saturation
            ' temperature. Subcooling then lowers it by Lcp per degree; for example, nTsat 100 and
            ' nTact 90 subtract 3.67.
            Result = (a + b * nTsat + c * nTsat ^ 2 + d * nTsat ^ 3 + e * nTsat ^ 4 + f * nTsat ^ 5)
            CC_R22LiquidEnthalpy = Result - Lcp * (nTsat - nTact)

        ElseIf sRefrigerant = "22" Then
            p = CC_R22SatPressure((sRefrigerant), nTsat)
            t = 459.69
            L = 664.5
            a = 32.76
            b = 54.63441
            c = 36.74892
            d = -22.292566
            e = 20.47329

            r = Log(10)
            G = 0.4342945
            nJ = 0.185053
            h = -3845.193
            m = -7.861031
            f = 0.0021909392
            s = 0.4457467
            u = 686.1

            Lcp = 0.3

            ' pr is the absolute saturation temperature. At first holds the saturated vapour
            ' volume at the saturation pressure, and xxx keeps that value after At is reused.
            pr = nTsat + t
            At = CC_R22SpecificVolume(sRefrigerant, pr, p)
            delta = 1 - pr / L

            xxx = At
            ' At now becomes the saturated liquid volume, taken as the reciprocal of a density
            ' series in powers of delta^(1/3), where delta is 1 - pr/L.
            At = 1 / (a + b * delta ^ (1 / 3) + c * delta ^ (2 / 3) + _
            d * delta + e * delta ^ (4 / 3))
            ' This follows the Clapeyron relation. The bracket equals T·d(log10 P)/dT for a
            ' vapour-pressure curve h/T + m·log10 T + f·T + s·((u-T)/T)·log10(u-T), and
            ' multiplying by p·Log(10) turns it into T·dP/dT. The product with the volume
            ' difference and nJ is the latent heat.
            Result = (xxx - At) * p * r * (-h / pr + m / r + f * pr - _
            s * (G + u * CC_nLog10(u - pr) / pr)) * nJ
            Dim vaporEnthalpy2 As Single
            CC_R22VaporEnthalpy(sRefrigerant, nTsat, nTsat, vaporEnthalpy2, 0, 0)

            CC_R22LiquidEnthalpy = vaporEnthalpy2 - Result

            ' Saturated liquid enthalpy is vapour enthalpy minus latent heat, and the subcooling
            ' correction is then applied.
            CC_R22LiquidEnthalpy = CC_R22LiquidEnthalpy - Lcp * (nTsat - nTact)

        ElseIf UCase(sRefrigerant) = "410A" Or UCase(sRefrigerant) = "R-410A" Then
            Dim pressure, Tsat, vaporEnthalpy, liquidEnthalpy As Single
            Dim xx As Single

            ' For R-410A the saturated base value is a fifth-order polynomial in ln(pressure).
            pressure = CC_R22SatPressure(sRefrigerant, nTsat)
            xx = Log(pressure)

            Tsat = (-30.7136632 + 8.64468544 * xx - 1.87647849 * xx ^ 2 + 1.24714452 * xx ^ 3 - 0.244081514 * xx ^ 4 + 0.0194546112 * xx ^ 5)
            vaporEnthalpy = Tsat

            ' For R-410A, Lcp is not constant: it is a sixth-order polynomial in saturation
            ' pressure.
            Lcp = (0.313988989 + 0.000523207259 * pressure _
                    - 0.00000108734174 * pressure ^ 2 _
                    - 0.00000000357102178 * pressure ^ 3 _
                    + 0.0000000000437856859 * pressure ^ 4 _
                    - 0.000000000000111014902 * pressure ^ 5 _
                    + 0.000000000000000094639062 * pressure ^ 6)

            liquidEnthalpy = vaporEnthalpy - (nTsat - nTact) * Lcp
            CC_R22LiquidEnthalpy = liquidEnthalpy

        ElseIf UCase(sRefrigerant) = "407C" Or UCase(sRefrigerant) = "R-407C" Then

            Dim x3 As Single

            a = 2.5239034
            b = 0.027205575
            c = -0.00147502
            d = 0.000000114235
            ' R-407C uses the exponential of a fitted expression in nTsat, with a constant Lcp.
            x3 = Exp(a + b * nTsat + c * nTsat ^ 1.5 + d * nTsat ^ 3)

            Lcp = 0.367
            CC_R22LiquidEnthalpy = x3 - (nTsat - nTact) * Lcp
        End If
    End Function

    ''' <summary>
    ''' Computes vapour enthalpy nHG and entropy at saturation temperature nTsat and actual
    ''' temperature nTact. With iAction 0, the entropy is returned in nSG. With iAction 2, nSG is an
    ''' input: the routine searches for the temperature with that entropy and returns the matching
    ''' enthalpy, but nTact is ByVal, so the temperature found is not passed back.
    ''' </summary>
    Public Sub CC_R22VaporEnthalpy(ByVal sRefrigerant As String, ByVal nTsat As Single, ByVal nTact As Single, ByRef nHG As Single, ByRef nSG As Single, ByVal iAction As Integer)
        Dim x As Single
        Dim nR, P, RR, Zero, nJ, nK, nTc, Ir, nB As Single
        Dim A2, A3, A4, A5, A6, B2, B3, B4, B5, B6, C2, C3, C4, C5 As Single
        Dim cvA, cvB, cvC, cvD, Ptr As Single
        Dim H0, H1, H2, H3, H4, H5, H6, H7, H8, H9, H10 As Single
        Dim S0, S1, S2, S3, S4, S5, S6, S7, S8, S9 As Single
        Dim nPsat, nS As Single
        Dim nTabs, nV, nVb, nKT, nExpT, nArg, nExpV As Single
        Dim hIdeal, hPv, hA, hC, sIdeal, sLog, sB, sC As Single
        Dim Kk As Integer
        Dim bDone As Boolean = False

        ' The search starts 40 degrees above saturation with a 40-degree step.
        If iAction = 2 Then
            x = 40
            nTact = nTsat + 40
        End If

        If sRefrigerant = "22" Or sRefrigerant = "R-22" Then
            nR = 0.124098
            P = 62.4009
            RR = -0.0453335
            Zero = 459.69
            nJ = 0.185053

            nK = 4.2
            nTc = 664.5
            Ir = 548.2
            A2 = -4.353547
            A3 = -0.017464
            A4 = 0.002310142
            A5 = -0.00003724044
            A6 = 1.363387E+8
            nB = 0.002
            B2 = 0.0024
            B3 = 0.0000762789
            B4 = -0.000003605723
            B5 = 0.00000005355465
            B6 = -167261.2
            C2 = -44.066868
            C3 = 1.483763
            C4 = 0
            C5 = -0.0001845051

            cvA = 0.02812836
            cvB = 0.0002255408
            cvC = -0.00000006509607
            cvD = 0

            Ptr = 257.341
            ' For R-22, the pressure is fixed at saturation for nTsat, so only temperature changes
            ' between passes.
            nPsat = CC_R22SatPressure(sRefrigerant, nTsat)
        ElseIf UCase(sRefrigerant) = "410A" Or UCase(sRefrigerant) = "R-410A" Then

            S0 = 0.28559485
            S1 = 0.000394708

            S2 = -0.00049938
            S3 = -0.00000070475

            S4 = 0.000000385107
            S5 = 0.00000175739
            S6 = 0.00000000279567
            S7 = -0.000000000555
            S8 = 0.00000000160944

            S9 = -0.0000000062968

            H0 = 125.15855
            H1 = 0.17596947
            H2 = -0.09566093
            H3 = -0.000091872
            H4 = -0.00013609
            H5 = 0.000886053
            H6 = 0.00000117723
            H7 = -0.00000006346
            H8 = 0.000000956274
            H9 = -0.0000032217
            nPsat = CC_R22SatPressure(sRefrigerant, nTsat)

        ElseIf sRefrigerant = "404A" Or sRefrigerant = "R404A" Then
            H0 = 91.415924
            H1 = -0.05374117
            H2 = 0.20025472
            H3 = -0.00071773
            H4 = 0.0000688299
            H5 = 0.000384421
            H6 = -0.0000041685
            H7 = 0.0000000678952
            H8 = -0.0000011271
            H9 = 0.00000410737

            S0 = 0.20018698
            S1 = -0.00049731

            S2 = 0.000434453
            S3 = -0.00000010413

            S4 = -0.00000027909
            S5 = 0.000000713021
            S6 = -0.0000000076928
            S7 = 0.000000000281548
            S8 = -0.0000000020912

            S9 = 0.00000000663518
        ElseIf sRefrigerant = "407C" Or sRefrigerant = "R-407C" Then
            H0 = 110.5072
            H1 = -0.00409604
            H2 = -0.48948947
            H3 = 0.000650391
            H4 = 0.25685024
            H5 = -0.0000059172
            H6 = -0.00098486
            H7 = -0.00000042506
            H8 = 0.000172912
            H9 = 0.00000456788
            H10 = -0.00011268

            S0 = 0.2443075
            S1 = -0.00048438

            S2 = -0.000000049224
            S3 = -0.000000019072

            S4 = 0.000519129
            S5 = 0.000305265
            S6 = -0.0000015582
            S7 = -0.000000075207
            S8 = 0.000471658
        End If

        Do
            Kk = Kk + 1
            If sRefrigerant = "22" Or sRefrigerant = "R-22" Then
                ' For R-22, the temperature is made absolute (nTact + 459.69) and the specific
                ' volume is solved at that temperature and the saturation pressure. nVb is the
                ' volume less the offset nB used in the departure terms.
                nTabs = nTact + Zero
                nV = CC_R22SpecificVolume(sRefrigerant, nTabs, nPsat)
                nVb = nV - nB

                nKT = nK * nTabs / nTc
                nExpT = Exp(-nKT)
                nArg = -Ir * nV
                If nArg < -80 Then
                    nExpV = 0
                Else
                    nExpV = Exp(-Ir * nV)
                End If
                ' hIdeal and sIdeal are the integrals of a cubic cv fit plus a Ptr/T^2 term, taken
                ' as cv dT and cv/T dT respectively.
                hIdeal = cvA * nTabs + cvB * (nTabs ^ 2 / 2) + cvC * (nTabs ^ 3 / 3) + cvD * (nTabs ^ 4 / 4) - Ptr / nTabs
                hPv = nJ * nPsat * nV
                hA = A2 / nVb + A3 / (2 * nVb ^ 2) + A4 / (3 * nVb ^ 3) + A5 / (4 * nVb ^ 4) + A6 / Ir * nExpV
                hC = C2 / nVb + C3 / (2 * nVb ^ 2) + C4 / (3 * nVb ^ 3) + C5 / (4 * nVb ^ 4)

                sIdeal = cvA * Log(nTabs) + cvB * nTabs + cvC * (nTabs ^ 2 / 2) + cvD * (nTabs ^ 3 / 3) - Ptr / (2 * nTabs ^ 2)
                sLog = nJ * nR * Log(nVb)
                sB = B2 / nVb + B3 / (2 * nVb ^ 2) + B4 / (3 * nVb ^ 3) + B5 / (4 * nVb ^ 4) + B6 / Ir * nExpV
                sC = hC

                ' Enthalpy is the ideal part, plus the P·v work term scaled by nJ, plus the
                ' volume-dependent departure terms and a constant datum P. Entropy is built the
                ' same way with datum RR.
                nHG = hIdeal + hPv + nJ * hA + nJ * nExpT * (1.0 + nKT) * hC + P
                nS = sIdeal + sLog - nJ * sB + nJ * nExpT * nK / nTc * sC + RR

            ElseIf UCase(sRefrigerant) = "410A" Or UCase(sRefrigerant) = "R-410A" Then
                nHG = H0 + H1 * nTact + H2 * nPsat + H3 * nTact ^ 2 + H4 * nPsat ^ 2 + H5 * nTact * nPsat + H6 * nTact ^ 3 + H7 * nPsat ^ 3 + H8 * nTact * nPsat ^ 2 + H9 * nTact ^ 2 * nPsat
                nS = S0 + S1 * nTact + S2 * nPsat + S3 * nTact ^ 2 + S4 * nPsat ^ 2 + S5 * nTact * nPsat + S6 * nTact ^ 3 + S7 * nPsat ^ 3 + S8 * nTact * nPsat ^ 2 + S9 * nTact ^ 2 * nPsat

            ElseIf sRefrigerant = "404A" Or sRefrigerant = "R404A" Then
                ' For R-404A, P and RR are reused as saturation and actual temperature in a
                ' two-variable cubic fit.
                P = nTsat
                RR = nTact

                nHG = H0 + H1 * P + H2 * RR + H3 * P ^ 2 + H4 * RR ^ 2 + H5 * P * RR + _
                    H6 * P ^ 3 + H7 * RR ^ 3 + H8 * P * RR ^ 2 + H9 * P ^ 2 * RR

                nS = S0 + S1 * P + S2 * RR + S3 * P ^ 2 + S4 * RR ^ 2 + S5 * P * RR + _
                    S6 * P ^ 3 + S7 * RR ^ 3 + S8 * P * RR ^ 2 + S9 * P ^ 2 * RR

            ElseIf sRefrigerant = "407C" Or sRefrigerant = "R-407C" Then
                P = nTsat
                RR = nTact

                ' R-407C uses rational functions of the two temperatures in place of polynomials.
                nHG = (H0 + H2 * P + H4 * RR + H6 * P ^ 2 + H8 * RR ^ 2 + H10 * P * RR) / _
                    (1 + H1 * P + H3 * RR + H5 * P ^ 2 + H7 * RR ^ 2 + H9 * P * RR)

                nS = (S0 + S1 * P + S2 * P ^ 2 + S3 * P ^ 3 + S4 * RR) / _
                    (1 + S5 * P + S6 * P ^ 2 + S7 * P ^ 3 + S8 * RR)

            End If

            If iAction = 2 Then
                ' The stop test is entropy within 1% relative, or 50 passes. Otherwise the
                ' temperature moves toward the target and the step halves. For example, from 140
                ' the next test is 180 or 100, then plus or minus 20 from there.
                If Abs(nSG - nS) / nSG < 0.01 Or Kk = 50 Then
                    bDone = True
                Else
                    If nS < nSG Then
                        nTact = nTact + x
                    Else
                        nTact = nTact - x
                    End If
                End If
                x = x / 2
            ElseIf iAction = 0 Then
                ' With iAction 0 there is a single evaluation, and the computed entropy is written
                ' back through nSG.
                nSG = nS
                bDone = True
            End If
            If bDone = True Then Exit Do
        Loop

    End Sub
End Module
