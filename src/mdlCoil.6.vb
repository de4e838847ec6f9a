' Works out fluid properties and inside heat-transfer coefficients for coil sizing, keeping its
' results in the shared mcp fields and in mndg. The propylene glycol routine reads mcp.nPercentGly
' and writes mcp.ndensity, nViscosity, nThermalCond and nSpecificHeat. CC_nHSubI calls the
' matching property routine at mnTwm and then reads those fields back, so the property call must
' finish before the Reynolds-type and Prandtl-type groups are formed. BarometricP feeds the steam
' saturation routine, and CC_nFluidWeight turns a density into a fluid weight while setting
' mcp.iTubeQty as a side effect.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Partial Module mdlCoil
	
    ''' <summary>
    ''' Works out each property for the two 10-percent table rows that bracket mcp.nPercentGly, then
    ''' interpolates linearly between them. Rows 10 to 70 use fitted coefficients, and the 0 row
    ''' uses separate water formulas. A percent that is an exact multiple of 10 uses its own row
    ''' only.
    ''' </summary>
    Public Sub CC_DoPropyleneGlycolProp(ByVal FluidTemp As Single)

        Dim A1, B, c, nLowTemp, nHighTemp, nPercent, nDensity, nDensityL, nDensityH As Single
        Dim A3, B3, c3, nVis, nVisH, nVisL, nCon, nConL, nConH As Single
        Dim iCount As Integer
        Dim nSpeHeat, nnSpeHeatH, nnSpeHeatL As Single
        '==========================================
        If Int(mcp.nPercentGly / 10) = mcp.nPercentGly / 10 Then
            nLowTemp = mcp.nPercentGly
            nHighTemp = 0
        Else
            If Int(mcp.nPercentGly / 10) < mcp.nPercentGly / 10 Then
                nLowTemp = Int(mcp.nPercentGly / 10) * 10
                nHighTemp = nLowTemp + 10
            Else
                nLowTemp = (Int(mcp.nPercentGly / 10) - 1) * 10
                nHighTemp = nLowTemp + 10
            End If
        End If

        ' Pass 0 evaluates the low row and pass 1 the high row. A1, B and c are shared scratch
        ' values that each pass resets by matching nPercent against the table.
        For iCount = 0 To 1
            If iCount = 0 Then nPercent = nLowTemp
            If iCount = 1 Then nPercent = nHighTemp

            If nPercent = 70 Then A1 = 67.048935 : B = -0.015414849 : c = -0.0000480516299999999
            If nPercent = 60 Then A1 = 66.67848 : B = -0.013796403 : c = -0.0000488452799999999
            If nPercent = 50 Then A1 = 66.233444 : B = -0.0121300160000001 : c = -0.0000494716000000001
            If nPercent = 40 Then A1 = 65.709656 : B = -0.0105277110000001 : c = -0.0000493681329999998
            If nPercent = 30 Then A1 = 65.09475 : B = -0.0087437130000001 : c = -0.0000494147169999997
            If nPercent = 20 Then A1 = 64.38688 : B = -0.00693629080000002 : c = -0.0000487899049999998
            If nPercent = 10 Then A1 = 63.57812 : B = -0.00515553360000002 : c = -0.0000473658949999997

            ' The 0 percent row takes the reciprocal of an expression containing
            ' Math.Log(FluidTemp), so FluidTemp must be positive whenever the 0 row is used.
            If nPercent > 0 Then nDensity = A1 + B * FluidTemp + c * FluidTemp ^ 2 Else nDensity = 1 / (0.015995382 + 0.0000000065 * FluidTemp ^ 2 * Math.Log(FluidTemp))
            If iCount = 0 Then nDensityL = nDensity
            If iCount = 1 Then nDensityH = nDensity
            ' Stops after the low row when the percent is exact, so nDensityH is never read in
            ' that case.
            If nHighTemp = 0 Then Exit For
        Next iCount
        If nHighTemp = 0 Then
            mcp.ndensity = nDensityL
        Else
            ' Linear interpolation across the 10-point gap. At 35 percent this gives nDensityL +
            ' (nDensityH - nDensityL)/10 * 5, which is the midpoint of the two rows.
            mcp.ndensity = nDensityL + ((nDensityH - nDensityL) / 10) * (mcp.nPercentGly - nLowTemp)
        End If
        '============================================

        For iCount = 0 To 1
            If iCount = 0 Then nPercent = nLowTemp
            If iCount = 1 Then nPercent = nHighTemp

            If nPercent = 70 Then A1 = 5.2234564 : B = -0.0507536
            If nPercent = 60 Then A1 = 4.810391 : B = -0.04614103
            If nPercent = 50 Then A1 = 4.2132983 : B = -0.03998026
            If nPercent = 40 Then A1 = 0.02461145 : B = 0.00033474236
            If nPercent = 30 Then A1 = 0.05881232 : B = 0.0004750838
            If nPercent = 20 Then A1 = 0.12593392 : B = 0.0006724881
            If nPercent = 10 Then A1 = 0.21958522 : B = 0.0008562132

            ' Viscosity has three forms. The 0 row uses a log expression. Rows 10 to 40 take a
            ' reciprocal of A1 + B*T^1.5. Rows 50 to 70 use exp(A1 + B*T), which is why their
            ' coefficients are on a different scale.
            If nPercent = 0 Then
                nVis = 1 / (0.21155599 + 0.0027100823 * FluidTemp * Math.Log(FluidTemp))
            ElseIf nPercent > 0 And nPercent <= 40 Then
                nVis = 1 / (A1 + B * FluidTemp ^ 1.5)
            Else
                nVis = Math.Exp(A1 + B * FluidTemp)
            End If
            If iCount = 0 Then nVisL = nVis
            If iCount = 1 Then nVisH = nVis
            If nHighTemp = 0 Then Exit For
        Next iCount
        If nHighTemp = 0 Then
            mcp.nViscosity = nVisL
        Else
            mcp.nViscosity = nVisL + ((nVisH - nVisL) / 10) * (mcp.nPercentGly - nLowTemp)
        End If

        ' The fixed factor is applied once, after interpolation. Because the interpolation is
        ' linear, this equals scaling both bracketing values.
        mcp.nViscosity = (2.4161073825503356 * mcp.nViscosity)
        '==========================================
        For iCount = 0 To 1
            If iCount = 0 Then nPercent = nLowTemp
            If iCount = 1 Then nPercent = nHighTemp

            If nPercent = 70 Then A1 = 0.16221572 : B = 0.000111704720000001 : c = -0.000000369369839999999
            If nPercent = 60 Then A1 = 0.17759147 : B = 0.000187692320000002 : c = -0.000000517947599999999
            If nPercent = 50 Then A1 = 0.19379775 : B = 0.000273431650000001 : c = -0.000000690391970000005
            If nPercent = 40 Then A1 = 0.21139927 : B = 0.000363676430000001 : c = -0.000000871184400000001
            If nPercent = 30 Then A1 = 0.23033477 : B = 0.000462346700000001 : c = -0.000001069676700000001
            If nPercent = 20 Then A1 = 0.25141478 : B = 0.000566933130000001 : c = -0.00000127591969999999
            If nPercent = 10 Then A1 = 0.27383965 : B = 0.000686166000000001 : c = -0.0000015104459999999
            If nPercent > 0 Then
                nCon = A1 + B * FluidTemp + c * FluidTemp ^ 2
            Else
                ' The 0 row takes the reciprocal of a fifth-order polynomial in FluidTemp, using
                ' local coefficients d, e and F that are declared only inside this branch.
                A3 = 3.45881320000002 : B3 = -0.0143349110000001 : c3 = 0.000130482449999999 : Dim d As Single = -0.000000790106699999992 : Dim e As Single = 0.00000000254446259999998 : Dim F As Single = -0.00000000000313388719999997
                nCon = 1 / (A3 + B3 * FluidTemp + c3 * FluidTemp ^ 2 + d * FluidTemp ^ 3 + e * FluidTemp ^ 4 + F * FluidTemp ^ 5)
            End If
            If iCount = 0 Then nConL = nCon
            If iCount = 1 Then nConH = nCon
            If nHighTemp = 0 Then Exit For
        Next iCount
        If nHighTemp = 0 Then
            mcp.nThermalCond = nConL
        Else
            mcp.nThermalCond = nConL + ((nConH - nConL) / 10) * (mcp.nPercentGly - nLowTemp)
        End If
        '==========================================
        For iCount = 0 To 1
            If iCount = 0 Then nPercent = nLowTemp
            If iCount = 1 Then nPercent = nHighTemp

            If nPercent = 70 Then A1 = 0.700004940000001 : B = 0.000661083729999999
            If nPercent = 60 Then A1 = 0.758103430000003 : B = 0.000586206900000002
            If nPercent = 50 Then A1 = 0.809304300000003 : B = 0.000512260540000003
            If nPercent = 40 Then A1 = 0.85487180000001 : B = 0.00043887180000001
            If nPercent = 30 Then A1 = 0.89475 : B = 0.000365307700000001
            If nPercent = 20 Then A1 = 0.929719150000002 : B = 0.00029004348
            If nPercent = 10 Then A1 = 0.95934980000001 : B = 0.00021333992
            ' The 0 row fixes specific heat at 1, and the glycol rows rise linearly with
            ' FluidTemp.
            If nPercent > 0 Then nSpeHeat = (A1 + B * FluidTemp) Else nSpeHeat = 1
            If iCount = 0 Then nnSpeHeatL = nSpeHeat
            If iCount = 1 Then nnSpeHeatH = nSpeHeat
            If nHighTemp = 0 Then Exit For
        Next iCount
        If nHighTemp = 0 Then
            mcp.nSpecificHeat = nnSpeHeatL
        Else
            mcp.nSpecificHeat = nnSpeHeatL + ((nnSpeHeatH - nnSpeHeatL) / 10) * (mcp.nPercentGly - nLowTemp)
        End If
        ' mndg is derived from the final interpolated density, so it must be set after the density
        ' step above.
        mndg = mcp.ndensity / 62.4245
    End Sub
    Public Function BarometricP(ByVal altitude As Single) As Single

        ' At altitude 0 the base is 1, so the result is 14.696. At 5000 the base is about 0.96562,
        ' and raising it to 5.2559 gives about 0.8320, so the result is about 12.23.
        BarometricP = 14.696 * ((1 - (0.0000068753 * altitude)) ^ 5.2559)
    End Function

    ''' <summary>
    ''' whichone picks the job. "T" writes Temp from pressure, "P" writes pressure from Temp, and
    ''' "X" writes latentheat from Temp. Any other value leaves every ByRef argument untouched. "X"
    ''' is tested separately and reads Temp, so a latent heat at a known pressure needs a prior "T"
    ''' call.
    ''' </summary>
    Public Sub CC_SteamProp(ByVal whichone As String, ByRef Temp As Single, ByRef pressure As Single, ByVal altitude As Single, ByRef latentheat As Single)
        Dim A1, B, c, D, E, f, G, H, i As Single
        Dim J, K, L, M As Single
        Dim N, O, P As Single

        '   Use following to calculate saturation temp
        If whichone = "T" Then
            ' pressure is taken relative to BarometricP(altitude). The tenth-order polynomial is
            ' evaluated in the natural log of their sum, which must be positive.
            J = Math.Log(BarometricP(altitude) + pressure)
            A1 = 101.689644
            B = 33.501682
            c = 2.0080771
            D = 0.82055175
            E = -1.0007478
            f = 1.0273402
            G = -0.695253
            H = 0.31151283
            i = -0.08832485
            K = 0.014294166
            L = -0.00100179
            N = A1 + B * J + c * J ^ 2 + D * J ^ 3 + E * J ^ 4 + f * J ^ 5 + _
            G * J ^ 6 + H * J ^ 7 + i * J ^ 8 + K * J ^ 9 + L * J ^ 10
            Temp = N
        ElseIf whichone = "P" Then
            ' Use following to calculate saturation Pressure
            M = Math.Log(Temp)
            ' Coefficients of a ninth-order polynomial in ln(Temp), so Temp must be positive.
            A1 = 63394.117
            B = -50549.03
            c = 12436.32
            D = -706.30927
            E = 169.6081
            f = -119.67307
            G = 9.388266
            H = 4.2747865
            i = -0.8636574
            K = 0.04680468
            N = A1 + B * M + c * M ^ 2 + D * M ^ 3 + E * M ^ 4 + f * M ^ 5 + _
            G * M ^ 6 + H * M ^ 7 + i * M ^ 8 + K * M ^ 9
            ' Subtracts the barometric pressure so the result is on the same relative basis as the
            ' "T" branch's input.
            pressure = N - BarometricP(altitude)
        End If
        ' Use following to calculate latent heat
        If whichone = "X" Then
            ' Latent heat is the difference of two ninth-order polynomials in Temp itself, not in
            ' its log. P is built from the first coefficient set and O from the second.
            M = Temp
            A1 = 412426.88
            B = -13105.274
            c = 181.01103
            D = -1.4105163
            E = 0.006735416
            f = -0.00001987
            G = 0.0000000338521
            H = -0.000000000025022
            i = -0.0000000000000079321
            K = 0.0000000000000000180309
            P = A1 + B * M + c * M ^ 2 + D * M ^ 3 + E * M ^ 4 + f * M ^ 5 + _
            G * M ^ 6 + H * M ^ 7 + i * M ^ 8 + K * M ^ 9

            A1 = 1892.4952
            B = -71.41476
            c = 1.1522422
            D = -0.0101484
            E = 0.0000539316
            f = -0.00000017467
            G = 0.000000000321977
            H = -0.00000000000024915
            i = -0.000000000000000010629
            K = 0.00000000000000000022659

            O = A1 + B * M + c * M ^ 2 + D * M ^ 3 + E * M ^ 4 + f * M ^ 5 + _
            G * M ^ 6 + H * M ^ 7 + i * M ^ 8 + K * M ^ 9

            ' latentheat is written only in the "X" branch.
            latentheat = P - O

        End If
    End Sub
    ''' <summary>
    ''' Returns the inside coefficient chosen by mCG.sCoilApp. "N" and "S" return a fixed 1300. "D",
    ''' "W", "B", "X" and "L" use fluid correlations. Any other code uses linear refrigerant fits in
    ''' mass velocity. A refrigerant that matches no branch leaves the result at 0.
    ''' </summary>
    Public Function CC_nHSubI() As Single
        Dim A2, B2, c2, D2, E2, F2, G2 As Single
        Dim H2, I2, J2 As Single
        Dim K2, L2, M2, N2 As Single

        ' K2 is the ratio of mCG.nFL to mnid. It enters the water correlation through Math.Log(K2)
        ' and the glycol correlations through 1/K2, so mnid must be nonzero.
        K2 = mCG.nFL / mnid
        '-- case 1 for steam traps, electric heat, gas furnace heat exchangers
        '--          and for all air cooling coils
        Select Case mCG.sCoilApp
            ' Returns a fixed value with no dependence on flow or properties.
            Case "N", "S"
                CC_nHSubI = 1300
            Case "D", "W", "B", "X", "L"
                ' For water, CC_DoWaterProp refreshes the mcp properties at mnTwm before J2 and I2
                ' read them. J2 uses mnid/12 and I2 is specific heat times viscosity over
                ' conductivity.
                If (mcp.sGlycol = "W") Then
                    CC_DoWaterProp((mnTwm))
                    J2 = (mcp.nmAssvel * mnid / (12 * mcp.nViscosity))
                    I2 = (mcp.nSpecificHeat * mcp.nViscosity / mcp.nThermalCond)

                    ' The J2 bands are below 2100, 2100 up to 10000, and 10000 and above. Exactly
                    ' 10000 therefore takes the third set here, but it takes the transition
                    ' formula in the glycol branch below.
                    If J2 < 2100 Then
                        A2 = 0.620576
                        B2 = -0.66666
                        c2 = 0
                        D2 = -0.33333
                        E2 = 0
                        F2 = 0
                    ElseIf J2 >= 2100 And J2 < 10000 Then
                        A2 = 23.9147
                        B2 = -6.2352
                        c2 = 0.329875
                        D2 = -11.359
                        E2 = 2.461
                        F2 = -0.13333
                    Else
                        A2 = -5.2036
                        B2 = 0.073562
                        c2 = -0.01184
                        D2 = 0
                        E2 = 0
                        F2 = 0
                    End If

                    ' G2 is the exponential of a quadratic in ln(J2) plus a ln(K2) term. The K2
                    ' term's slope is itself quadratic in ln(J2). For the highest band D2, E2 and
                    ' F2 are 0, so K2 has no effect there.
                    G2 = Math.Exp(A2 + B2 * Math.Log(J2) + c2 * Math.Log(J2) ^ 2 + (D2 + E2 * Math.Log(J2) + F2 * Math.Log(J2) ^ 2) * Math.Log(K2))

                    ' The result scales G2 by specific heat and mass velocity and divides by
                    ' I2^0.666.
                    CC_nHSubI = G2 * mcp.nSpecificHeat * mcp.nmAssvel / I2 ^ 0.666
                Else
                    ' "E" and "P" refresh the properties at mnTwm. Any other sGlycol value makes
                    ' no property call, so the mcp values left from an earlier call are used.
                    If mcp.sGlycol = "E" Then CC_DoEthyleneGlycolProp((mnTwm)) Else If mcp.sGlycol = "P" Then CC_DoPropyleneGlycolProp(mnTwm)
                    J2 = (mcp.nmAssvel * mnid / (12 * mcp.nViscosity))
                    I2 = (mcp.nSpecificHeat * mcp.nViscosity / mcp.nThermalCond)
                    ' -- turbulent flow
                    If J2 > 10000 Then
                        ' Turbulent form: 0.023 * k/(mnid/12) * J2^0.8 * I2^0.4.
                        CC_nHSubI = (0.023 * (mcp.nThermalCond / (mnid / 12)) * J2 ^ 0.8 * I2 ^ 0.4)
                        ' -- transition flow
                    ElseIf J2 >= 2100 And J2 <= 10000 Then
                        ' Transition form. It subtracts 125 from J2^(2/3) and multiplies by 1 +
                        ' (1/K2)^(2/3). Near J2 = 2100 the bracket is about 164 - 125 = 39.
                        CC_nHSubI = (mcp.nThermalCond / (mnid / 12) * 0.116 * (J2 ^ 0.6666666666666666 - 125) * I2 ^ 0.3333333333333333 * (1 + (1 / K2) ^ 0.6666666666666666))
                        ' -- laminar flow
                    ElseIf J2 < 2100 Then
                        ' Laminar form: the product of J2, I2 and 1/K2, each raised to the
                        ' one-third power.
                        CC_nHSubI = (mcp.nThermalCond / (mnid / 12) * 1.86 * (J2 ^ 0.3333333333333333) * (I2 ^ 0.3333333333333333) * ((1 / K2) ^ 0.3333333333333333))

                    End If
                End If
            Case Else
                ' gbIsHotCoil selects one of two sets of linear fits. Each fit is a +
                ' b*(nmAssvel/1000), with separate constants for rifled and plain tubing. For R-22
                ' with plain tubing and nmAssvel 200000, the result is 169 + 1.27*200 = 423.
                If gbIsHotCoil Then
                    If mcp.sRefrigerant = "22" Or UCase(mcp.sRefrigerant) = "R-22" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (464 + 1.23 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (169 + 1.27 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf mcp.sRefrigerant = "12" Or UCase(mcp.sRefrigerant) = "R-12" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (378 + 1.21 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (119 + 1.26 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "410A" Or UCase(mcp.sRefrigerant) = "R-410A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (351 + 1.91 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (157 + 1.41 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "407C" Or UCase(mcp.sRefrigerant) = "R-407C" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (406 + 1.23 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (148 + 1.27 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "404A" Or UCase(mcp.sRefrigerant) = "R-404A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (433 + 1.23 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (158 + 1.27 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "134A" Or UCase(mcp.sRefrigerant) = "R-134A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (571 + 1.32 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (249 + 1.46 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "507A" Or UCase(mcp.sRefrigerant) = "R-507A" Then
                        If mCG.sRifledTubing = "Y" Then
                            ' 507A reuses the R-22 hot-coil constants scaled by 1.45. This
                            ' refrigerant appears only in the hot-coil set.
                            CC_nHSubI = (1.45 * ((464) + 1.23 * (mcp.nmAssvel / 1000)))
                        Else
                            CC_nHSubI = (1.45 * ((169) + 1.27 * (mcp.nmAssvel / 1000)))
                        End If
                    End If
                Else
                    ' For cooling, R-12 uses power laws in nmAssvel, and every other listed
                    ' refrigerant uses linear fits.
                    If mcp.sRefrigerant = "22" Or UCase(mcp.sRefrigerant) = "R-22" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (395 + 4.12 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (122 + 3.04 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf mcp.sRefrigerant = "12" Or UCase(mcp.sRefrigerant) = "R-12" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (0.057 * mcp.nmAssvel ^ 0.812)
                        Else
                            ' N2 moves 0.0003 per degree away from 50. At nEvapTemp 40 it is 0.813
                            ' + 10*0.0003 = 0.816, and at 60 it is 0.810. The first two tests
                            ' cover every value, so the later ElseIf branches are never taken.
                            If mcp.nEvapTemp > 50 Then
                                N2 = 0.813 - (mcp.nEvapTemp - 50) * 0.0003
                            ElseIf mcp.nEvapTemp <= 50 Then
                                N2 = 0.813 + (50 - mcp.nEvapTemp) * 0.0003
                            ElseIf mcp.nEvapTemp <= 40 Then
                                N2 = 0.816 + (40 - mcp.nEvapTemp) * 0.0003
                            ElseIf mcp.nEvapTemp <= 30 Then
                                N2 = 0.819 + (30 - mcp.nEvapTemp) * 0.0003
                            End If
                            ' Plain-tube R-12 raises nmAssvel to the N2 power worked out above.
                            CC_nHSubI = (0.038619 * mcp.nmAssvel ^ N2)

                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "410A" Or UCase(mcp.sRefrigerant) = "R-410A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (553 + 5.42 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (227 + 3.91 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "407C" Or UCase(mcp.sRefrigerant) = "R-407C" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (392 + 4.14 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (121 + 3.06 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "404A" Or UCase(mcp.sRefrigerant) = "R-404A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (447 + 4.04 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (138 + 2.96 * (mcp.nmAssvel / 1000))
                        End If
                    ElseIf UCase(mcp.sRefrigerant) = "134A" Or UCase(mcp.sRefrigerant) = "R-134A" Then
                        If mCG.sRifledTubing = "Y" Then
                            CC_nHSubI = (368 + 4.16 * (mcp.nmAssvel / 1000))
                        Else
                            CC_nHSubI = (99 + 3.09 * (mcp.nmAssvel / 1000))
                        End If
                    End If
                End If
        End Select
    End Function
    ''' <summary>
    ''' Returns the fluid weight for the whole coil, and sets mcp.iTubeQty to iTH*iRD as a side
    ''' effect that other code may read.
    ''' </summary>
    Public Function CC_nFluidWeight(ByVal ndensity As Single, ByVal sCoilPat As String, ByVal iRD As Integer, ByVal iTH As Integer, ByVal nWallThk As Single, ByVal nFL As Single) As Single
        Dim nTubeOD, nTubeID, nFluidWeight As Single

        Select Case sCoilPat
            Case "6"
                nTubeOD = 0.312
            Case "3"
                nTubeOD = 0.375
            Case "P"
                nTubeOD = 0.5
            Case "5"
                nTubeOD = 0.625
            Case "1"
                nTubeOD = 1
            Case "7"
                nTubeOD = 0.2857143
        End Select

        ' The inside diameter loses the wall once on each side. A pattern code not listed leaves
        ' nTubeOD at 0.
        nTubeID = nTubeOD - 2 * nWallThk
        mcp.iTubeQty = iTH * iRD
        nFluidWeight = (nFL + 1.5) * mcp.iTubeQty * 3.1415 * (nTubeID / 2) ^ 2
        ' Worked example: pattern "P" with wall 0.016 gives an ID of 0.468 and an area of about
        ' 0.17201. With nFL 48 and 8 tubes, the volume is 49.5*8*0.17201, about 68.12. Dividing by
        ' 1728 gives about 0.03942, and density 62 then gives about 2.44.
        CC_nFluidWeight = nFluidWeight / 1728 * ndensity
    End Function
End Module
