' Computes the fluid-side pressure drop of a coil and picks the smallest allowed connection code.
' For some applications, CC_nFluidPD first raises mCG.ConnectSZ through CC_CheckConnectioncode. It
' then passes that code to CC_GetConnectionHeader along with the header diameter fields, and adds
' a header-branch term to a tube-circuit term, with the formula chosen by mCG.sCoilApp.
' CC_nFluidPD_Renold is a separate friction-factor calculation over straight tube length only.
' Both read shared state in mCG and mcp plus the module values mnid and mnaix, and the liquid
' branch writes header areas and velocities back into module and mcp fields.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module mdlCoil
    
    
    
    ''' <summary>
    ''' Works out a minimum code from flow (mcp.nGpm) or load and refrigerant (mcp.nQt,
    ''' mcp.sRefrigerant), then keeps whichever of that and the caller's code is larger, so the
    ''' ByRef argument can only rise. When no table row matches, the code is left as passed in.
    ''' </summary>
    Public Sub CC_CheckConnectioncode(ByRef s_ConnCode As String)

        '기존의 connection size (s_ConnCode) 값의 하한을 체크한다.

        Dim s_ConnCodeOrg, s As String
        Dim n_Gpm As Single
        Dim n_Qt As Single
        ' The incoming value is kept so the final comparison can restore it when it is already
        ' large enough.
        s_ConnCodeOrg = s_ConnCode


        Select Case mCG.sCoilApp

            Case "D", "W", "L", "B", "X"

                n_Gpm = mcp.nGpm

                ' Upper bounds are inclusive, e.g. 7 gpm gives "4" and 7.1 gpm gives "5". Above
                ' 250 gpm nothing is assigned, so the original code stands.
                If n_Gpm <= 2.5 Then 'Change 1/12/09
                    s_ConnCode = "3"
                ElseIf n_Gpm <= 7 Then
                    s_ConnCode = "4"
                ElseIf n_Gpm <= 14 Then
                    s_ConnCode = "5"
                ElseIf n_Gpm <= 24 Then
                    s_ConnCode = "6"
                ElseIf n_Gpm <= 40 Then
                    s_ConnCode = "7"
                ElseIf n_Gpm <= 80 Then
                    s_ConnCode = "8"
                ElseIf n_Gpm <= 150 Then
                    s_ConnCode = "9"
                ElseIf n_Gpm <= 250 Then
                    s_ConnCode = "A"
                End If


            Case "E"

                n_Qt = mcp.nQt            '2005.08.04
                ' Only the listed spellings match after upper-casing. Any other refrigerant leaves
                ' the code unchanged for this application.
                Select Case UCase(mcp.sRefrigerant)
                    Case "12", "R12", "R-12"
                        If n_Qt <= 6000 Then
                            s_ConnCode = "3"
                        ElseIf n_Qt > 6000 And n_Qt <= 24000 Then
                            s_ConnCode = "4"
                        ElseIf n_Qt > 24000 And n_Qt <= 60000 Then
                            s_ConnCode = "5"
                        ElseIf n_Qt > 60000 And n_Qt <= 100000 Then
                            s_ConnCode = "6"
                        ElseIf n_Qt > 100000 And n_Qt <= 150000 Then
                            s_ConnCode = "7"
                        ElseIf n_Qt > 150000 And n_Qt <= 300000 Then
                            s_ConnCode = "8"
                        ElseIf n_Qt > 300000 And n_Qt <= 600000 Then
                            s_ConnCode = "9"
                        ElseIf n_Qt > 600000 And n_Qt <= 750000 Then
                            s_ConnCode = "A"
                        ElseIf n_Qt > 750000 Then
                            s_ConnCode = "D"
                        End If
                    ' For the same load this table gives a smaller code than the R-12 table, e.g.
                    ' 30000 gives "4" here and "5" above.
                    Case "22", "R-22"
                        If n_Qt <= 6000 Then
                            s_ConnCode = "2"
                        ElseIf n_Qt > 6000 And n_Qt <= 12000 Then
                            s_ConnCode = "3"
                        ElseIf n_Qt > 12000 And n_Qt <= 36000 Then
                            s_ConnCode = "4"
                        ElseIf n_Qt > 36000 And n_Qt <= 75000 Then
                            s_ConnCode = "5"
                        ElseIf n_Qt > 75000 And n_Qt <= 150000 Then
                            s_ConnCode = "6"
                        ElseIf n_Qt > 150000 And n_Qt <= 200000 Then
                            s_ConnCode = "7"
                        ElseIf n_Qt > 200000 And n_Qt <= 500000 Then
                            s_ConnCode = "8"
                        ElseIf n_Qt > 500000 And n_Qt <= 750000 Then
                            s_ConnCode = "9"
                        ElseIf n_Qt > 750000 Then
                            s_ConnCode = "A"
                        End If
                End Select

            Case "J", "C", "WC", "H", "G", "CN"

                n_Qt = mcp.nQt            '2005.08.04
                ' These applications use their own thresholds, one step lower than the "E" tables
                ' at small loads, e.g. 5000 with R-22 gives "1" instead of "2".
                s = UCase(mcp.sRefrigerant)
                Select Case s
                    Case "12", "R12", "R-12"
                        If n_Qt <= 6000 Then
                            s_ConnCode = "2"
                        ElseIf n_Qt > 6000 And n_Qt <= 18000 Then
                            s_ConnCode = "3"
                        ElseIf n_Qt > 18000 And n_Qt <= 48000 Then
                            s_ConnCode = "4"
                        ElseIf n_Qt > 48000 And n_Qt <= 100000 Then
                            s_ConnCode = "5"
                        ElseIf n_Qt > 100000 And n_Qt <= 150000 Then
                            s_ConnCode = "6"
                        ElseIf n_Qt > 150000 And n_Qt <= 200000 Then
                            s_ConnCode = "7"
                        ElseIf n_Qt > 200000 And n_Qt <= 400000 Then
                            s_ConnCode = "8"
                        ElseIf n_Qt > 400000 And n_Qt <= 600000 Then
                            s_ConnCode = "9"
                        ElseIf n_Qt > 600000 And n_Qt <= 750000 Then
                            s_ConnCode = "A"
                        ElseIf n_Qt > 750000 Then
                            s_ConnCode = "D"
                        End If
                    Case "22", "R-22"
                        If n_Qt <= 6000 Then
                            s_ConnCode = "1"
                        ElseIf n_Qt > 6000 And n_Qt <= 12000 Then
                            s_ConnCode = "2"
                        ElseIf n_Qt > 12000 And n_Qt <= 24000 Then
                            s_ConnCode = "3"
                        ElseIf n_Qt > 24000 And n_Qt <= 75000 Then
                            s_ConnCode = "4"
                        ElseIf n_Qt > 75000 And n_Qt <= 150000 Then
                            s_ConnCode = "5"
                        ElseIf n_Qt > 150000 And n_Qt <= 300000 Then
                            s_ConnCode = "6"
                        ElseIf n_Qt > 300000 And n_Qt <= 400000 Then
                            s_ConnCode = "7"
                        ElseIf n_Qt > 400000 And n_Qt <= 750000 Then
                            s_ConnCode = "8"
                        ElseIf n_Qt > 750000 Then
                            s_ConnCode = "9"
                        End If
                End Select

        End Select

        ' This is a string comparison, so "A" and "D" sort after the digits. An original "6"
        ' against a computed "5" is kept, while an original "4" is replaced by "5".
        If s_ConnCodeOrg >= s_ConnCode Then
            s_ConnCode = s_ConnCodeOrg
        End If

    End Sub


    Public Function CC_nFluidPD(ByVal nCircuitQty As Single) As Single

        ' On any runtime error the function returns whatever had already been assigned to it,
        ' which is 0 if no branch had finished.
        On Error GoTo ErrEnd
        'Calculation of Fluid Pressure Drop

        Dim nHeadLegLeng, nHdP_FullTubeforParalel, nFlPD_interbend As Single
        Dim nCapC, nCapD, nHcan, nRE, nRe1, nFtubeCoeff, nFc, nFd As Single
        Dim nFvhc, nFk, nRHDc, nRHDL, nRTDL As Single
        Dim s As String

        s = ""
        ' The connection code must be settled before CC_GetConnectionHeader runs, because the
        ' header diameters it is given are read by every branch below.
        Select Case mCG.sCoilApp
            Case "D", "W", "L"
                '2007.05.13 : Coil-Flex Design
                CC_CheckConnectioncode(mCG.ConnectSZ)
        End Select
        CC_GetConnectionHeader(mCG.ConnectSZ, mCG.nHeadC, mCG.nHeadD, s)

        ' Extra length counted once between consecutive tubes of a circuit. Pattern "5" uses the
        ' fin length capped at 40, and any unlisted pattern adds nothing.
        Select Case mCG.sCoilPatCode
            Case "6" : nHdP_FullTubeforParalel = 12
            Case "3" : nHdP_FullTubeforParalel = 24
            Case "P" : nHdP_FullTubeforParalel = 16
            Case "5" : nHdP_FullTubeforParalel = mCG.nFL : If nHdP_FullTubeforParalel > 40 Then nHdP_FullTubeforParalel = 40
            Case "1" : nHdP_FullTubeforParalel = 20
            Case "7" : nHdP_FullTubeforParalel = 18
        End Select

        mcp.iTubeQty = mCG.iTH * mCG.iRD

        'Section 적용시 Tube Qty 조정 070328
        If mCG.sCircuitry = "II" Or mCG.sCircuitry = "IT" Then
            ' With sectioned circuitry the tube count is per section, so the per-circuit length
            ' below shrinks accordingly.
            mcp.iTubeQty = mCG.iTH * mCG.iRD / mcp.iSectionQty
        End If

        nHeadLegLeng = 0.0833 * mCG.nHeadL                        '//Tube Length in a Header branch 
        ' Example: nFL 48, 24 tubes, 6 circuits, pattern "6" gives 0.0833 * (48*4 + 12*3) = 0.0833
        ' * 228 ≈ 19 ft.
        nFlPD_interbend = 0.0833 * (mCG.nFL * mcp.iTubeQty / nCircuitQty + nHdP_FullTubeforParalel * (mcp.iTubeQty / nCircuitQty - 1)) '//Tube Length between 180 returnbends for fluid side

        Select Case mCG.sCoilApp
            ' Refrigerant-dependent factor nCapC scales both terms. An unmatched refrigerant
            ' leaves it at 0, so the result is 0.
            Case "E"
                If mcp.sRefrigerant = "12" Or mcp.sRefrigerant = "R-12" Then
                    nCapC = 1
                    nFc = 69.033929 - 0.12071429 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "22" Or mcp.sRefrigerant = "R-22" Then
                    nCapC = 0.42
                    nFc = 94.885065 - 0.20420779 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then
                    nCapC = 0.31
                    nFc = 105.76255 - 0.31275758 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "407C" Or mcp.sRefrigerant = "R-407C" Then
                    nCapC = 0.45
                    nFc = 94.885065 - 0.20420779 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then
                    nCapC = 0.33
                    nFc = 94.885065 - 0.20420779 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "134A" Or mcp.sRefrigerant = "R-134A" Then
                    nCapC = 0.61
                    nFc = 91.491818 - 0.18663636 * mcp.nEvapTemp
                ElseIf mcp.sRefrigerant = "507A" Or mcp.sRefrigerant = "R-507A" Then
                    nCapC = 0.36
                End If

                ' The header term uses the whole load through the header diameter, while the tube
                ' term uses one circuit's share through the tube diameter mnid. With no header
                ' diameter, the header term stays 0.
                If mCG.nHeadD > 0 Then nRe1 = 0.000042025 / mCG.nHeadD ^ 4.772 * (mcp.nQt / 1000) ^ 1.772
                nRE = 0.000042025 / mnid ^ 4.772 * (mcp.nQt / (1000 * nCircuitQty)) ^ 1.772
                ' Piecewise-linear factor that is continuous at every breakpoint and grows as
                ' evaporating temperature falls. For example, 42 gives 1.1 + 3*0.025 = 1.175, and
                ' 50 gives exactly 1.
                If mcp.nEvapTemp >= 50 Then
                    nFd = 1 - (mcp.nEvapTemp - 50) * 0.01
                ElseIf mcp.nEvapTemp >= 45 And mcp.nEvapTemp < 50 Then
                    nFd = 1 + (50 - mcp.nEvapTemp) * 0.02
                ElseIf mcp.nEvapTemp >= 40 And mcp.nEvapTemp < 45 Then
                    nFd = 1.1 + (45 - mcp.nEvapTemp) * 0.025
                ElseIf mcp.nEvapTemp >= 35 And mcp.nEvapTemp < 40 Then
                    nFd = 1.225 + (40 - mcp.nEvapTemp) * 0.03
                ElseIf mcp.nEvapTemp >= 30 And mcp.nEvapTemp < 35 Then
                    nFd = 1.375 + (35 - mcp.nEvapTemp) * 0.035
                ElseIf mcp.nEvapTemp >= 25 And mcp.nEvapTemp < 30 Then
                    nFd = 1.55 + (30 - mcp.nEvapTemp) * 0.04
                ElseIf mcp.nEvapTemp >= 20 And mcp.nEvapTemp < 25 Then
                    nFd = 1.75 + (25 - mcp.nEvapTemp) * 0.045
                ElseIf mcp.nEvapTemp >= 10 And mcp.nEvapTemp < 20 Then
                    nFd = 1.975 + (20 - mcp.nEvapTemp) * 0.05
                ElseIf mcp.nEvapTemp >= 0 And mcp.nEvapTemp < 10 Then
                    nFd = 2.475 + (10 - mcp.nEvapTemp) * 0.055
                ElseIf mcp.nEvapTemp >= -10 And mcp.nEvapTemp < 0 Then
                    nFd = 3.025 + (0 - mcp.nEvapTemp) * 0.06
                ElseIf mcp.nEvapTemp >= -20 And mcp.nEvapTemp < -10 Then
                    nFd = 3.625 + (-10 - mcp.nEvapTemp) * 0.065
                ElseIf mcp.nEvapTemp >= -40 And mcp.nEvapTemp < -20 Then
                    nFd = 4.275 + (-20 - mcp.nEvapTemp) * 0.07
                ElseIf mcp.nEvapTemp <= -40 Then
                    nFd = 5.675
                End If

                nRHDc = nHeadLegLeng * nRe1 * nCapC * nFd
                nRHDL = nFlPD_interbend * nRE * nCapC * nFd

                ' The 1.1 allowance for rifled tubing applies to the tube term only, not the
                ' header term.
                If mCG.sRifledTubing = "Y" Then
                    CC_nFluidPD = nRHDL * 1.1 + nRHDc
                Else
                    CC_nFluidPD = nRHDL + nRHDc
                End If

            ' Same power-law shape as "E" but with smaller factors, no temperature correction and
            ' a 0.7215 scale on the header term.
            Case "J", "G", "C", "H", "CN"
                If mcp.sRefrigerant = "12" Or mcp.sRefrigerant = "R-12" Then
                    nCapC = 0.18
                ElseIf mcp.sRefrigerant = "22" Or mcp.sRefrigerant = "R-22" Then
                    nCapC = 0.09
                ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then
                    nCapC = 0.06
                ElseIf mcp.sRefrigerant = "407C" Or mcp.sRefrigerant = "R-407C" Then
                    nCapC = 0.08
                ElseIf mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then
                    nCapC = 0.12
                ElseIf mcp.sRefrigerant = "134A" Or mcp.sRefrigerant = "R-134A" Then
                    nCapC = 0.12
                ElseIf mcp.sRefrigerant = "507A" Or mcp.sRefrigerant = "R-507A" Then
                    nCapC = 0.08
                End If
                nRE = 0.000042025 / mnid ^ 4.772 * (mcp.nQt / (1000 * nCircuitQty)) ^ 1.772
                If mCG.nHeadD > 0 Then nRe1 = 0.000042025 / mCG.nHeadD ^ 4.772 * (mcp.nQt / 1000) ^ 1.772

                nRHDc = 0.7215 * nHeadLegLeng * nRe1 * nCapC
                nRHDL = nFlPD_interbend * nRE * nCapC

                If mCG.sRifledTubing = "Y" Then
                    CC_nFluidPD = nRHDL * 1.1 + nRHDc
                Else
                    CC_nFluidPD = nRHDL + nRHDc
                End If

            ' Liquid applications work from velocities in ft/s rather than load. The header term
            ' is computed only when both header diameters are positive, and otherwise nRe1 stays
            ' 0.
            Case "D", "W", "L", "B", "O", "X"
                'Rev. Date 5.29.08 Add the Python Formula.
                If mCG.nHeadD > 0 And mCG.nHeadC > 0 Then
                    'Cross Sectional Area
                    mnHeadDaix = 0.00545 * mCG.nHeadD ^ 2 '(ft2)
                    mnHeadCaix = 0.00545 * mCG.nHeadC ^ 2 '(ft2)
                    'Velocity in Header and Connection Header
                    mcp.nFluidHeadVel = 8.020833333 * mcp.nGpm / (3600 * mnHeadDaix) '(ft/sec)
                    ' 0.00545 * d^2 turns a diameter into an area in ft², and 8.020833333 * gpm /
                    ' 3600 gives the volume flow per second. These areas and velocities are stored
                    ' in shared fields as well as used here.
                    mcp.nFluidHConnVel = 8.020833333 * mcp.nGpm / (3600 * mnHeadCaix) '(ft/sec)
                    'Friction Factor
                    nRTDL = (mCG.nHeadC / mCG.nHeadD) ^ 2
                    nCapD = (mnid / mCG.nHeadD) ^ 2
                    ' The same polynomial is evaluated on two area ratios: connection-to-header in
                    ' nRTDL and tube-to-header in nCapD.
                    nFtubeCoeff = 0.58058898 - 0.30097237 * nRTDL - 0.89506911 * nRTDL ^ 2 + 3.3513343 * nRTDL ^ 3 - 4.8110844 * nRTDL ^ 4 - 4.3805024 * nRTDL ^ 5 + 12.184666 * nRTDL ^ 6 - 5.7298579 * nRTDL ^ 7
                    nFc = 0.58058898 - 0.30097237 * nCapD - 0.89506911 * nCapD ^ 2 + 3.3513343 * nCapD ^ 3 - 4.8110844 * nCapD ^ 4 - 4.3805024 * nCapD ^ 5 + 12.184666 * nCapD ^ 6 - 5.7298579 * nCapD ^ 7
                    ' A ratio of exactly 1 means no change in section, so the coefficient is
                    ' forced to 0 instead of the polynomial's value.
                    If nRTDL = 1 Then nFtubeCoeff = 0
                    If nCapD = 1 Then nFc = 0
                    'Velocity Pressure in Header and Connection Header
                    nFvhc = mcp.ndensity * (1 - nRTDL ^ 2 + nFtubeCoeff) * mcp.nFluidHConnVel ^ 2 / 2 * 0.000498139
                    nFk = mcp.ndensity * (1 - nCapD ^ 2 + nFc) * mcp.nFluidTubeVel ^ 2 / 2 * 0.000498139
                    nRe1 = 0.005805 * mcp.nFluidHeadVel ^ 1.772 / mCG.nHeadD ^ 1.228
                End If
                ' Tube velocity mcp.nFluidTubeVel is read as already set, since this function does
                ' not compute it.
                nRE = 0.005805 * mcp.nFluidTubeVel ^ 1.772 / mnid ^ 1.228
                ' Both terms are corrected by density and viscosity relative to the reference
                ' values 62.02 and 1.67, with exponents 0.772 and 0.228 that sum to 1.
                nHcan = nRE * nFlPD_interbend * (mcp.ndensity / 62.02) ^ 0.772 * (mcp.nViscosity / 1.67) ^ 0.228
                nRHDc = nRe1 * nHeadLegLeng * (mcp.ndensity / 62.02) ^ 0.772 * (mcp.nViscosity / 1.67) ^ 0.228
                CC_nFluidPD = nHcan + nRHDc
        End Select

        Exit Function

ErrEnd:
        Exit Function

    End Function

    ''' <summary>
    ''' Darcy-style pressure drop over the straight tube length of one circuit. Return bends and
    ''' headers are not counted, unlike CC_nFluidPD.
    ''' </summary>
    Public Function CC_nFluidPD_Renold(ByVal nCircuitQty As Single) As Single
        Const nGc As Single = 32.17
        Const neTube As Single = 0.000059055
        Dim nFrictionFactor, nRE, nLd, nHcan As Single
        ' Only application "C" derives tube velocity here, from mass flow, density and the flow
        ' area mnaix. Other applications use the stored velocity.
        If mCG.sCoilApp = "C" Then
            mcp.nFluidTubeVel = mcp.nMass / mcp.ndensity / mnaix / 3600
        End If
        ' The velocity is scaled by 3600 and mnid by 1/12 to match the units of density and
        ' viscosity in this Reynolds number.
        nRE = mcp.ndensity * (mcp.nFluidTubeVel * 3600) * (mnid / 12) / mcp.nViscosity
        ' Below 2320 the laminar value 64/Re is used directly, with no iteration.
        If nRE < 2320 Then
            nFrictionFactor = 64 / nRE
        Else
            Dim nf1, nSrt, nDiffNf As Single
            nf1 = 0.05
            ' Colebrook-form iteration with CC_nLog10 as the logarithm, starting from 0.05. Each
            ' pass averages the new and old guesses, and the loop stops once they differ by under
            ' 1% of the new value.
            Do
                nSrt = CC_nLog10((neTube / (3.7 * mnid) + 2.51 / (nRE * nf1 ^ 0.5)))
                nSrt = (nSrt * -2) ^ -2
                nDiffNf = System.Math.Abs(nSrt - nf1) / (nSrt)
                If nDiffNf < 0.01 Then Exit Do
                nf1 = (nSrt + nf1) / 2
            Loop
            nFrictionFactor = nSrt
        End If
        ' Straight tube length of one circuit in feet.
        nLd = 0.0833 * mCG.nFL * mCG.iTH * mCG.iRD / nCircuitQty
        ' The length is converted back to inches so the L/D ratio uses the same units as mnid.
        nLd = nFrictionFactor * (nLd * 12 / mnid)
        nHcan = nLd * (mcp.ndensity / 2) * mcp.nFluidTubeVel ^ 2 * (1 / nGc)
        ' The head loss is scaled by 0.19248/12 before it is returned.
        CC_nFluidPD_Renold = nHcan * 0.19248 / 12
    End Function


End Module
