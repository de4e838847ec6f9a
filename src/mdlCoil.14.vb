' Works out coil performance for a refrigerant evaporator, a steam coil and an air-cooled
' condensing coil, mixes up to four air streams, and gives refrigerant saturation pressure and
' temperature. The evaporator and condenser routines guess a total load, model the coil from that
' guess, and move the next guess toward the result until the two agree. All routines share state
' through the mcp record and the module fields (mnwa60, mnaix, mnAsubO, mnRad, mnRaw, mnRmD,
' mnSrb, mncpa). They write results back into mcp. Several of these fields are divisors, so they
' must be set before a calculation runs; CC_DoInitializeModLevelVar zeroes them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module mdlCoil


    ''' <summary>
    ''' Each pass takes the guessed load nQtN(iCount1) and derives the leaving air enthalpy and the
    ''' refrigerant flow. Then nHfluid, compared with the entering and leaving enthalpies, sorts the
    ''' coil into exactly one of three cases: fully wet, wet over part of the coil, or dry. Only
    ''' that case's capacity formula runs, and the next guess is damped toward its result.
    ''' </summary>
    Public Sub CC_DoNewEvapCalc(ByVal nEnthalpy As Single)
        Dim bIter As Boolean
        Dim nRH1 As Single
        Dim i, iCount1 As Integer
        Dim iBalance, iLimitQt As Integer
        Dim nCompFactor As Single

        'Initialize variables
        Dim nLatGrainEnt, nDensityEnt, nEnthalpyEnt, nDewPointEnt, nSatGrains, nEnthalpyDew As Single
        Dim nEntFluidEnth, nLvgFluidEntropy As Single
        Dim nEnthalpy1, nEnthalpy2, nDensity As Single
        Dim nEnthalpy1x, nEnthalpy2x, nEnthInf As Single
        Dim nLatGrain As Single
        Dim nCptz, nTf, nHsat, nHsat2, nHfluid, nTs As Single
        Dim nQt1, nQt2, nQt3, nQtWet, nQtDry, nQtLim As Single
        Dim nSsat, nSubI, nRows As Single
        Dim RSubS, nRSubM, nRSubMW, L As Single
        Dim FacePd, nFluidT, dwecpadx1 As Single
        Dim nSubTstar, nSubX, nSubW, nSubY, nSubL, nSubH As Single
        Dim nSubQs, nSubQw, nSubQt, nSubQtStar As Single
        Dim nStarget2, nCpaavg, nSGR, dxSatds As Single
        Dim nEvaOut1, nLatWB2 As Single

        ' Any runtime error shows a message and leaves the mcp fields as the last finished step
        ' set them.
        On Error GoTo Err_Renamed
        ' Holds the history of guesses. The loop stops by pass 20, so only the low entries are
        ' ever filled.
        Dim nQtN(50) As Single

        ' The first guess scales with mcp.nTon. A zero or negative tonnage falls back to the
        ' one-ton guess.
        If mcp.nTon > 0 Then
            nQtN(0) = mcp.nTon * 11997
        Else
            nQtN(0) = 11997
        End If

        ' Sets the entering air state. nEnthalpyDew, the saturated enthalpy at the entering dew
        ' point, is later the wet/dry threshold for nHfluid.
        nLatGrainEnt = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        nRH1 = LCRH(mcp.nEatDb, nLatGrainEnt, mcp.iAltitude)
        nDensityEnt = LCDENSITY(mcp.nEatDb, nLatGrainEnt, mcp.iAltitude)
        nEnthalpyEnt = LCEnthalpy(mcp.nEatDb, nLatGrainEnt)
        nDewPointEnt = LCDewpoint(nLatGrainEnt, mcp.iAltitude)
        nSatGrains = LCSatGrains(nDewPointEnt, mcp.iAltitude)
        nEnthalpyDew = LCEnthalpy(nDewPointEnt, nSatGrains)
        ' Leaving grains start equal to entering grains, so the condensate term L is zero on the
        ' first pass.
        nLatGrain = nLatGrainEnt
        mcp.nLatDB = mcp.nEatDb
        nSubTstar = mcp.nEvapTemp

        nEntFluidEnth = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nCondensingTemp, mcp.nCondensingTemp - mcp.nCondsubcool - 0.001, nDensity)
        mcp.nEntFluidTemp = mcp.nEvapTemp
        ' Keeps the leaving refrigerant at least one degree below entering air. For example, EatDb
        ' 80, evaporating 45 and superheat 40 gives 85 >= 80, so superheat becomes 80-45-1 = 34
        ' and the leaving fluid is 79.
        If mcp.nEvapTemp + mcp.iEvapSuperHeat >= mcp.nEatDb Then
            mcp.iEvapSuperHeat = mcp.nEatDb - mcp.nEvapTemp - 1 ' added to avoid out of range error 5-13-04
        End If

        mcp.nLvgFluidTemp = mcp.nEvapTemp + mcp.iEvapSuperHeat
        CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nEvapTemp, mcp.nEvapTemp + mcp.iEvapSuperHeat + 0.001, nEnthalpy2, nLvgFluidEntropy, 0)

        ' itterations to force Qt to balance
        iBalance = 0
        Do
            ' iLimitQt is 0 on a normal pass. It is 1 when the next guess must be halved and 2
            ' when it must be cut by 20%. It is set wherever a log-mean term would lose its
            ' meaning.
            iLimitQt = 0
            mcp.nQt = nQtN(iCount1)

            ' Humid specific heat is 0.24 + 0.444 times the humidity ratio, using the mean of
            ' entering and leaving grains. For example, 70 and 60 grains give nTf = 130/14000 =
            ' 0.00929 and nCptz = 0.2441.
            nTf = (nLatGrainEnt + nLatGrain) / 14000
            nCptz = 0.24 + 0.444 * nTf
            ' Condensate enthalpy: grains removed, divided by 7000, times (leaving wet bulb - 32).
            ' The leaving wet bulb comes from the previous pass.
            L = (nLatGrainEnt - nLatGrain) * 1 * (mcp.nLatWB - 32) / 7000
            ' The leaving enthalpy drops by load/mnwa60 and by the condensate term. nEnthalpy1
            ' then gives the new leaving wet bulb.
            nEnthalpy1 = nEnthalpyEnt - mcp.nQt / mnwa60 - L
            mcp.nLatWB = CC_nEnthalphySatTemp(nEnthalpy1, mcp.nEatDb, mcp.nEatWb, bIter)
            mcp.nMass = mcp.nQt / (nEnthalpy2 - nEntFluidEnth)
            mcp.nmAssvel = mcp.nMass / mnaix

            'Begin logic to check for superheat temp and enthalpy greater than Dew point temp and entht
            If nEnthalpy1 <= 0 Then
                ' A leaving enthalpy at or below zero means the guess is too large. The pass skips
                ' straight to the balance test with a flag to halve the guess.
                iLimitQt = 1
                GoTo CheckQtAgainstHeatTrans
            End If
            RSubS = mnSrb / CC_nHSubI()
            nRSubM = (RSubS + mnRmD) / (nCptz * mnRad)

            ' nSsat is the rise in refrigerant temperature per unit of air enthalpy drop across
            ' the coil.
            nSsat = (mcp.nLvgFluidTemp - nSubTstar) / (nEnthalpyEnt - nEnthalpy1)
            ' Solves for the air enthalpy at which the surface, modelled through ratio nRSubM
            ' along the straight fluid line, reaches the entering dew point. The line is Tf(h) =
            ' Tlvg - nSsat*(Hent - h), and the condition is h - Hdew = (Tdew - Tf(h))/nRSubM.
            nHfluid = (nDewPointEnt - mcp.nLvgFluidTemp + nSsat * nEnthalpyEnt + nRSubM * nEnthalpyDew) / (nRSubM + nSsat)
            ' If the crossing falls inside the coil, the surface estimate is the average of the
            ' leaving-end surface temperature and the dew point.
            If nHfluid < nEnthalpyEnt And nHfluid > nEnthalpy1 Then 'one or both tubes are wet
                FacePd = nRSubM
                nFluidT = nSubTstar
                dwecpadx1 = nEnthalpy1
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)
                nStarget2 = nTs
                nTs = (nStarget2 + nDewPointEnt) / 2
            ElseIf nHfluid >= nEnthalpyEnt Then 'one or both tubes are dry part of the time
                FacePd = nRSubM
                nFluidT = nSubTstar
                dwecpadx1 = nEnthalpy1
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)
                nStarget2 = nTs
                FacePd = nRSubM
                nFluidT = mcp.nLvgFluidTemp
                dwecpadx1 = nEnthalpyEnt
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)
                nCpaavg = nTs
                nTs = (nStarget2 + nCpaavg) / 2
            Else
                GoTo nextiteration
            End If
            'End of check for superheat temp and enthalpy greater than Dew point temp and entht

            'NOW find s sat at the approximated tstar
            nSatGrains = LCSatGrains(nTs, mcp.iAltitude)
            nHsat = LCEnthalpy(nTs, nSatGrains)
            ' CALC HSAT at TS - 0.01 degrees
            nTs = nTs - 0.01
            nSatGrains = LCSatGrains(nTs, mcp.iAltitude)
            nHsat2 = LCEnthalpy(nTs, nSatGrains)
            'CALC M FOR OUTLET OF FIRST ROW - fine check
            dxSatds = (nHsat - nHsat2) / (0.01 * nCptz)
            Call CC_GetRSubM(dxSatds, mcp.nkf, mcp.nFD, mcp.nAsubS, mcp.nAsubP, mcp.iTubeQty)

            ''''  CYCLE THROUGH EACH ROW with M' = nRSubM, going through the system with the slope of the
            ' saturated air and the actual performance curve.  REPEAT slope.

            nRSubMW = (RSubS + mnRmW) / (nCptz * mnRaw)
            ' Recomputes the crossing with the wet ratio nRSubMW. Only this value chooses among
            ' the three cases below, and they cannot overlap.
            nHfluid = (nDewPointEnt - mcp.nLvgFluidTemp + nSsat * nEnthalpyEnt + nRSubMW * nEnthalpyDew) / (nRSubMW + nSsat)
            'CHECK IF TUBE IS COLD OR DRY OR WET AT EXIT
            'S actual
            If nHfluid >= nEnthalpyEnt Then 'one or both tubes are dry part of the time

                ' Crossing at or above entering enthalpy: the surface is below dew point even at
                ' the inlet. npercentwet is set to 1 further down.
                mbIsDryCoil = False
                FacePd = nRSubMW
                nFluidT = mcp.nLvgFluidTemp
                dwecpadx1 = nEnthalpyEnt
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)
                nCpaavg = nTs
                FacePd = nRSubMW
                nFluidT = nSubTstar
                dwecpadx1 = nEnthalpy1
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)
                nStarget2 = nTs
                'find grains at average dew point temperature
                nSGR = LCWBtoGR(nCpaavg, nCpaavg, mcp.iAltitude)
                nEnthalpy1x = LCEnthalpy(nCpaavg, nSGR)
                nSGR = LCWBtoGR(nStarget2, nStarget2, mcp.iAltitude)
                nEnthalpy2x = LCEnthalpy(nStarget2, nSGR)

                ' Each end difference in the log means below must be positive. Otherwise the pass
                ' flags halving and records the current load in nQt2, which caps later wet
                ' results.
                If nEnthalpyEnt <= nEnthalpy1x Or nEnthalpy1 <= nEnthalpy2x Or nDewPointEnt <= mcp.nLvgFluidTemp Or nStarget2 <= nSubTstar Then ' added next lines
                    'check limits on tstars
                    iLimitQt = 1
                    nQt2 = mcp.nQt
                    GoTo CheckQtAgainstHeatTrans
                End If
                '7/3/03 replace wet bulb depression with log weighted
                nSubX = (nEnthalpyEnt - nEnthalpy1x - (nEnthalpy1 - nEnthalpy2x)) / _
                    Math.Log((nEnthalpyEnt - nEnthalpy1x) / (nEnthalpy1 - nEnthalpy2x))
                nSubW = (nCpaavg - mcp.nLvgFluidTemp - (nStarget2 - nSubTstar)) / _
                    Math.Log((nCpaavg - mcp.nLvgFluidTemp) / (nStarget2 - nSubTstar))
                ' Capacity is coil area times the log-mean enthalpy difference over nCptz*mnRaw.
                ' For example, end differences 10 and 4 give (10-4)/ln(2.5) = 6.55.
                nSubQt = mnAsubO * nSubX / (nCptz * mnRaw)


                mcp.nQt = nSubQt

                'check against original formula
                nSGR = LCWBtoGR(nSubTstar, nSubTstar, mcp.iAltitude)
                ' nQt1 is the load that would cool air to saturation at the evaporating
                ' temperature. It caps the wet result.
                dwecpadx1 = LCEnthalpy(nSubTstar, nSGR)

                nSubI = (nLatGrainEnt - nSGR) * 1 * (nSubTstar - 32) / 7000
                nQt1 = mnwa60 * (nEnthalpyEnt - dwecpadx1 - nSubI)

                If mcp.nQt > nQt1 Then mcp.nQt = nQt1

                If nQt2 > 0 And mcp.nQt > nQt2 Then mcp.nQt = nQt2
                ' nEvaOut1 = e^-nRows is the part of the air that behaves as bypassed. nEnthInf is
                ' the surface enthalpy that satisfies Hent - H1 = (1 - nEvaOut1)(Hent - nEnthInf).
                ' For example, nRows 2 gives 0.135, and Hent 30 with H1 24 gives 30 - 6/0.865 =
                ' 23.06.
                nRows = mnAsubO / (mnRad * mnwa60 * nCptz)
                nEvaOut1 = 1 / Math.Exp(nRows)
                nEnthInf = nEnthalpyEnt - (nEnthalpyEnt - nEnthalpy1) / (1 - nEvaOut1)
                nLatWB2 = CC_nEnthalphySatTemp(nEnthInf, mcp.nEatDb, mcp.nEatWb, bIter)
                ' Leaving dry bulb is the surface temperature plus the bypassed share of the
                ' entering difference.
                mcp.nLatDB = nLatWB2 + nEvaOut1 * (mcp.nEatDb - nLatWB2)
                mcp.npercentwet = 1
                nCompFactor = 1
                If iCount1 > 25 Then nCompFactor = 0.5

            End If 'end of DRY COIL = FALSE cases


            'Situation IIc or IId
            If nHfluid < nEnthalpyEnt And nHfluid > nEnthalpy1 Then 'one or both tubes are wet part of the time
                mbIsDryCoil = False
                ' nSubL is the air temperature where sensible cooling alone brings enthalpy down
                ' to nHfluid. nSubH is the fluid temperature at that point, never below the
                ' evaporating temperature.
                nSubL = mcp.nEatDb - (nEnthalpyEnt - nHfluid) / (nCptz)

                'make sure nSubH is not less than the evaporating temp in case of weird convergence
                nSubH = mcp.nLvgFluidTemp - nSsat * (nEnthalpyEnt - nHfluid)
                If nSubH < nSubTstar Then nSubH = nSubTstar

                FacePd = nRSubMW
                nFluidT = nSubTstar
                dwecpadx1 = nEnthalpy1
                CC_GetSurfTemp(FacePd, nFluidT, dwecpadx1, nTs)

                nStarget2 = nTs

                'find grains at average dew point temperature
                nSGR = LCWBtoGR(nStarget2, nStarget2, mcp.iAltitude)
                nEnthalpy2x = LCEnthalpy(nStarget2, nSGR)
                'check limits on tstars
                If nHfluid <= nEnthalpyDew Or nEnthalpy1 <= nEnthalpy2x _
                    Or nDewPointEnt <= nSubTstar Or nStarget2 <= nSubTstar _
                    Or mcp.nEatDb <= nSubTstar Or nSubL <= nSubTstar Then
                    iLimitQt = 2
                    nQt3 = mcp.nQt
                    GoTo CheckQtAgainstHeatTrans
                End If

                nSubX = (nHfluid - nEnthalpyDew - (nEnthalpy1 - nEnthalpy2x)) / Math.Log((nHfluid - nEnthalpyDew) / (nEnthalpy1 - nEnthalpy2x))
                nSubW = (nDewPointEnt - nStarget2) / Math.Log((nDewPointEnt - nSubTstar) / (nStarget2 - nSubTstar))
                ' When both end differences are equal the log is zero. The dry-section mean then
                ' falls back to the plain difference, so 20 and 20 gives nSubY = 20.
                If Math.Log((mcp.nEatDb - mcp.nLvgFluidTemp) / (nSubL - nSubH)) = 0 Then
                    nSubY = mcp.nEatDb - mcp.nLvgFluidTemp
                Else
                    nSubY = (mcp.nEatDb - mcp.nLvgFluidTemp - (nSubL - nSubH)) _
                    / Math.Log((mcp.nEatDb - mcp.nLvgFluidTemp) / (nSubL - nSubH))
                End If
                nSubQtStar = mnwa60 * (nCptz) * (mcp.nEatDb - nSubL)
                ' nSubQs and nSubQw are the areas each section needs for its load: load times
                ' resistance over the mean difference. npercentwet is the wet share of the needed
                ' area.
                nSubQs = nSubQtStar * (RSubS + mnRad + mnRmD) / nSubY
                nSubQt = mnwa60 * (nHfluid - nEnthalpy1 - L)

                'at this point, Qs and Qt are calculated on the basis of the target Tstar
                'Alternate method is employed for calculating Qt, with Et2 substituted for Et in this calculation
                'Final Qt is then found by using the fraction wet times dQt from alternate method to weight the actual dqt
                nSubQw = nSubQt * (nCptz * mnRaw) / nSubX
                mcp.npercentwet = nSubQw / (nSubQw + nSubQs)
                ' Compares available area mnAsubO with the needed areas. For example, needs of 30
                ' dry and 50 wet with 60 available take the middle branch, which scales the wet
                ' load by (60-30)/50 = 0.6.
                If mnAsubO < nSubQs Then 'entire Coil is dry
                    nSubQtStar = nSubQtStar * mnAsubO / nSubQs
                    nSubQt = 0
                ElseIf mnAsubO < (nSubQs + nSubQw) Then 'Coil is dry at entrance and wet at exit'

                    nSubQtStar = nSubQtStar
                    nSubQt = nSubQt * (mnAsubO - nSubQs) / nSubQw
                Else 'just use % wet times Q total
                    nSubQtStar = nSubQtStar * mnAsubO / (nSubQs + nSubQw)
                    nSubQt = nSubQt * mnAsubO / (nSubQw + nSubQs)
                End If

                ' Total is dry-section sensible plus wet-section load. It is then capped by
                ' saturation at the evaporating temperature (nQtWet) and by any earlier nQt3.
                mcp.nQt = nSubQtStar + nSubQt

                nSGR = LCWBtoGR(nSubTstar, nSubTstar, mcp.iAltitude)
                dwecpadx1 = LCEnthalpy(nSubTstar, nSGR)

                nSubI = (nLatGrainEnt - nSGR) * 1 * (nSubTstar - 32) / 7000

                nQtWet = mnwa60 * (nEnthalpyEnt - dwecpadx1 - nSubI)

                If mcp.nQt > nQtWet Then mcp.nQt = nQtWet
                If nQt3 > 0 And mcp.nQt > nQt3 Then mcp.nQt = nQt3
                nRows = mnAsubO / (mnRad * mnwa60 * nCptz)
                nEvaOut1 = 1 / Math.Exp(nRows)
                nEnthInf = nEnthalpyEnt - (nEnthalpyEnt - nEnthalpy1) / (1 - nEvaOut1)
                nLatWB2 = CC_nEnthalphySatTemp(nEnthInf, mcp.nEatDb, mcp.nEatWb, bIter)
                mcp.nLatDB = nLatWB2 + nEvaOut1 * (mcp.nEatDb - nLatWB2)
                nCompFactor = 1
                If iCount1 > 25 Then nCompFactor = 0.5
                If iCount1 > 40 Then nCompFactor = 0.25
            End If


            'Situation IIa

            If nHfluid <= nEnthalpy1 Then
' Entered either by the test above or by the jump from the first classification. In both cases the
' coil is treated as fully dry.
nextiteration:
                mbIsDryCoil = True
                ' Leaving dry bulb is the entering temperature minus load/(mnwa60*nCptz). Both
                ' ends must stay above the evaporating temperature for the log mean.
                mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nCptz)
                'check limits on tstars
                If mcp.nEatDb <= nSubTstar Or mcp.nLatDB <= nSubTstar Then
                    iLimitQt = 2
                    nQtLim = mcp.nQt
                    GoTo CheckQtAgainstHeatTrans
                End If
                nSubY = (mcp.nEatDb - mcp.nLvgFluidTemp - (mcp.nLatDB - nSubTstar)) _
                / Math.Log((mcp.nEatDb - mcp.nLvgFluidTemp) / (mcp.nLatDB - nSubTstar))

                ' Dry capacity is area times the counterflow log-mean temperature over the total
                ' dry resistance.
                nSubQtStar = mnAsubO * nSubY / (RSubS + mnRad + mnRmD)
                mcp.npercentwet = 0

                mcp.nQt = nSubQtStar
                ' Caps the dry load at the load that just reaches the entering dew-point enthalpy
                ' plus 100, and at any earlier nQtLim.
                nQtDry = mnwa60 * (nEnthalpyEnt - nEnthalpyDew) + 100
                If mcp.nQt > nQtDry Then mcp.nQt = nQtDry
                If nQtLim > 0 And mcp.nQt > nQtLim Then mcp.nQt = nQtLim
                nCompFactor = 1
            End If


            ' Keeps the leaving dry bulb above the leaving wet bulb and the evaporating
            ' temperature before leaving grains are derived.
            If mcp.nLatDB < mcp.nLatWB Then mcp.nLatDB = mcp.nLatWB + 0.01
            If mcp.nLatDB < nSubTstar Then mcp.nLatDB = nSubTstar + 0.1
            nLatGrain = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            'not allow greater than inlet slope
            If mbIsDryCoil Or nLatGrain > nLatGrainEnt Then nLatGrain = nLatGrainEnt

            ''''itteration to force Qt to balance

CheckQtAgainstHeatTrans:

            ' Balanced when the result is within 1% of the guess and no limit fired. For example,
            ' guess 36000 and result 36300 gives 300/36300 = 0.0083. At pass 20 the answer is the
            ' mean of the last two guesses.
            If Math.Abs(nQtN(iCount1) - mcp.nQt) / mcp.nQt <= 0.01 And iLimitQt = 0 Then
                iBalance = 1
            ElseIf iCount1 = 20 Then
                iBalance = 1
                mcp.nQt = (nQtN(iCount1) + nQtN(iCount1 - 1)) / 2
            Else
                iCount1 = iCount1 + 1
                If iLimitQt = 1 Then
                    nQtN(iCount1) = nQtN(iCount1 - 1) / 2
                ElseIf iLimitQt = 2 Then ' added to handle bogus design cases
                    nQtN(iCount1) = nQtN(iCount1 - 1) * 0.8
                ElseIf mcp.nQt > nQtN(iCount1 - 1) Then
                    ' The next guess moves halfway, times nCompFactor, toward the result. Guess
                    ' 36000 and result 40000 give 38000.
                    nQtN(iCount1) = (nQtN(iCount1 - 1)) + (nCompFactor * (mcp.nQt - nQtN(iCount1 - 1)) / 2)
                Else
                    nQtN(iCount1) = (nQtN(iCount1 - 1)) - (nCompFactor * (nQtN(iCount1 - 1) - mcp.nQt) / 2)
                End If
            End If
        Loop Until iBalance = 1

        ' Setting this to 1 leaves nQt unchanged by the following multiply.
        mcp.nEvapSuperHeat = 1
        mcp.nQt = mcp.nQt * mcp.nEvapSuperHeat
        ' L depends on leaving grains, which depend on the leaving temperatures, so two passes
        ' settle them for the final load. A sensible share of 1 or more reclassifies the coil as
        ' dry.
        If mbIsDryCoil = False Then
            'Calc Latwb and latdb again
            For i = 1 To 2

                L = (nLatGrainEnt - nLatGrain) * 1 * (mcp.nLatWB - 32) / 7000
                nEnthalpy1 = nEnthalpyEnt - mcp.nQt / mnwa60 - L
                mcp.nLatWB = CC_nEnthalphySatTemp(nEnthalpy1, mcp.nEatDb, mcp.nEatWb, bIter)
                nRows = mnAsubO / (mnRad * mnwa60 * nCptz)
                nEvaOut1 = 1 / Math.Exp(nRows)
                nEnthInf = nEnthalpyEnt - (nEnthalpyEnt - nEnthalpy1) / (1 - nEvaOut1)
                nLatWB2 = CC_nEnthalphySatTemp(nEnthInf, mcp.nEatDb, mcp.nEatWb, bIter)
                mcp.nLatDB = nLatWB2 + nEvaOut1 * (mcp.nEatDb - nLatWB2)
                If mcp.nLatDB < mcp.nLatWB Then mcp.nLatDB = mcp.nLatWB + 0.1
                nLatGrain = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
            Next
            mcp.nQs = mnwa60 * nCptz * (mcp.nEatDb - mcp.nLatDB)

            If (mcp.nQs / mcp.nQt) >= 1 Then mbIsDryCoil = True
        End If

        If mbIsDryCoil = True Then 'recalc outlet conditions in case it is a dry coil.

            ' Dry outlet: no condensate term, and sensible equals total.
            nEnthalpy1 = nEnthalpyEnt - mcp.nQt / mnwa60
            mcp.nLatWB = CC_nEnthalphySatTemp(nEnthalpy1, mcp.nEatDb, mcp.nEatWb, bIter)
            mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nCptz)
            mcp.nQs = mcp.nQt
            nLatGrain = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
        End If

        'fill in the balance of thermo characteristic data

        mcp.nMass = mcp.nQt / (nEnthalpy2 - nEntFluidEnth)
        ' The tube velocity reads mcp.ndensity only after CC_DoRefrigerantProp has run at the
        ' evaporating temperature.
        mcp.nLatGrain = nLatGrain
        CC_DoRefrigerantProp(mcp.nEvapTemp, 1)
        mcp.nFluidTubeVel = mcp.nMass / mcp.ndensity / 60 / mnaix

        Exit Sub
Err_Renamed:
        MsgBox("At CC_DoEvapCalc " & vbLf & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Steam coil: effectiveness is (e-1)/e with e = exp(N), which equals 1 - exp(-N). An exponent
    ''' of 1.5 gives 0.777. Heat scales the steam-to-air difference. Condensate is heat over
    ''' mcp.nLatentHeat. Grains are unchanged, so the leaving wet bulb uses entering grains.
    ''' </summary>
    Public Sub CC_DoSteamCalc(ByVal nEnthalpy As Single)
        Dim nLatGrainEnt, nHSubI, nRmTotal, nSubN As Single
        Dim nCptz0, nEvaOut1 As Single
        nLatGrainEnt = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        nHSubI = CC_nHSubI()
        nRmTotal = mnRad + mnRmD + mnSrb / nHSubI
        nSubN = mnso / nRmTotal
        nEvaOut1 = Math.Exp(mCG.iRD * nSubN / (mnwa60 / mcp.nFaceArea * mncpa))
        nCptz0 = (nEvaOut1 - 1) / nEvaOut1
        mcp.nQs = mnwa60 * mncpa * nCptz0 * (mcp.nSteamTemp - mcp.nEatDb)
        mcp.nLatDB = mcp.nQs / (mnwa60 * mncpa) + mcp.nEatDb
        mcp.nQt = mcp.nQs
        mcp.nCondensate = mcp.nQs / mcp.nLatentHeat
        mcp.nLatWB = LCWetBulb(mcp.nLatDB, nLatGrainEnt, mcp.iAltitude)
        mcp.nLvgFluidTemp = mcp.nSteamTemp
    End Sub

    ''' <summary>
    ''' Air-heating coil at the condensing temperature. Each pass sets refrigerant mass and mass
    ''' velocity from the guessed load before CC_nHSubI is read, then computes load by
    ''' effectiveness. Passes repeat until guess and result agree within 0.1% or 50 passes run.
    ''' </summary>
    Public Sub CC_DoAirCond()
        Dim i, iBalance As Integer
        Dim nSGR As Single
        Dim nDensityEnt As Single
        Dim nSGRCoolgp As Single
        Dim nCondensingTemp As Single
        Dim nQtN(50) As Single
        Dim nHSubI1, nRmTotal1, nSubN1, nEvaOutS1 As Single
        Dim nDensityLvg, nDensityavg, nCptz0, nLatDB As Single

        nQtN(0) = 10000
        nSGR = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        nDensityEnt = LCDENSITY(mcp.nEatDb, nSGR, mcp.iAltitude)

        nCondensingTemp = mcp.nCondensingTemp
        ' A refrigerant not listed here matches no case here or in the second Select. nSGRCoolgp
        ' then stays 0 and mcp.nMass keeps its earlier value.
        Select Case mcp.sRefrigerant
            Case "22", "R-22"
                ' Linear fits in condensing temperature. 407C, 404A and 507A reuse the R-22 line.
                nSGRCoolgp = 94.885065 - (0.20420779 * nCondensingTemp)
            Case "12", "R-12"
                nSGRCoolgp = 69.033929 - (0.12071429 * nCondensingTemp)
            Case "410A", "R-410A"
                nSGRCoolgp = 105.76255 - (0.31275758 * nCondensingTemp)
            Case "407C", "R-407C"
                nSGRCoolgp = 94.885065 - (0.20420779 * nCondensingTemp)
            Case "404A", "R-404A", "507A", "R-507A"
                nSGRCoolgp = 94.885065 - (0.20420779 * nCondensingTemp)
            Case "134A", "R-134A"
                nSGRCoolgp = 91.491818 - (0.18663636 * nCondensingTemp)
        End Select

        mcp.nLatDB = mcp.nEatDb

        'itterations to force Qt to balance


        nLatDB = nSGR
        Do
            mcp.nQt = nQtN(i)

            Select Case mcp.sRefrigerant
                Case "22", "R-22"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38
                Case "12", "R-12"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38 * 0.849
                Case "410A", "R-410A"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38
                Case "407C", "R-407C"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38 * 0.957
                Case "404A", "R-404A"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38 * 0.899
                Case "134A", "R-134A"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38 * 0.7
                Case "507A", "R-507A"
                    mcp.nMass = mcp.nQt / nSGRCoolgp / 1.38
            End Select

            mcp.nmAssvel = mcp.nMass / mnaix

            nHSubI1 = CC_nHSubI()
            nRmTotal1 = mnRad + mnRmD + mnSrb / nHSubI1
            nSubN1 = mnso / nRmTotal1
            'calc cpa based on avg of entering and leaving sgrs
            nDensityLvg = LCDENSITY(mcp.nLatDB, nLatDB, mcp.iAltitude)
            nDensityavg = (nDensityLvg + nDensityEnt) / 2
            ' Overwrites the shared mncpa. Both grain terms are entering grains, so this is 0.24 +
            ' 0.444*W.
            mncpa = 0.24 + 0.444 * (nSGR + nLatDB) / 14000
            ' Air flow per unit face area is velocity*60*entering density. The same (e-1)/e
            ' effectiveness form as the steam coil follows.
            nEvaOutS1 = Math.Exp(mCG.iRD * nSubN1 / (mcp.nAirvelocity * 60 * nDensityEnt * mncpa))
            nCptz0 = (nEvaOutS1 - 1) / nEvaOutS1
            mcp.nQs = mnwa60 * mncpa * nCptz0 * (mcp.nCondensingTemp - mcp.nEatDb)
            mcp.nLatDB = mcp.nQs / mnwa60 / mncpa + mcp.nEatDb
            mcp.nQt = mcp.nQs
            'other part of code equilibrates Lvg fluid temp and Qt but for air use fixed output

            If Math.Abs(nQtN(i) - mcp.nQt) / nQtN(i) <= 0.001 Or i = 50 Then 'step may be too big
                iBalance = 1
                'if DONE, use last value of Qt from previous itteration
                If i = 50 Then mcp.nQt = (nQtN(i) + nQtN(i - 1)) / 2
            Else
                i = i + 1
                If mcp.nQt > nQtN(i - 1) Then
                    nQtN(i) = nQtN(i - 1) + (mcp.nQt - nQtN(i - 1)) / 2
                Else
                    nQtN(i) = nQtN(i - 1) - (nQtN(i - 1) - mcp.nQt) / 2
                End If
            End If
        Loop Until iBalance = 1

        mcp.nLvgFluidTemp = nCondensingTemp
        ' Heating adds no moisture, so the leaving wet bulb uses entering grains.
        mcp.nLatWB = LCWetBulb(mcp.nLatDB, nLatDB, mcp.iAltitude)
    End Sub

    ''' <summary>
    ''' Mass-weighted air mixing. Each mass is ACFM*60*density, and dry bulb and grains are averaged
    ''' by mass. Streams 1 and 2 are always mixed. Streams 3 and 4 are folded in one at a time only
    ''' when their flow is above zero. For example, 100 at 80 and 300 at 60 give 65.00.
    ''' </summary>
    Public Sub CC_CalculateMixedAir()
        Dim m1, m2 As Single
        Dim nSGR1, nSGR2 As Single
        Dim nd1, nd2 As Single
        Dim nSGR3, m3, nd3 As Single
        Dim nSGR4, m4, nd4 As Single
        Dim nmwb, nmTot As Single



        Mix.MACFM = Mix.ACFM1 + Mix.ACFM2 + Mix.ACFM3 + Mix.ACFM4
        'COMPUTE SGR1
        nSGR1 = LCWBtoGR(Mix.DB1, Mix.WB1, Mix.iAltitude)
        nd1 = LCDENSITY(Mix.DB1, nSGR1, Mix.iAltitude)
        m1 = Mix.ACFM1 * 60 * nd1
        'compute SGR2
        nSGR2 = LCWBtoGR(Mix.DB2, Mix.WB2, Mix.iAltitude)
        nd2 = LCDENSITY(Mix.DB2, nSGR2, Mix.iAltitude)
        m2 = Mix.ACFM2 * 60 * nd2

        nmTot = m1 + m2
        ' Format rounds to two decimals, and the string is converted back on assignment. Later
        ' mixing steps use this rounded dry bulb.
        Mix.mdb = VB.Format((Mix.DB1 * m1 + Mix.DB2 * m2) / nmTot, "##.00")

        ' Despite the name, nmwb is the mixed grains. The wet bulb comes from it and the mixed dry
        ' bulb.
        nmwb = (nSGR1 * m1 + nSGR2 * m2) / nmTot
        'compute saturated enthalpy from average temp and humidity
        Mix.MWB = VB.Format(LCWetBulb(Mix.mdb, nmwb, Mix.iAltitude), "##.00")
        If Mix.ACFM3 > 0 Then
            'compute SGR3
            nSGR3 = LCWBtoGR(Mix.DB3, Mix.WB3, Mix.iAltitude)
            nd3 = LCDENSITY(Mix.DB3, nSGR3, Mix.iAltitude)
            m3 = Mix.ACFM3 * 60 * nd3
            'compute mixed db
            Mix.mdb = VB.Format((nmTot * Mix.mdb + Mix.DB3 * m3) / (nmTot + m3), "##.00")
            'compute mixed sgr
            nmwb = (nmwb * nmTot + nSGR3 * m3) / (nmTot + m3)
            'compute saturated enthalpy from average temp and humidity
            Mix.MWB = VB.Format(LCWetBulb(Mix.mdb, nmwb, Mix.iAltitude), "##.00")
            nmTot = nmTot + m3
        End If

        If Mix.ACFM4 > 0 Then
            'compute SGR4
            nSGR4 = LCWBtoGR(Mix.DB4, Mix.WB4, Mix.iAltitude)
            nd4 = LCDENSITY(Mix.DB4, nSGR4, Mix.iAltitude)
            m4 = Mix.ACFM4 * 60 * nd4
            'compute mixed db
            Mix.mdb = VB.Format((nmTot * Mix.mdb + Mix.DB4 * m4) / (nmTot + m4), "##.00")
            'compute mixed sgr
            nmwb = (nmwb * nmTot + nSGR4 * m4) / (nmTot + m4)
            'compute saturated enthalpy from average temp and humidity
            Mix.MWB = VB.Format(LCWetBulb(Mix.mdb, nmwb, Mix.iAltitude), "##.00")
        End If


    End Sub

    ''' <summary>
    ''' Zeroes the shared geometry, resistance and flow fields and the stored results, so a new
    ''' calculation does not inherit values from an earlier one.
    ''' </summary>
    Public Sub CC_DoInitializeModLevelVar()
        mcp.nFluidTubeVel = 0
        mcp.nFluidHConnVel = 0
        mcp.nFluidHeadVel = 0
        mnaix = 0
        mnAsubO = 0
        mncpa = 0
        mndg = 0
        mnid = 0
        mnOd = 0
        mnRad = 0
        mnRaw = 0
        mnRm = 0
        mnRmD = 0
        mnRmW = 0
        mnSrb = 0
        mnso = 0
        mnTwm = 0
        mnTx = 0
        mnwa60 = 0

        mcp.nLatDB = 0
        mcp.nLatWB = 0
        mcp.nQt = 0
        mcp.nQs = 0
        fds.nQt = 0
        fds.nAirPd = 0
        fds.nFluidPD = 0

    End Sub

    ''' <summary>
    ''' Turns the integer percent into a factor on mcp, so 10 gives 0.9. CC_DoNewEvapCalc later
    ''' overwrites this with 1.
    ''' </summary>
    Public Function CC_nEvapSuperHeat() As Single
        mcp.nEvapSuperHeat = 1 - mcp.iEvapSuperHeat * 0.01
    End Function

    '[C-PROP]
    Public Function CC_R22SatPressure(ByVal sRefrigerant As String, ByVal nTF As Single) As Single


        ' Rankine offset for Fahrenheit. The function returns psia per refrigerant: R-22 uses a
        ' base-10 vapor-pressure form with a critical-temperature term, R-410A a sixth-order
        ' polynomial in degrees F, and R-404A and R-407C an exp form. Any other refrigerant
        ' returns 0.
        Const KTC As Single = 459.69

        Dim nP0 As Single 'Saturation Pressure in Psia

        Dim nA1 As Single
        Dim nA2 As Single
        Dim nA3 As Single
        Dim nA4 As Single
        Dim nA5 As Single
        Dim nCritTemp As Single
        Dim nTk As Single
        Dim yz As Single


        If sRefrigerant = "22" Or UCase(sRefrigerant) = "R-22" Then

            nA1 = 29.357544
            nA2 = -(3845.193)
            nA3 = -7.861031
            nA4 = 0.0021909392
            nA5 = 0.4457467
            nCritTemp = 686.1
            nTk = nTF + KTC


            ' The log10 of (nCritTemp - nTk) has a real value only while the absolute temperature
            ' stays below nCritTemp.
            nP0 = 10 ^ (nA1 + nA2 / nTk + nA3 * CC_nLog10(nTk) + nA4 * nTk + nA5 * ((nCritTemp - nTk) / nTk) _
            * CC_nLog10(nCritTemp - nTk))

        ElseIf UCase(sRefrigerant) = "410A" Or UCase(sRefrigerant) = "R-410A" Then

            yz = nTF

            nP0 = 63.0727846 + 1.28742165 * yz + 0.0100286031 * Math.Pow(yz, 2) _
            + 0.0000343479477 * Math.Pow(yz, 3) + 0.0000000413482045 * Math.Pow(yz, 4) _
            + 0.0000000000526491667 * Math.Pow(yz, 5) + 0.000000000000354497824 * Math.Pow(yz, 6)

        ElseIf UCase(sRefrigerant) = "404A" Or UCase(sRefrigerant) = "R-404A" Then

            nA1 = 72.1161
            nA2 = -7311.07
            nA3 = -8.71773
            nA4 = 0.00000519336
            nTk = nTF + KTC

            nP0 = Math.Exp(nA1 + nA2 / nTk + nA3 * Math.Log(nTk) + nA4 * Math.Pow(nTk, 2))

        ElseIf UCase(sRefrigerant) = "407C" Or UCase(sRefrigerant) = "R-407C" Then

            nA1 = 43.3622
            nA2 = -6020.28
            nA3 = -4.39387
            nA4 = 0.00000212036
            nTk = nTF + KTC

            nP0 = Math.Exp(nA1 + nA2 / nTk + nA3 * Math.Log(nTk) + nA4 * Math.Pow(nTk, 2))

        End If

        CC_R22SatPressure = nP0

    End Function

    ''' <summary>
    ''' Inverse of the pressure function. Here refrigerant names are compared case-sensitively, and
    ''' any name not matched returns 0.
    ''' </summary>
    Public Function CC_R22SatTemp(ByVal sRefrigerant As String, ByVal nPsat As Single) As Single

        Const KTC As Single = 459.69

        Dim nC, nD, nE, nF, nG, nH As Single

        Dim nTsatnew As Single 'Saturation temperature in F
        Dim nf1 As Single
        Dim nPsatx As Single

        Dim nY As Single
        Dim nM, nError As Single
        Dim nCounter As Integer


        If sRefrigerant = "22" Or sRefrigerant = "R-22" Then

            nC = 29.357544
            nD = -(3845.193)
            nE = -7.861031
            nF = 0.0021909392
            nG = 0.4457467
            nH = 686.1

            ' Starting guess in absolute degrees from log pressure. The loop then corrects it
            ' against the same R-22 pressure equation.
            nY = 120 * CC_nLog10(nPsat) + 388

            nError = 0
            nCounter = 0

            nM = nY

            Do
                ' Keeps the guess below the critical value so the log term stays defined.
                If nM > nH Then nM = nH - 2
                nPsatx = 10 ^ (nC + nD / nM + nE * CC_nLog10(nM) + nF * nM + nG * ((nH - nM) / nM) _
                * CC_nLog10(nH - nM))

                ' Stops within 0.01 psia or after 30 corrections, keeping the last guess.
                If Math.Abs(nPsatx - nPsat) < 0.01 Or nError = 30 Then
                    nCounter = 1
                Else
                    ' A fixed-gain step. A result 10% high gives a log10 difference of 0.0414,
                    ' which lowers the guess by 2.48 degrees.
                    nM = nM - 60 * (CC_nLog10(nPsatx) - CC_nLog10(nPsat))
                    nError = nError + 1
                End If

            Loop Until nCounter = 1

            nTsatnew = nM - KTC

        ElseIf sRefrigerant = "404A" Or sRefrigerant = "R-404A" Then

            'Polynomial fit for 404a 32 - 150 degrees Fahrenheit


            nC = -98.66041
            nD = 6.541592

            ' For R-404A the temperature is linear in the square of ln pressure.
            nTsatnew = nC + nD * Math.Pow(Math.Log(nPsat), 2)


        ElseIf sRefrigerant = "410A" Or sRefrigerant = "R-410A" Then
            nf1 = Math.Log(nPsat)

            'To convert to Fahrenheit, used a poly fit of 6th order,
            'function of Lnp instead of the deg C function of p

            nTsatnew = -135.723868 + 22.0728237 * nf1 + 1.25064365 * Math.Pow(nf1, 2) _
            + 0.563997419 * Math.Pow(nf1, 3) - 0.146025592 * Math.Pow(nf1, 4) + 0.0276357764 * Math.Pow(nf1, 5) _
            - 0.00159719644 * Math.Pow(nf1, 6)

        End If

        CC_R22SatTemp = nTsatnew
    End Function

End Module
