' Derives the geometry, air-side and thermal values a coil rating needs from the shared coil
' description mCG and working properties mcp, writing results back into mcp and module fields such
' as mnRad, mnRaw, mnSrb and mnaix. CC_bAssignCoilProp runs in a fixed order: correction factors,
' then face area and air conditions, then tube and fin geometry, then one of two air-side
' resistance paths chosen by whether iFPI is zero. The iFPI = 0 path also sets the tube-wall terms
' and returns early, while the other path ends by passing the areas to CC_GetRSubM.
' CC_GetR22VaporTemp separately inverts CC_R22VaporEnthalpy by repeated slope corrections to find
' the vapor temperature for a target enthalpy.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Excel

Partial Module mdlCoil

    'These variables are for calculations

    Public Function CC_bAssignCoilProp(ByVal nEnthalpy As Single) As Boolean
        '************************************************************
        'Purpose: This Subroutine puts together alot of calculations
        '         related to coil properites needed to do coil
        '         calculations.
        '         Input Variables: mCG, mcp
        '************************************************************


        'Sets coil properies from property sheet.
        Dim nVa2 As Single
        Dim nNominalFPDTubeOD As Single
        ' Pattern-specific pitch value: it divides the tube term in mnso, sets the width of the
        ' extra fin strip, and equals the pitch literal in each nVa2 velocity ratio of the iFPI =
        ' 0 path.
        Dim nTemp As Single
        Dim nAddArea As Single
        Dim nFPDVA As Single
        Dim nFPAirDenisty As Single
        Dim nGrains As Single
        Dim nRH As Single
        Dim nnre As Single
        Dim nQfp As Single
        Dim nFanEfficiency As Single
        Dim nHPFactor As Single
        Dim nFDF As Single
        Dim nTubeFactor As Single
        Dim nKse As Single

        On Error GoTo ErrorHandler
        ' Appended to msErrorMess so a reported error names this procedure.
        Dim sProcName As String = vbLf & "Procedure: CC_bAssignCoilProp" & vbLf

        ' The result stays False unless one of the two success exits is reached, so the
        ' out-of-range exit and any runtime error caught by ErrorHandler both report False.
        CC_bAssignCoilProp = False
        ' All three factors reset to 1 on every call. Only an exact "Y" certification flag with
        ' pattern 5 or P raises them, so other patterns keep 1 even when certification is wanted.
        mcp.nQFudgeFactor = 1
        mnFPDFactor = 1
        mnAPDFactor = 1
        If mCG.sWantARICert = "Y" Then
            If mCG.sCoilPatCode = "5" Then
                mcp.nQFudgeFactor = 1
                mnAPDFactor = 1.1
                mnFPDFactor = 1.05
            ElseIf mCG.sCoilPatCode = "P" Then
                ' For pattern P the raised factors apply only when the entering fluid is hotter
                ' than the entering air dry bulb, e.g. 180 against 70 gives 1.15 and 1.05, while
                ' 45 against 80 keeps both at 1.
                If mcp.nEntFluidTemp > mcp.nEatDb Then
                    mcp.nQFudgeFactor = 1
                    mnAPDFactor = 1.15
                    mnFPDFactor = 1.05
                Else
                    mcp.nQFudgeFactor = 1
                    mnAPDFactor = 1
                    mnFPDFactor = 1
                End If
            End If
        End If


        ' nHeadL is taken from mCG.nFH here, before the optional fin-area step below enlarges nFH.
        mCG.nHeadL = mCG.nFH - 1

        'Calculate face area
        mCG.nFaceArea = mCG.nFL * mCG.nFH / 144

        ' Face area is FL × FH / 144, so inch dimensions give square feet, e.g. 48 by 30 gives 10;
        ' mcp receives the same value.
        mcp.nFaceArea = mCG.nFaceArea


        ' For these applications no air conditions are computed here, so mcp.nAcfm,
        ' mcp.nAirvelocity, mncpa and mnwa60 keep whatever values they held before the call, and
        ' those values still feed the velocity formulas below.
        If ((mCG.sCoilApp = "WC") Or (mCG.sCoilApp = "WE") Or (mCG.sCoilApp = "HPIPE") Or (mCG.sCoilApp = "CFLOW")) Then
            'Assign in entering water and solid conditions properties here as they are in
            'the function CC_bAssignRSubFOrWaterFluid


        Else
            ' -9999 is the failure value from LCWBtoGR; the function sets msErrorMess and returns
            ' False before any geometry is computed. Otherwise the grains feed the entering
            ' density, and ACFM is SCFM divided by the ratio of that density to the one at 70 °F,
            ' zero grains, zero altitude; e.g. a ratio of 0.9 turns 1000 SCFM into about 1111
            ' ACFM, and face velocity is ACFM over face area.
            nGrains = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
            If nGrains = -9999 Then
                msErrorMess = "Out of Range Condition or error with LCWBtoGR!" & sProcName
                Exit Function
            End If

            ' 7000 grains make one pound, so the grains term is pounds of moisture per pound of
            ' dry air; e.g. 70 grains gives 0.24 + 0.444 × 0.01 = 0.24444.
            mncpa = 0.24 + 0.444 * (nGrains / 7000)

            'Determine Density
            nFPDVA = LCDENSITY(mcp.nEatDb, nGrains, mcp.iAltitude)

            'Determine Air Density at coil
            nFPAirDenisty = LCDENSITY(70, 0, 0)

            nRH = LCRH(mcp.nEatDb, nGrains, mcp.iAltitude)

            'Determine Actual air volume (ACFM)
            mcp.nAcfm = mcp.nscfm / (nFPDVA / nFPAirDenisty)

            'Determine Air Face Velocity.
            mcp.nAirvelocity = mcp.nAcfm / mCG.nFaceArea

            'Determine Air Density
            mnwa60 = 60 * mcp.nAcfm * nFPDVA

        End If

        'Get Dimensions of the type of copper tubing used based on coil pattern code
        Select Case mCG.sCoilPatCode
            ' Each code fixes tube OD, per-row depth and nTemp. A code not listed leaves
            ' nNominalFPDTubeOD and nTemp at zero and mnOd at its previous value; code 1 sets no
            ' nTemp, so it stays 0.
            Case "6"
                mnOd = 0.331
                nNominalFPDTubeOD = 0.625
                nTubeFactor = 12
                nTemp = 1
            Case "3"
                mnOd = 0.395
                nNominalFPDTubeOD = 0.866
                nTubeFactor = 12
                nTemp = 1
            Case "P"
                mnOd = 0.52
                nNominalFPDTubeOD = 1.0825
                nTubeFactor = 9
                nTemp = 1.25
            Case "5"
                mnOd = 0.645
                nNominalFPDTubeOD = 1.299
                nTubeFactor = 30
                nTemp = 1.5
            Case "1"
                mnOd = 1
                nNominalFPDTubeOD = 1.5
                nTubeFactor = 20
            Case "7"
                mnOd = 0.28159055
                nNominalFPDTubeOD = 0.472
                nTubeFactor = 12
                nTemp = 0.827
        End Select

        ' Only fin material code C gets 226; every other code, empty included, gets 128.3, which
        ' later reaches CC_GetRSubM as mcp.nkf.
        Select Case mCG.sFinMaterial
            Case "C"
                mcp.nkf = 226
            Case Else
                mcp.nkf = 128.3
        End Select

        ' Coil depth is rows times per-row depth, e.g. 4 rows of pattern 5 give 4 × 1.299 = 5.196;
        ' mnso divides it back by iRD to get one row's depth.
        mcp.nFD = mCG.iRD * nNominalFPDTubeOD

        'Compute tube inner diameter
        mnid = mnOd - 2 * mCG.ntubeWallThk
        'Total number of fins
        nFDF = mCG.nFL * mCG.iFPI

        mcp.iTubeQty = mCG.iTH * mCG.iRD
        'Account for Multiple Tube Qty for II and IT circuitry
        If mCG.sCircuitry = "IT" Or mCG.sCircuitry = "II" Then
            ' The count is split across sections, e.g. 24 × 4 / 2 = 48; "/" yields a fractional
            ' quotient that is rounded when stored in the integer field.
            mcp.iTubeQty = mCG.iTH * mCG.iRD / mcp.iSectionQty
        End If
        ' The guard avoids dividing by a zero fin count. nHPFactor is the clear gap per fin, e.g.
        ' FL 48, 10 fins per inch, 0.006 thick gives 480 fins and (48 − 2.88) / 480 ≈ 0.094.
        If mCG.iFPI > 0 Then
            nHPFactor = (mCG.nFL - nFDF * mCG.nFinThk) / nFDF
        Else
            nHPFactor = 0
        End If

        'Compute surface area of the sum of fins and tubes
        mcp.nAsubS = nFDF * (mCG.nFH * mcp.nFD / 72 - mcp.iTubeQty * (mnOd + 2 * mCG.nFinThk) ^ 2 / 91.68 + (mnOd + 2 * mCG.nFinThk) * (mcp.iTubeQty - mcp.iTubeQty) * nHPFactor / 45.84)
        'Compute surface area of the fin
        mcp.nAsubP = (mcp.iTubeQty * mnOd * mCG.nFL - mcp.iTubeQty * nFDF * mCG.nFinThk * (mnOd - 2 * nHPFactor)) / 45.84
        ' Above, FH × FD / 72 counts both faces of one fin in square feet, and each hole of
        ' diameter OD plus two fin thicknesses removes d²/91.68 (both faces of π d²/4, over 144);
        ' 45.84 is 144/π, so nAsubP starts from the tube surface π × OD × FL per tube.
        If gb_ITAddFInArea2 = True Then
            ' Option 2 adds an nTemp-wide strip to every fin over full depth, raises mCG.nFH by
            ' nTemp/2 and adds air for an nTemp band at current velocity, e.g. 500 × 1.5 × 48 /
            ' 144 = 250 CFM; option 1 adds half of each. Face area and velocity are not
            ' recomputed, and because mCG.nFH changes in place, each call with a flag set enlarges
            ' it again.
            nAddArea = nFDF * nTemp * mcp.nFD / 144
            mcp.nAsubS = mcp.nAsubS + nAddArea
            mCG.nFH = mCG.nFH + nTemp / 2
            mnExtraCFM = mcp.nAirvelocity * (nTemp / 1) * mCG.nFL / 144
            mcp.nAcfm = mnExtraCFM + mcp.nAcfm
        ElseIf gb_ItAddFinArea1 Then
            nAddArea = nFDF * (nTemp / 2) * mcp.nFD / 144
            mcp.nAsubS = mcp.nAsubS + nAddArea
            mCG.nFH = mCG.nFH + nTemp / 4
            mnExtraCFM = mcp.nAirvelocity * (nTemp / 2) * mCG.nFL / 144
            mcp.nAcfm = mnExtraCFM + mcp.nAcfm
        End If

        mnAsubO = mcp.nAsubS + mcp.nAsubP
        'Compute internal surface of the center tube
        nQfp = mnid * mcp.iTubeQty * mCG.nFL / 45.84
        ' mnSrb is the outside-to-inside area ratio; the inside area is π × inner diameter × FL
        ' per tube in square feet.
        mnSrb = mnAsubO / nQfp

        ' 0.00545 ≈ π/4/144, so mnaix is the inside flow cross-section over all circuits in square
        ' feet, e.g. ID 0.6 and 10 circuits gives 0.00545 × 0.36 × 10 ≈ 0.0196.
        mnaix = 0.00545 * mnid ^ 2 * mCG.iCircuitQty

        'Compute outside area of fin not near the center
        mnso = 3.1415926 * mnOd / nTemp + 2 * mCG.iFPI * (mcp.nFD / mCG.iRD - 3.1415926 * mnOd ^ 2 / (4 * nTemp))

        ' mnso, just above, is π × OD plus fins per inch times both faces of one row's fin area
        ' less the hole, all divided by nTemp. With iFPI zero, resistance comes from a per-pattern
        ' correlation, the tube-wall terms are set and the function returns True here, skipping
        ' the finned correlations and CC_GetRSubM.
        If mCG.iFPI = 0 Then
            '----------------------------------------------------------------------------
            'Begin compute the coil's fin efficiency
            Select Case mCG.iRD
                ' This factor divides mnRad at the end of this path, so fewer rows give a larger
                ' value; 0 or 8 and more rows use 1, e.g. 4 rows divides by 0.89, about 12%
                ' higher.
                Case 1
                    nFanEfficiency = 0.68
                Case 2
                    nFanEfficiency = 0.75
                Case 3
                    nFanEfficiency = 0.83
                Case 4
                    nFanEfficiency = 0.89
                Case 5
                    nFanEfficiency = 0.92
                Case 6
                    nFanEfficiency = 0.95
                Case 7
                    nFanEfficiency = 0.97
                Case Else
                    nFanEfficiency = 1
            End Select

            ' Each case raises face velocity to the gap velocity by pitch / (pitch − OD), e.g.
            ' pattern P at 500 fpm gives 500 × 1.25 / 0.73 ≈ 856, forms ρVD / 0.046 with velocity
            ' per hour and OD in feet, then divides OD in feet by a power law of that group.
            ' Pattern 1 matches no case, so mnRad keeps its earlier value.
            Select Case mCG.sCoilPatCode
                Case "P"
                    nVa2 = mcp.nAirvelocity * 1.25 / (1.25 - mnOd)
                    nnre = nFPDVA * (nVa2 * 60) * (mnOd / 12) / 0.046
                    mnRad = mnOd / 12 / (0.00713 * (nnre ^ 0.564))
                Case "5"
                    nVa2 = mcp.nAirvelocity * 1.5 / (1.5 - mnOd)
                    nnre = nFPDVA * (nVa2 * 60) * (mnOd / 12) / 0.046
                    mnRad = mnOd / 12 / (0.0073005 * (nnre ^ 0.561))
                Case "3"
                    nVa2 = mcp.nAirvelocity * 1 / (1 - mnOd)
                    nnre = nFPDVA * (nVa2 * 60) * (mnOd / 12) / 0.046
                    mnRad = mnOd / 12 / (0.007099 * (nnre ^ 0.564))
                Case "6"
                    nVa2 = mcp.nAirvelocity * 1 / (1 - mnOd)
                    nnre = nFPDVA * (nVa2 * 60) * (mnOd / 12) / 0.046
                    mnRad = mnOd / 12 / (0.0069595 * (nnre ^ 0.57))
                Case "7"
                    nVa2 = mcp.nAirvelocity * 0.827 / (0.827 - mnOd)
                    nnre = nFPDVA * (nVa2 * 60) * (mnOd / 12) / 0.046
                    mnRad = mnOd / 12 / (0.00695175 * (nnre ^ 0.569))
            End Select

            ' Next, mnRaw scales mnRad by 0.8811 + 0.1475 × e^(−V/551.04), a multiplier of about
            ' 1.029 at zero velocity, 0.941 at 500 fpm and approaching 0.881 at high velocity.
            mnRad = mnRad / nFanEfficiency

            'Note I do not have the equation true to form with e on natural
            'log version of the equation. i.e. ln(86 and 500)= 4.45 and 6.214
            'I may need this check the equation in the future or compare from
            'the PRC.
            mnRaw = (0.8811386 + 0.1475118 * (Exp(-mcp.nAirvelocity / 551.04242))) * mnRad

            'Compute vapor side fouling factor
            mnRmW = mnOd / 4704 * (Log(mnOd / mnid))
            ' mnRmW is OD / 4704 × ln(OD/ID), shrinking toward zero as the wall thins; on this
            ' path mnRmD takes the same value.
            mnRmD = mnRmW

            CC_bAssignCoilProp = True
            Exit Function
        End If

        'Compute overall surface contact resistance
        Select Case mCG.sCoilPatCode
            ' Only the first letter of sFinTreat is tested, and a letter with no case leaves mnRad
            ' at its previous value. For the listed applications the coefficient grows slightly
            ' with iFPI band, e.g. C at 10 fins per inch and 500 fpm gives 0.165 × 5^−0.5596 ≈
            ' 0.067.
            Case "5"
                Select Case mCG.sCoilApp
                    Case "D", "W", "B", "L", "O", "X"
                        If mCG.iFPI <= 8 Then
                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.1618 * (mcp.nAirvelocity / 100) ^ (-0.5596)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.1186 * (mcp.nAirvelocity / 100) ^ (-0.5219)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.069 * (mcp.nAirvelocity / 100) ^ (-0.4183)
                            End If

                        ElseIf mCG.iFPI <= 10 Then

                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.165 * (mcp.nAirvelocity / 100) ^ (-0.5596)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.1209 * (mcp.nAirvelocity / 100) ^ (-0.5219)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.0704 * (mcp.nAirvelocity / 100) ^ (-0.4183)
                            End If
                        ElseIf mCG.iFPI <= 12 Then
                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.169 * (mcp.nAirvelocity / 100) ^ (-0.5596)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.1239 * (mcp.nAirvelocity / 100) ^ (-0.5219)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.0721 * (mcp.nAirvelocity / 100) ^ (-0.4183)
                            End If
                        ElseIf mCG.iFPI <= 14 Then
                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.173 * (mcp.nAirvelocity / 100) ^ (-0.5596)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.1268 * (mcp.nAirvelocity / 100) ^ (-0.5219)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.0738 * (mcp.nAirvelocity / 100) ^ (-0.4183)
                            End If
                        Else
                            'START - widened range for #5 coil so that set at fpi 14 for all fpi greater than 14
                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.1765 * (mcp.nAirvelocity / 100) ^ (-0.5596)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.1268 * (mcp.nAirvelocity / 100) ^ (-0.5219)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.0738 * (mcp.nAirvelocity / 100) ^ (-0.4183)
                            End If
                            'END
                        End If
                    ' Other applications ignore iFPI and switch on rows; a single row splits at
                    ' 311 fpm, with steeper exponents above it.
                    Case Else
                        If mCG.iRD <= 1 Then
                            If mcp.nAirvelocity > 311 Then
                                If Left(mCG.sFinTreat, 1) = "C" Then
                                    mnRad = 0.234 * (mcp.nAirvelocity / 100) ^ (-0.594)
                                ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                    mnRad = 0.171 * (mcp.nAirvelocity / 100) ^ (-0.554)
                                ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                    mnRad = 0.098 * (mcp.nAirvelocity / 100) ^ (-0.444)
                                End If
                            Else
                                If Left(mCG.sFinTreat, 1) = "C" Then
                                    mnRad = 0.17 * (mcp.nAirvelocity / 100) ^ (-0.329)
                                ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                    mnRad = 0.127 * (mcp.nAirvelocity / 100) ^ (-0.3068)
                                ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                    mnRad = 0.0769 * (mcp.nAirvelocity / 100) ^ (-0.246)
                                End If
                            End If
                        Else
                            If Left(mCG.sFinTreat, 1) = "C" Then
                                mnRad = 0.215 * (mcp.nAirvelocity / 100) ^ (-0.625)
                            ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                                mnRad = 0.145 * (mcp.nAirvelocity / 100) ^ (-0.554)
                            ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                                mnRad = 0.083 * (mcp.nAirvelocity / 100) ^ (-0.444)
                            End If
                        End If
                End Select
            ' For S and C the coefficient 0.252 − 0.006 × iFPI runs from 0.204 at 8 to 0.168 at
            ' 14, matching the flat values below 8 and above 14, so mnRad has no jump at either
            ' edge; e.g. iFPI 10 gives 0.192.
            Case "P"
                If Left(mCG.sFinTreat, 1) = "S" Or Left(mCG.sFinTreat, 1) = "C" Then
                    If mCG.iFPI >= 8 And mCG.iFPI <= 14 Then
                        mnRad = (mCG.iFPI * -0.006 + 0.252) * (mcp.nAirvelocity / 100) ^ (-0.707)
                    ElseIf mCG.iFPI < 8 Then
                        mnRad = 0.204 * (mcp.nAirvelocity / 100) ^ (-0.707)
                    Else
                        mnRad = 0.168 * (mcp.nAirvelocity / 100) ^ (-0.707)
                    End If
                ElseIf Left(mCG.sFinTreat, 1) = "R" Then

                    ' (100/V)^n equals (V/100)^−n, so this form matches the other branches; a
                    ' single row again splits at 311 fpm.
                    If mCG.iRD <= 1 Then
                        If mcp.nAirvelocity > 311 Then
                            mnRad = 0.101 * (100 / mcp.nAirvelocity) ^ (0.444)
                        Else
                            mnRad = 0.0775 * (100 / mcp.nAirvelocity) ^ (0.246)
                        End If
                    Else
                        mnRad = 0.088 * (100 / mcp.nAirvelocity) ^ (0.444)
                    End If
                End If

            ' Patterns 6, 3 and 7 depend only on the treatment letter; pattern 6 has no R case, so
            ' R leaves mnRad unchanged there.
            Case "6"
                If Left(mCG.sFinTreat, 1) = "C" Then
                    mnRad = 0.176 * (100 / mcp.nAirvelocity) ^ (0.594)
                ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                    mnRad = 0.16 * (100 / mcp.nAirvelocity) ^ (0.554)
                ElseIf Left(mCG.sFinTreat, 1) = "L" Then
                    mnRad = 0.0952 * (100 / mcp.nAirvelocity) ^ (0.434)
                End If

            Case "3"
                If Left(mCG.sFinTreat, 1) = "C" Then
                    mnRad = 0.219 * (100 / mcp.nAirvelocity) ^ (0.594)
                ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                    mnRad = 0.16 * (100 / mcp.nAirvelocity) ^ (0.554)
                ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                    mnRad = 0.092 * (100 / mcp.nAirvelocity) ^ (0.444)
                ElseIf Left(mCG.sFinTreat, 1) = "L" Then
                    mnRad = 0.096 * (100 / mcp.nAirvelocity) ^ (0.434)
                End If
            Case "7"
                If Left(mCG.sFinTreat, 1) = "C" Then
                    mnRad = 0.176 * (100 / mcp.nAirvelocity) ^ (0.594)
                ElseIf Left(mCG.sFinTreat, 1) = "S" Then
                    mnRad = 0.16 * (100 / mcp.nAirvelocity) ^ (0.554)
                ElseIf Left(mCG.sFinTreat, 1) = "R" Then
                    mnRad = 0.092 * (100 / mcp.nAirvelocity) ^ (0.444)
                ElseIf Left(mCG.sFinTreat, 1) = "L" Then
                    mnRad = 0.0952 * (100 / mcp.nAirvelocity) ^ (0.434)
                End If
        End Select

        'Note I do not have the equation true to form with e on natural
        'log version of the equation. i.e. ln(86 and 500)= 4.45 and 6.214
        'I may need this check the equation in the future or compare from
        'the PRC.
        mnRaw = (0.8811386 + 0.1475118 * (Exp(-mcp.nAirvelocity / 551.04242))) * mnRad

        ' mnRaw above uses the same velocity multiplier as the iFPI = 0 path. The areas, tube
        ' count, depth and mcp.nkf go to CC_GetRSubM with the local nKse, the last step before
        ' this path reports success.
        CC_GetRSubM(nKse, mcp.nkf, mcp.nFD, mcp.nAsubS, mcp.nAsubP, mcp.iTubeQty)

        CC_bAssignCoilProp = True
        Exit Function

' Any runtime error lands here and the function returns False without setting msErrorMess.
ErrorHandler:
    End Function

    ''' <summary>
    ''' Finds the vapor temperature whose enthalpy from CC_R22VaporEnthalpy matches nEnthalpy at
    ''' saturation temperature nTsat. The first guess comes from a straight line through the
    ''' enthalpies at nTsat and nTsat + 1, e.g. 108 and 108.2 give 0.2 per degree, so a target of
    ''' 110 starts at nTsat + 10.
    ''' </summary>
    Public Function CC_GetR22VaporTemp _
        (ByVal sRefrigerant As String, _
        ByVal nTsat As Single, _
        ByVal nEnthalpy As Single) As Single

        'Purpose:  This function traps work out
        'Inputs:   sRefrig=Any Refrigerant String, nTsat=SST, nEnthalpy=Superheat enthalpy

        Dim nHgSat As Single
        Dim nHgSatPlusOne As Single
        Dim nSlope As Single
        Dim nHg_SatPlusEst As Single
        Dim nHg_SatMinusEst As Single
        Dim nSlopeEst As Single
        Dim nEstTemp As Single
        Dim nTmpEnthalpy As Single
        Dim nLckCt As Integer
        Dim bLck As Integer
        Dim nHL As Single

        'Calculate deviation of vapor enthalpy using SST and SST+1.
        CC_R22VaporEnthalpy(sRefrigerant, nTsat, nTsat, nHgSat, nHL, 0)

        CC_R22VaporEnthalpy(sRefrigerant, nTsat, nTsat + 1, nHgSatPlusOne, nHL, 0)

        nSlope = nHgSatPlusOne - nHgSat

        'Calculate value of probable vapor temperture using first estimate.

        nTmpEnthalpy = nEnthalpy

        nEstTemp = nTsat + (nTmpEnthalpy - nHgSat) / nSlope

        'Continue estimating until vapor enthalpy matches actual enthalpy.
        nLckCt = 0
        bLck = 0

        Do
            ' The loop stops once the estimate's enthalpy is within 0.01 of the target or after 10
            ' corrections, so at most 11 evaluations run here; the last estimate is returned even
            ' if it never came within 0.01.
            CC_R22VaporEnthalpy(sRefrigerant, nTsat, nEstTemp, nHg_SatPlusEst, nHL, 0)

            'We have to put in check so it will not run forever
            'If enthalpy changes such that the difference it would not have to.
            If Abs(nHg_SatPlusEst - nTmpEnthalpy) < 0.01 Or nLckCt = 10 Then
                bLck = 1
            Else

                ' Each correction uses a backward one-degree slope between the estimate and one
                ' degree below it, dividing the remaining enthalpy gap by it.
                CC_R22VaporEnthalpy(sRefrigerant, nTsat, nEstTemp - 1, nHg_SatMinusEst, nHL, 0)
                nSlopeEst = nHg_SatPlusEst - nHg_SatMinusEst
                nEstTemp = nEstTemp + (nTmpEnthalpy - nHg_SatPlusEst) / nSlopeEst
                nLckCt = nLckCt + 1
            End If

            ' Assigned on every pass, so on exit the returned value is the estimate whose enthalpy
            ' was just evaluated.
            CC_GetR22VaporTemp = nEstTemp

        Loop Until bLck = 1

    End Function


End Module
