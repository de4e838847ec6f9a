' Rates two coils by fixed-point iteration on a guessed heat load. CC_DoDeSuperheatedCoil heats
' air with superheated refrigerant vapor, which may partly condense. CC_DoEvapCalc rates a cooling
' evaporator that can run dry, partly wet or fully wet. In each pass a routine derives air and
' refrigerant states from the guess and computes the load the surface can carry. It then damps the
' next guess toward that load, backs off when states become infeasible, and stops after 50
' retries. They share the mcp fields and module coil terms such as mnwa60, mnAsubO and mnRad, and
' the desuperheater takes its entering air from the leaving-air fields CC_DoEvapCalc fills.
Option Strict Off
Option Explicit On

Partial Module mdlCoil

    '================================================================
    Public Sub CC_DoDeSuperheatedCoil()

        ' nCurOx marks each pass's outcome: 0 is a usable load, 1 means the air would leave hotter
        ' than the vapor enters, and 2 means the refrigerant reached saturation with air too warm
        ' to condense it.
        Dim nOx As Boolean
        Dim nRad As Single, nR As Single, nRmD As Single, nEntDB As Single, nLATwbout As Single
        Dim nEndDPM As Single, nRaw As Single, nRmW As Single, nAsubO As Single
        Dim nEnth As Single, nEnthalpyIN As Single, nEnthalpyout As Single, nCf As Single
        Dim j As Integer, nLiqOut As Single, k As Integer, nCurOx As Integer
        Dim nF As Single, nSHLmtd As Single, nSLDT As Single, nEnth3 As Single, nV As Single
        Dim nGrainSUB As Single, nEnthalphy As Single, nEnth1 As Single, nSubCoolEnt As Single
        Dim nBTUout As Single, nBTU As Single, nCondLoss As Single, nC22 As Single
        Dim nAsubUnc As Single, nBTUcond As Single, nEndSeg As Single, nCondDB As Single, nPrevBTU As Single
        ' Holds load guesses; index 0 is the first guess and at most 50 retries follow.
        Dim myDPM(50) As Single
        Dim nCondPct As Single

        ' Entering air for this coil is the leaving air state already stored in mcp.
        nEntDB = mcp.nLatDB
        nLATwbout = mcp.nLatWB
        nGrainSUB = LCWBtoGR(nEntDB, nLATwbout, mcp.iAltitude) '  Calculate grains at LATwbout grains
        nEnth1 = LCEnthalpy(nEntDB, nGrainSUB)
        ' Moist-air specific heat from humidity ratio, with grains divided by 7000 per pound; at
        ' 70 grains it gives 0.24 + 0.444 * 0.01 = 0.24444.
        nF = 0.24 + 0.444 * (nGrainSUB / 7000.0!)  '  Calculate air cp
        CC_DSRad(nAsubO, nRad, nRmD, nRaw, nRmW)

        ' Two calls at saturation temperature nTr: the first takes vapor enthalpy at the entering
        ' vapor temperature, the second at saturation, so their difference is the full superheat.
        Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nEntFluidTemp, nEnthalpyIN, nV, 0)
        Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nEnth, nV, 0)

        nCf = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nLiqOut)

        ' Enthalpy released per pound condensed, saturated vapor minus saturated liquid, used to
        ' turn condensing load into condensate mass.
        nSubCoolEnt = nEnth - nCf
        nC22 = mcp.nMass
        nR = nC22 / nRad

        j = 0
        k = 0
        ' Starts from removing all superheat from the refrigerant flow mcp.nMass.
        myDPM(0) = nC22 * (nEnthalpyIN - nEnth)
        nEndSeg = nEntDB
        Do
            nCurOx = 0
            nBTUout = myDPM(j)

            '-----------------------------------------------------------------------------------------
            nEnthalpyout = nEnthalpyIN - nBTUout / nC22
            ' Leaving air temperature if the guessed load all goes into the air stream.
            nEndSeg = nBTUout / (mnwa60 * nF) + nEntDB
            ' Air cannot leave hotter than the vapor enters, so this guess is infeasible and will
            ' be halved.
            If nEndSeg > mcp.nEntFluidTemp Then
                nCurOx = 1
            ElseIf nEnthalpyout < nEnth Then
                nEndDPM = mcp.nTr
                nBTU = nC22 * (nEnthalpyIN - nEnth)
                ' Air temperature where the two parts meet: the leaving temperature less the rise
                ' caused by desuperheating alone.
                nCondDB = nEndSeg - nBTU / (mnwa60 * nF)
                ' With air at or above saturation temperature at that point, no condensing heat
                ' can flow, so the guess is cut to 80%.
                If nCondDB >= mcp.nTr Then
                    ' `And` binds tighter than `Or`, so this keeps the smallest guess seen in this
                    ' state, or the first one.
                    If nPrevBTU > 0 And myDPM(j) < nPrevBTU Or nPrevBTU = 0 Then
                        nPrevBTU = myDPM(j)
                    End If
                    nCurOx = 2
                Else
                    ' Log-mean temperature difference of the condensing part, with refrigerant
                    ' held at nTr while air warms from nEntDB to nCondDB.
                    nSLDT = (mcp.nTr - nCondDB - (nEndDPM - nEntDB)) / System.Math.Log((mcp.nTr - nCondDB) / (nEndDPM - nEntDB))
                    ' Log-mean difference of the desuperheating part in counterflow: vapor entry
                    ' meets leaving air, saturation meets air at nCondDB.
                    nEnth3 = (mcp.nTr - nCondDB - (mcp.nEntFluidTemp - nEndSeg)) / System.Math.Log((mcp.nTr - nCondDB) / (mcp.nEntFluidTemp - nEndSeg))

                    ' Surface the desuperheating part needs, from load times resistance over
                    ' temperature difference; nRmD is the available surface in the same relation.
                    nBTUcond = nBTU * (nAsubUnc + nRaw + nRmW) / nEnth3
                    ' If desuperheating alone needs all the surface, its load scales down by the
                    ' ratio available over required and nothing condenses.
                    If nBTUcond >= nRmD Then
                        nBTUout = nBTU * nRmD / nBTUcond
                        mcp.nCondensate = 0
                    Else
                        ' Leftover surface condenses; with nRmD 100 and 80 needed, the remaining
                        ' 20 carries load at the condensing log-mean difference.
                        nCondLoss = (nRmD - nBTUcond) * nSLDT / (nAsubUnc + nRaw + nRmW)
                        nBTUout = nBTU + nCondLoss
                        ' Condensing load divided by enthalpy per pound gives the refrigerant mass
                        ' condensed.
                        mcp.nCondensate = nCondLoss / nSubCoolEnt
                        nCondPct = Int(mcp.nCondensate / nC22 * 100)
                    End If
                End If
            Else
                ' Vapor stays superheated, so its leaving temperature follows from leaving
                ' enthalpy at saturation temperature nTr.
                nEndDPM = CC_GetR22VaporTemp(mcp.sRefrigerant, mcp.nTr, nEnthalpyout)
                ' Counterflow log-mean difference between vapor and air over the whole coil.
                nSHLmtd = (mcp.nEntFluidTemp - nEndSeg - (nEndDPM - nEntDB)) / System.Math.Log((mcp.nEntFluidTemp - nEndSeg) / (nEndDPM - nEntDB))
                nBTUout = nRmD * nSHLmtd / (nAsubUnc + nRaw + nRmW)
                mcp.nCondensate = 0
            End If

            '---------------------------------------------------------------------------------------
            If System.Math.Abs(myDPM(j) - nBTUout) / nBTUout <= 0.01 And nCurOx = 0 Or j = 50 Then
                k = 1
                If j = 50 Then nBTUout = (myDPM(j) + myDPM(j - 1)) / 2
            Else
                j = j + 1
                If nCurOx = 1 Then
                    ' Overshoot of air temperature halves the previous pass's result for the next
                    ' guess.
                    myDPM(j) = nBTUout / 2
                ElseIf nCurOx = 2 Then
                    myDPM(j) = nBTUout * 0.8
                Else
                    ' Moves halfway from the guess to the computed load; guess 10000 and result
                    ' 12000 give 11000.
                    myDPM(j) = myDPM(j - 1) + (nBTUout - myDPM(j - 1)) / 2
                End If
            End If
        Loop While k <> 1

        ' Leaving air enthalpy is entering enthalpy plus the load spread over the air flow mnwa60.
        nEnthalphy = nEnth1 + nBTUout / mnwa60
        mcp.nLatWB = CC_nEnthalphySatTemp(nEnthalphy, nEntDB, nLATwbout, nOx)
        ' nEndSeg came from the last guess, before the pass recomputed the load.
        mcp.nLatDB = nEndSeg
        ' Sensible gain is measured from the coil's original entering air mcp.nEatDb, not from
        ' this coil's entering temperature.
        mcp.nQs = mnwa60 * nF * (mcp.nLatDB - mcp.nEatDb)
        fds.nQt = nBTUout
        ' Saturation temperature if condensing occurred, else the superheated vapor's leaving
        ' temperature.
        mcp.nLvgFluidTemp = nEndDPM
    End Sub

    ''' <summary>
    ''' Iterates evaporator load until the air-side states, wet or dry surface split and surface
    ''' capacity agree, then applies the superheat factor and sets leaving air, refrigerant flow and
    ''' tube velocity.
    ''' </summary>
    Public Sub CC_DoEvapCalc(ByVal nEnthalpy As Single)

        Dim nHtc As Single, nSHout As Single, nDtof As Single
        Dim nB1 As Single, nMaxSuct As Single, nMaxSuct2 As Single, nMaxSuct3 As Single, nMaxAir As Single
        Dim nMSRB As Single, nT_Dry As Single, nBTULatSat As Single, nBTULatEvap As Single, nLatDDwpManometer As Single, nGrains As Single
        Dim nOXsub As Boolean, nBF As Single, nderat As Single, nMBG As Single
        Dim nTSEC As Single, n12 As Single
        Dim nRe As Single, nC0 As Single, nC1 As Single, nC2 As Single, nC3 As Single
        Dim i As Integer, bOK As Integer, j As Integer, nEvapTemp As Single
        Dim nDewp As Single, ndensity As Single, nGRsat As Single, nHout As Single
        Dim nPreGr As Single, nCsub2 As Single, nCSubA As Single, nELD As Single, nEnthRejTed As Single
        Dim nHsubs As Single, nTa As Single, nTSECb As Single, nGrainRejTed As Single
        Dim nsuperdirt As Single, nTD As Single, nBTUcond As Single, nBTUsubo As Single, nAsubUnc As Single, nJ6 As Single
        Dim nBTUsub2() As Single, nBTUsw As Single
        Dim nExitEnth As Single, nHGsubg As Single, nHswvb As Single, nRcw As Single, np As Single, na As Single
        Dim nLAtwb As Single, nLatDB As Single

        ' Any runtime error shows its description in a message box and leaves mcp with whatever
        ' was written before it.
        On Error GoTo L3
        ReDim nBTUsub2(50)
        ' First load guess; up to 50 retries follow.
        nBTUsub2(0) = 10000.0#
        nGrains = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)  '  Calculate grains at EAT
        ' nEnthalpy is passed ByVal and replaced here, so the caller's value is not used.
        nEnthalpy = LCEnthalpy(mcp.nEatDb, nGrains)  '  Calculate enthalpy at EAT
        nDewp = LCDewpoint(nGrains, mcp.iAltitude)  '  Calculate dewpoint temp
        nGRsat = LCSatGrains(nDewp, mcp.iAltitude)  '  Calculate grains at Dewp
        nHout = LCEnthalpy(nDewp, nGRsat)  '  Calculate enthalpy at sat dewp temp
        ndensity = LCDENSITY(mcp.nEatDb, nGrains, mcp.iAltitude)  '  Calculate density
        nPreGr = nGrains
        mcp.nLatDB = mcp.nEatDb
        nEvapTemp = mcp.nEvapTemp
        mcp.nLvgFluidTemp = nEvapTemp
        j = 0
        ' Refrigerant-specific line in evaporating temperature that later divides the load to give
        ' refrigerant mass flow.
        If (mcp.sRefrigerant = "22" Or mcp.sRefrigerant = "R-22") Then
            nBF = 94.885065 - 0.20420779 * nEvapTemp
        ElseIf mcp.sRefrigerant = "12" Or mcp.sRefrigerant = "R-12" Then
            nBF = 69.033929 - 0.12071429 * nEvapTemp
        ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then
            nBF = 105.76255 - 0.31275758 * nEvapTemp
        ElseIf mcp.sRefrigerant = "407C" Or mcp.sRefrigerant = "R-407C" Then
            nBF = 94.885065 - 0.20420779 * nEvapTemp
        ElseIf mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then
            nBF = 94.885065 - 0.20420779 * nEvapTemp
        ElseIf mcp.sRefrigerant = "134A" Or mcp.sRefrigerant = "R-134A" Then
            nBF = 91.491818 - 0.18663636 * nEvapTemp
        End If

        i = 0
        Do
            '--------------------------------------------------------------------------------------------
            bOK = 0
            ' mcp.nQt holds the guess until one of the surface branches replaces it with the
            ' computed load.
            mcp.nQt = nBTUsub2(i) 'Set the total load equal to the estimated load at this iteration
            nB1 = LCDENSITY(mcp.nLatDB, nPreGr, mcp.iAltitude)
            ' Averages entering and last-pass leaving grains, halved after dividing by 7000, for a
            ' mean specific heat.
            nDtof = (nGrains + nPreGr) / 14000.0!
            nCSubA = 0.24 + 0.444 * nDtof 'avg. cp of air and gr. vapor across evaporator
            ' Enthalpy carried off by condensate: grains removed times 1 Btu per pound per degree
            ' above 32 °F at leaving wet bulb.
            nBTULatSat = (nGrains - nPreGr) * 1.0! * (mcp.nLatWB - 32.0!) / 7000.0!
            ' Leaving air enthalpy from an energy balance on the guessed load.
            nLatDDwpManometer = nEnthalpy - mcp.nQt / mnwa60 - nBTULatSat
            mcp.nLatWB = CC_nEnthalphySatTemp(nLatDDwpManometer, mcp.nEatDb, mcp.nEatWb, nOXsub)
            If (mcp.sRefrigerant = "22" Or mcp.sRefrigerant = "R-22") Then
                mcp.nMass = mcp.nQt / nBF / 0.955
                nRe = 0.185
            ElseIf mcp.sRefrigerant = "12" Or mcp.sRefrigerant = "R-12" Then
                mcp.nMass = mcp.nQt / nBF / 0.955 * 1.088
            ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then
                mcp.nMass = mcp.nQt / nBF / 0.955 * 0.913
                nC0 = 0.06395995
                nC1 = 0.0002808787
                nC2 = -7.26473E-08
                nC3 = 2.661267E-12
                nRe = nC0 + nC1 * (nEvapTemp + 459.67) + nC2 * (nEvapTemp + 459.67) ^ 2 + nC3 * (nEvapTemp + 459.67) ^ 3
            ElseIf mcp.sRefrigerant = "407C" Or mcp.sRefrigerant = "R-407C" Then
                mcp.nMass = mcp.nQt / nBF / 0.955 * 0.957
            ElseIf mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then
                mcp.nMass = mcp.nQt / nBF / 0.955 * 0.899
            ElseIf mcp.sRefrigerant = "134A" Or mcp.sRefrigerant = "R-134A" Then
                mcp.nMass = mcp.nQt / nBF / 0.955 * 1.004
                nRe = 0.222
            End If
            mcp.nmAssvel = mcp.nMass / mnaix

            ' A non-positive leaving enthalpy means the guess is far too large, so it is halved
            ' without further work.
            If nLatDDwpManometer <= 0 Then
                bOK = 1
                GoTo L2
            End If
            '/////////////////////////////////////////////////////////////////////////////////////
            nHtc = mnSrb / CC_nHSubI()
            nSHout = (nHtc + mnRmD) / (nCSubA * mnRad)
            ' Air enthalpy at which the surface just reaches the entering dewpoint: the coil is
            ' fully wet if this exceeds entering enthalpy, partly wet if it lies between leaving
            ' and entering, and dry otherwise.
            nMSRB = (nDewp - nEvapTemp + nSHout * nHout) / nSHout
            If nMSRB < nEnthalpy And nMSRB > nLatDDwpManometer Then
                nTa = nEvapTemp
                nHsubs = nLatDDwpManometer
                Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                nT_Dry = nTSEC
                ' Partly wet: mean surface temperature between the leaving-end surface and the
                ' dewpoint.
                nTSEC = (nT_Dry + nDewp) / 2
            Else
                If nMSRB >= nEnthalpy Then
                    nTa = nEvapTemp
                    nHsubs = nLatDDwpManometer
                    Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                    nT_Dry = nTSEC
                    nTa = nEvapTemp
                    nHsubs = nEnthalpy
                    Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                    nTSECb = nTSEC
                    ' Fully wet: mean of the surface temperatures at both air ends.
                    nTSEC = (nT_Dry + nTSECb) / 2
                Else
                    ' A dry coil skips the wet-surface property step.
                    GoTo L0
                End If
            End If
            nGrainRejTed = LCSatGrains(nTSEC, mcp.iAltitude)
            nELD = LCEnthalpy(nTSEC, nGrainRejTed)
            nTSEC = nTSEC - 0.01
            nGrainRejTed = LCSatGrains(nTSEC, mcp.iAltitude)
            nEnthRejTed = LCEnthalpy(nTSEC, nGrainRejTed)
            ' Slope of saturated air enthalpy against temperature from a 0.01 °F step at the mean
            ' surface temperature, over air specific heat.
            nCsub2 = (nELD - nEnthRejTed) / (0.01 * nCSubA)
            CC_GetRSubM(nCsub2, mcp.nkf, mcp.nFD, mcp.nAsubS, mcp.nAsubP, mcp.iTubeQty)
            ' Repeats the wet/dry split with the wet-surface terms mnRmW and mnRaw after
            ' CC_GetRSubM has run.
            nSHout = (nHtc + mnRmW) / (nCSubA * mnRaw)
            nMSRB = (nDewp - nEvapTemp + nSHout * nHout) / nSHout
            If nMSRB >= nEnthalpy Then
                mbIsDryCoil = False
                nTa = nEvapTemp
                nHsubs = nEnthalpy
                Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                nTSECb = nTSEC
                nTa = nEvapTemp
                nHsubs = nLatDDwpManometer
                Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                nT_Dry = nTSEC
                nGRsat = LCWBtoGR(nTSECb, nTSECb, mcp.iAltitude)
                nHGsubg = LCEnthalpy(nTSECb, nGRsat)
                nGRsat = LCWBtoGR(nT_Dry, nT_Dry, mcp.iAltitude)
                nHswvb = LCEnthalpy(nT_Dry, nGRsat)
                ' A non-positive driving difference means the guess is infeasible; it is halved
                ' and kept as a ceiling on later wet loads.
                If (nEnthalpy <= nHGsubg) Or (nLatDDwpManometer <= nHswvb) Or nDewp <= nEvapTemp Or nT_Dry <= nEvapTemp Then
                    bOK = 1
                    nMaxSuct2 = mcp.nQt
                    GoTo L2
                End If
                nRcw = (nEnthalpy - nHGsubg - (nLatDDwpManometer - nHswvb)) / System.Math.Log((nEnthalpy - nHGsubg) / (nLatDDwpManometer - nHswvb))
                ' Log-mean difference between surface and refrigerant across the wet coil, which
                ' the load relation below uses.
                nderat = (nTSECb - nT_Dry) / System.Math.Log((nTSECb - nEvapTemp) / (nT_Dry - nEvapTemp))
                nBTUsw = mnAsubO * nderat / (mnRmW + nHtc)
                mcp.nQt = nBTUsw
                nGRsat = LCWBtoGR(nEvapTemp, nEvapTemp, mcp.iAltitude)
                nHsubs = LCEnthalpy(nEvapTemp, nGRsat)
                nBTULatEvap = (nGrains - nGRsat) * 1.0! * (nEvapTemp - 32.0!) / 7000.0!
                ' Largest possible removal, air leaving saturated at evaporating temperature, caps
                ' the load.
                n12 = mnwa60 * (nEnthalpy - nHsubs - nBTULatEvap)
                If mcp.nQt > n12 Then mcp.nQt = n12
                If (nMaxSuct2 > 0) And (mcp.nQt > nMaxSuct2) Then mcp.nQt = nMaxSuct2
                ' Bypass factor e^-np gives effective surface enthalpy and then leaving dry bulb
                ' as surface temperature plus that fraction of entering-to-surface difference.
                np = mnAsubO / (mnRad * mnwa60 * nCSubA)
                nExitEnth = 1 / System.Math.Exp(np)
                nLAtwb = nEnthalpy - (nEnthalpy - nLatDDwpManometer) / (1 - nExitEnth)
                nLatDB = CC_nEnthalphySatTemp(nLAtwb, mcp.nEatDb, mcp.nEatWb, nOXsub)
                mcp.nLatDB = nLatDB + nExitEnth * (mcp.nEatDb - nLatDB)
                mcp.npercentwet = 1
                nsuperdirt = 1
                ' After 25 retries the step toward the computed load is halved to damp
                ' oscillation.
                If i > 25 Then nsuperdirt = 0.5
            End If
            If nMSRB < nEnthalpy And nMSRB > nLatDDwpManometer Then
                mbIsDryCoil = False
                ' Air temperature where the coil turns wet, after sensible cooling from entering
                ' enthalpy down to nMSRB.
                nJ6 = mcp.nEatDb - (nEnthalpy - nMSRB) / nCSubA
                nTa = nEvapTemp
                nHsubs = nLatDDwpManometer
                Call CC_GetSurfTemp(nSHout, nTa, nHsubs, nTSEC)
                nT_Dry = nTSEC
                nGRsat = LCWBtoGR(nT_Dry, nT_Dry, mcp.iAltitude)
                nHswvb = LCEnthalpy(nT_Dry, nGRsat)
                ' Any non-positive temperature or enthalpy difference makes the log means
                ' undefined, so the guess is cut to 80% and kept as a ceiling.
                If (nMSRB <= nHout) Or (nLatDDwpManometer <= nHswvb) Or (nDewp <= nEvapTemp) Or (nT_Dry <= nEvapTemp) Or (mcp.nEatDb <= nEvapTemp) Or (nJ6 <= nEvapTemp) Then
                    bOK = 2
                    nMaxSuct3 = mcp.nQt
                    GoTo L2
                End If
                nRcw = (nMSRB - nHout - (nLatDDwpManometer - nHswvb)) / System.Math.Log((nMSRB - nHout) / (nLatDDwpManometer - nHswvb))
                nderat = (nDewp - nT_Dry) / System.Math.Log((nDewp - nEvapTemp) / (nT_Dry - nEvapTemp))
                ' Dry section: log-mean air-to-refrigerant difference from entering air down to
                ' the wet boundary.
                nTD = (mcp.nEatDb - nJ6) / System.Math.Log((mcp.nEatDb - nEvapTemp) / (nJ6 - nEvapTemp))
                nB1 = mnwa60 * nCSubA * (mcp.nEatDb - nJ6)
                ' Surface needed by the dry section, its sensible load times resistance over
                ' temperature difference.
                nBTUcond = nB1 * (nHtc + mnRad + mnRmD) / nTD
                nBTUsubo = mnwa60 * (nMSRB - nLatDDwpManometer - nBTULatSat)
                ' Surface needed by the wet section, from its enthalpy-based load and the wet
                ' resistance.
                nAsubUnc = nBTUsubo * (mnRmW + nHtc) / nderat
                ' Fraction of required surface that is wet, before scaling to the real surface.
                mcp.npercentwet = nAsubUnc / (nAsubUnc + nBTUcond)
                ' Fits both sections to surface mnAsubO; with 100 available, 60 dry and 80 wet,
                ' dry runs in full and wet scales by (100 - 60) / 80 = 0.5.
                If mnAsubO < nBTUcond Then
                    nB1 = nB1 * mnAsubO / nBTUcond
                    nBTUsubo = 0
                Else
                    If mnAsubO < nBTUcond + nAsubUnc Then
                        nB1 = nB1
                        nBTUsubo = nBTUsubo * (mnAsubO - nBTUcond) / nAsubUnc
                    Else
                        nB1 = nB1 * mnAsubO / (nBTUcond + nAsubUnc)
                        nBTUsubo = nBTUsubo * mnAsubO / (nAsubUnc + nBTUcond)
                    End If
                End If
                mcp.nQt = nB1 + nBTUsubo
                nGRsat = LCWBtoGR(nEvapTemp, nEvapTemp, mcp.iAltitude)
                nHsubs = LCEnthalpy(nEvapTemp, nGRsat)
                nBTULatEvap = (nGrains - nGRsat) * 1.0! * (nEvapTemp - 32.0!) / 7000.0!
                ' Air leaving saturated at evaporating temperature bounds the load, as in the
                ' fully wet branch.
                nMaxAir = mnwa60 * (nEnthalpy - nHsubs - nBTULatEvap)
                If mcp.nQt > nMaxAir Then mcp.nQt = nMaxAir
                If nMaxSuct3 > 0.0# Then
                    If mcp.nQt > nMaxSuct3 Then
                        mcp.nQt = nMaxSuct3
                    End If
                End If
                na = mnAsubO / (mnRad * mnwa60 * nCSubA)
                nExitEnth = (1 / System.Math.Exp(na))
                nLAtwb = nEnthalpy - (nEnthalpy - nLatDDwpManometer) / (1 - nExitEnth)
                nLatDB = CC_nEnthalphySatTemp(nLAtwb, mcp.nEatDb, mcp.nEatWb, nOXsub)
                mcp.nLatDB = nLatDB + nExitEnth * (mcp.nEatDb - nLatDB)
                nsuperdirt = 1
                If i > 25 Then nsuperdirt = 0.5
                ' Damping drops further after 40 retries in the partly wet case.
                If i > 40 Then nsuperdirt = 0.25
            End If
            If nMSRB <= nLatDDwpManometer Then
L0:
                mbIsDryCoil = True
                ' Dry coil: leaving dry bulb from a purely sensible balance on the current load.
                mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nCSubA)
                ' Air at or below evaporating temperature cannot give a log mean, so the guess is
                ' cut to 80% and kept as a ceiling.
                If (mcp.nEatDb <= nEvapTemp) Or (mcp.nLatDB <= nEvapTemp) Then
                    bOK = 2
                    nMaxSuct = mcp.nQt
                    GoTo L2
                End If
                nTD = (mcp.nEatDb - nEvapTemp - (mcp.nLatDB - nEvapTemp)) / System.Math.Log((mcp.nEatDb - nEvapTemp) / (mcp.nLatDB - nEvapTemp))
                nB1 = mnAsubO * nTD / (nHtc + mnRad + mnRmD)
                mcp.npercentwet = 0
                mcp.nQt = nB1
                ' A dry coil may cool air only to about its dewpoint enthalpy, plus a 100 margin.
                nMBG = mnwa60 * (nEnthalpy - nHout) + 100
                If mcp.nQt > nMBG Then mcp.nQt = nMBG
                If nMaxSuct > 0.0# Then
                    If mcp.nQt > nMaxSuct Then
                        mcp.nQt = nMaxSuct
                    End If
                End If
                nsuperdirt = 1
            End If

            ' Keeps leaving dry bulb above wet bulb and evaporating temperature so the humidity
            ' call below gets a valid state.
            If mcp.nLatDB < mcp.nLatWB Then mcp.nLatDB = mcp.nLatWB + 0.01
            If mcp.nLatDB < nEvapTemp Then mcp.nLatDB = nEvapTemp + 0.1
            nPreGr = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            ' Leaving moisture is never above entering moisture, and a dry coil removes none.
            If mbIsDryCoil Or nPreGr > nGrains Then nPreGr = nGrains
            '-------------------------------------------------------------------------------
L2:
            ' Converged when within 500 of the guess on a usable pass; jumps that land here skip
            ' the leaving-state update above.
            If System.Math.Abs(nBTUsub2(i) - mcp.nQt) <= 500 And bOK = 0 Then
                j = 1
            Else
                ' After 50 retries the load is the average of the last two guesses.
                If i = 50 Then
                    j = 1
                    mcp.nQt = (nBTUsub2(i) + nBTUsub2(i - 1)) / 2
                Else
                    i = i + 1
                    If bOK = 1 Then
                        nBTUsub2(i) = nBTUsub2(i - 1) / 2
                    ElseIf bOK = 2 Then
                        nBTUsub2(i) = nBTUsub2(i - 1) * 0.8
                    Else
                        ' Both branches step toward the computed load by half the gap times the
                        ' damping; guess 10000, result 14000 and damping 1 give 12000.
                        If mcp.nQt > nBTUsub2(i - 1) Then
                            nBTUsub2(i) = nBTUsub2(i - 1) + nsuperdirt * (mcp.nQt - nBTUsub2(i - 1)) / 2
                        Else
                            nBTUsub2(i) = nBTUsub2(i - 1) - nsuperdirt * (nBTUsub2(i - 1) - mcp.nQt) / 2
                        End If
                    End If
                End If
            End If
            '------------------------------------------------------------------------------------------------
        Loop While j <> 1

        '--------------------------------------------------------------------------------------------
        Call CC_nEvapSuperHeat()
        ' Wet coil: scales the load by mcp.nEvapSuperHeat and re-derives leaving state in two
        ' passes, since cp and condensate enthalpy depend on leaving grains.
        If Not mbIsDryCoil Then
            mcp.nQt = mcp.nQt * mcp.nEvapSuperHeat
            For j = 1 To 2
                nB1 = LCDENSITY(mcp.nLatDB, nPreGr, mcp.iAltitude)
                nDtof = (nGrains + nPreGr) / 14000.0!
                nCSubA = 0.24 + 0.444 * nDtof 'avg. cp of air and gr. vapor across evaporator
                nBTULatSat = (nGrains - nPreGr) * 1.0! * (mcp.nLatWB - 32.0!) / 7000.0!
                nLatDDwpManometer = nEnthalpy - mcp.nQt / mnwa60 - nBTULatSat
                mcp.nLatWB = CC_nEnthalphySatTemp(nLatDDwpManometer, mcp.nEatDb, mcp.nEatWb, nOXsub)
                na = mnAsubO / (mnRad * mnwa60 * nCSubA)
                nExitEnth = 1 / System.Math.Exp(na)
                nLAtwb = nEnthalpy - (nEnthalpy - nLatDDwpManometer) / (1 - nExitEnth)
                nLatDB = CC_nEnthalphySatTemp(nLAtwb, mcp.nEatDb, mcp.nEatWb, nOXsub)
                mcp.nLatDB = nLatDB + nExitEnth * (mcp.nEatDb - nLatDB)
                If mcp.nLatDB < mcp.nLatWB Then mcp.nLatDB = mcp.nLatWB + 0.1
                nPreGr = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            Next
            mcp.nQs = mnwa60 * nCSubA * (mcp.nEatDb - mcp.nLatDB)
            ' Sensible load at or above total means no latent load remains, so the dry-coil
            ' recalculation follows. It applies the superheat factor itself, so it is taken off
            ' here first.
            If (mcp.nQs / mcp.nQt >= 1) Then mbIsDryCoil = True : mcp.nQt = mcp.nQt / mcp.nEvapSuperHeat
        End If
        ' Dry coil: applies the superheat factor, recomputes leaving state in two passes, and
        ' counts the whole load as sensible.
        If mbIsDryCoil Then
            mcp.nQt = mcp.nQt * mcp.nEvapSuperHeat
            For j = 1 To 2
                nB1 = LCDENSITY(mcp.nLatDB, nPreGr, mcp.iAltitude)
                nDtof = (nGrains + nPreGr) / 14000.0!
                nCSubA = 0.24 + 0.444 * nDtof 'avg. cp of air and gr. vapor across evaporator
                nLatDDwpManometer = nEnthalpy - mcp.nQt / mnwa60
                mcp.nLatWB = CC_nEnthalphySatTemp(nLatDDwpManometer, mcp.nEatDb, mcp.nEatWb, nOXsub)
                mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nCSubA)
                nPreGr = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            Next
            mcp.nQs = mcp.nQt
        End If
        ' Final leaving humidity from the last pass.
        mcp.nLatGrain = nPreGr
        Call CC_DoRefrigerantProp(mcp.nEvapTemp, 1)
        ' Refrigerant mass flow over density, per minute, spread over mnaix, giving tube velocity.
        mcp.nFluidTubeVel = mcp.nMass / mcp.ndensity / 60.0! / mnaix
        Exit Sub
L3:
        MsgBox("At CC_SimpleEvapCalc " & vbLf & Err.Description)
    End Sub

End Module
