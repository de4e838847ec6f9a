' Rates a refrigerant subcooler coil section. CC_DoSubcoolCoil first calls CC_SCRad to get the
' outside surface area, the area ratio, the inside flow area, and the air-side and fin-plus-tube
' resistances. It then iterates on the heat duty until the guessed duty and the duty the area can
' transfer agree. Each pass splits the refrigerant path into desuperheating, condensing and
' subcooling zones as the inlet state requires, and sizes each zone from a log-mean temperature
' difference against the air stream. Results go into the shared SC and mcp records, which must
' already hold the coil geometry, airflow, mass flow and saturation temperature nTr. CC_SCFluidPD
' turns the SC geometry and mass flow into a refrigerant-side pressure drop.
Partial Module mdlCoil

#Region "Cooling Coil Geometry"
#End Region

    ''' <summary>
    ''' Solves for the subcooler duty by fixed-point iteration. A guessed duty fixes the leaving air
    ''' temperature and the refrigerant outlet enthalpy, and the zone model returns the duty the
    ''' available area can transfer. The guess then moves toward that duty until the two differ by
    ''' at most 1 percent. The air only warms, so the whole duty is sensible: nQt and nQs are set
    ''' equal, and the leaving air keeps the entering humidity ratio.
    ''' </summary>
    Public Sub CC_DoSubcoolCoil()

        Dim iElivate As Boolean
        Dim nNew As Single
        Dim nRb As Single
        Dim Qs As Single

        Dim nEnthMass As Single

        Dim nLiqEnthalpy As Single
        Dim J As Integer
        Dim k As Integer
        Dim iLoopCount As Integer
        Dim nTWBavg As Single

        Dim nAtubeInside As Single
        Dim nGrains As Single
        Dim nMass As Single
        Dim nVelocity As Single
        Dim nLvgEnth As Single
        Dim nRefVtp As Single
        Dim nTS As Single
        Dim X(50) As Single
        Dim nDT1 As Single
        Dim nDT2 As Single
        Dim nDTSub As Single
        Dim nDTSub2 As Single
        Dim nDTCond As Single
        Dim nDTm As Single
        Dim nWRb As Single
        Dim nRm1 As Single
        Dim nToab As Single
        Dim nSlope As Single
        Dim nAreaSH As Single
        Dim nAbendP As Single

        Dim nSensibleDewPoint As Single
        Dim nDensity As Single
        Dim nSubCoolerArea As Single
        Dim nVe As Single
        Dim nTubeID As Single
        Dim nSensitiveHCoefTube As Single

        ' Humidity ratio of the entering air. The same value is reused for the leaving air because
        ' this section adds no moisture.
        nGrains = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
        nDensity = LCDENSITY(mcp.nEatDb, nGrains, mcp.iAltitude)

        '*  Calculate sub cooler radiation (CC_SCRad)
        CC_SCRad(nSensitiveHCoefTube, nVelocity, nSubCoolerArea, nTubeID, nVe)

        ' The CC_SCRad call above fills its ByRef arguments by position, so the local names do not
        ' match their contents. nSensitiveHCoefTube receives the outside-to-inside area ratio,
        ' nVelocity the inside flow area, nSubCoolerArea the total outside area, nTubeID the
        ' air-side resistance and nVe the fin plus tube-wall resistance.
        SC.nInletTemp = mcp.nLvgFluidTemp
        SC.nInletQuality = mcp.nRefQuality

        nMass = SC.nMass

        ' Saturated vapor enthalpy at nTr goes into nRefVtp. The liquid call returns the saturated
        ' liquid enthalpy and sets nLvgEnth, which later divides an enthalpy deficit below
        ' saturated liquid to give degrees below nTr.
        CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nRefVtp, nSensibleDewPoint, 0)
        nLiqEnthalpy = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nLvgEnth)

        ' Inlet enthalpy depends on the inlet state: above nTr it is superheated vapor, at nTr a
        ' quality-weighted mix, below nTr subcooled liquid. Example: vapor 110, liquid 40 and
        ' quality 0.5 give 75.
        If SC.nInletTemp > mcp.nTr Then
            ' * Calculate subcool inlet vapor enthalpy
            CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, SC.nInletTemp, nEnthMass, nSensibleDewPoint, 0)
        ElseIf SC.nInletTemp = mcp.nTr Then
            '* Calculate subcool inlet enthalpy
            nEnthMass = (nRefVtp - nLiqEnthalpy) * SC.nInletQuality + nLiqEnthalpy
        ElseIf SC.nInletTemp < mcp.nTr Then
            nEnthMass = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, SC.nInletTemp, nLvgEnth)
        End If

        ' nNew is the liquid enthalpy just above the entering air temperature, the lowest outlet
        ' enthalpy the refrigerant can reach, so nSlope is the largest possible duty and seeds the
        ' first guess. nWRb is the desuperheating load and nRm1 the full condensing load.
        nNew = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nEatDb + 0.01, nLvgEnth)
        nWRb = nMass * (nEnthMass - nRefVtp)
        nRm1 = nMass * (nRefVtp - nLiqEnthalpy)
        nSlope = nMass * (nEnthMass - nNew)
        ' Mass flux is mass flow over inside flow area. CC_SCHSubI turns it into an inside
        ' coefficient, and dividing the area ratio by that coefficient refers the inside
        ' resistance to outside area, so it can be added to the two resistances from CC_SCRad.
        nAtubeInside = nMass / nVelocity

        nRb = nSensitiveHCoefTube / CC_SCHSubI(nAtubeInside)
        iLoopCount = 0
        J = 0
        X(0) = nSlope

        ' Leaving air starts at the entering dry bulb and is updated only by guesses that pass the
        ' feasibility checks.
        SC.nLatDB = mcp.nEatDb

        ' On each pass X(iLoopCount) is the guessed duty and k flags a guess that cannot occur
        ' physically. On a feasible pass Qs is overwritten by the duty the area can transfer.
        Do
            k = 0
            Qs = X(iLoopCount)
            ' Refrigerant outlet enthalpy for the guessed duty, then the leaving air temperature
            ' from the duty over the air heat capacity rate.
            nDTm = nEnthMass - Qs / nMass

            nTs = Qs / (60 * SC.nAcfm * nDensity * mncpa) + mcp.nEatDb

            ' A guess is rejected if the air would leave hotter than the refrigerant enters, or if
            ' the outlet enthalpy would fall below nNew. A rejected guess stays in Qs and is
            ' shrunk by 20 percent below.
            If nTs > SC.nInletTemp Or nDTm < nNew Then
                k = 1
            Else
                SC.nLatDB = nTs
                ' Subcooled inlet gives a single liquid zone. The counterflow log-mean pairs
                ' refrigerant inlet with leaving air and refrigerant outlet with entering air,
                ' then multiplies by area over the summed resistances.
                If SC.nInletTemp < mcp.nTr Then
                    SC.nOutletTemp = mcp.nTr - (nLiqEnthalpy - nDTm) / nLvgEnth
                    ' An outlet at or below the entering air would make the log-mean undefined, so
                    ' the guess is rejected.
                    If SC.nOutletTemp <= mcp.nEatDb Then
                        k = 1
                    Else
                        nDT1 = ((SC.nInletTemp - nTs) - (SC.nOutletTemp - mcp.nEatDb)) /
                                Math.Log((SC.nInletTemp - nTs) / (SC.nOutletTemp - mcp.nEatDb))
                        Qs = nSubCoolerArea * nDT1 / (nRb + nTubeID + nVe)
                    End If
                ElseIf SC.nInletTemp = mcp.nTr Then
                    ' Two-phase inlet whose outlet is subcooled: a condensing zone followed by a
                    ' subcooling zone.
                    If nDTm < nLiqEnthalpy Then
                        SC.nOutletTemp = mcp.nTr - (nLiqEnthalpy - nDTm) / nLvgEnth
                        If SC.nOutletTemp <= mcp.nEatDb Then
                            k = 1
                        Else
                            ' nTWBavg is the air temperature where the condensing zone meets the
                            ' subcooling zone, found by taking the air rise due to the remaining
                            ' condensing load off the leaving air temperature.
                            nTWBavg = nTs - ((nEnthMass - nLiqEnthalpy) * nMass / (60 * SC.nAcfm * nDensity * mncpa))
                            nDTSub = ((mcp.nTr - nTWBavg) - (SC.nOutletTemp - mcp.nEatDb)) / Math.Log((mcp.nTr - nTWBavg) / (SC.nOutletTemp - mcp.nEatDb))
                            ' nAbendP is the area the condensing zone needs. When nTs equals
                            ' nTWBavg the log-mean would be zero over zero, so that area is taken
                            ' as zero.
                            If nTs = nTWBavg Then
                                nAbendP = 0
                            Else
                                nDT2 = ((mcp.nTr - nTs) - (mcp.nTr - nTWBavg)) / Math.Log((mcp.nTr - nTs) / (mcp.nTr - nTWBavg))
                                nAbendP = (nEnthMass - nLiqEnthalpy) * nMass * (nRb + nTubeID + nVe) / nDT2
                            End If
                            ' If the coil has no more area than condensing needs, the duty scales
                            ' with area. Otherwise it is the full condensing load plus the
                            ' subcooling duty on the remaining area.
                            If nSubCoolerArea <= nAbendP Then
                                Qs = (nEnthMass - nLiqEnthalpy) * nMass * nSubCoolerArea / nAbendP
                            Else
                                Qs = (nEnthMass - nLiqEnthalpy) * nMass + (nSubCoolerArea - nAbendP) * nDTSub / (nRb + nTubeID + nVe)
                            End If
                        End If
                    ElseIf nDTm >= nLiqEnthalpy Then
                        ' Outlet still two-phase: the refrigerant stays at nTr, and one log-mean
                        ' covers the whole area.
                        SC.nOutletTemp = mcp.nTr
                        nDT1 = ((SC.nInletTemp - nTs) - (SC.nOutletTemp - mcp.nEatDb)) / Math.Log((SC.nInletTemp - nTs) / (SC.nOutletTemp - mcp.nEatDb))
                        Qs = nSubCoolerArea * nDT1 / (nRb + nTubeID + nVe)
                    End If
                ElseIf SC.nInletTemp > mcp.nTr Then
                    ' Superheated inlet with subcooled outlet: desuperheating, condensing and
                    ' subcooling zones in series.
                    If nDTm < nLiqEnthalpy Then
                        SC.nOutletTemp = mcp.nTr - (nLiqEnthalpy - nDTm) / nLvgEnth
                        If SC.nOutletTemp <= mcp.nEatDb Then
                            k = 1
                        Else
                            ' Air temperatures at the zone boundaries are found by walking back
                            ' from the leaving air: nTWBavg after removing the desuperheat load,
                            ' nToab after also removing the condensing load. Air at or above nTr
                            ' at the first boundary is rejected.
                            nTWBavg = nTs - (nWRb / (60 * SC.nAcfm * nDensity * mncpa))
                            If nTWBavg >= mcp.nTr Then
                                k = 1
                            Else
                                nToab = nTWBavg - (nRm1 / (60 * SC.nAcfm * nDensity * mncpa))
                                nDTSub2 = ((mcp.nTr - nToab) - (SC.nOutletTemp - mcp.nEatDb)) / Math.Log((mcp.nTr - nToab) / (SC.nOutletTemp - mcp.nEatDb))
                                nDTCond = ((mcp.nTr - nTWBavg) - (mcp.nTr - nToab)) / Math.Log((mcp.nTr - nTWBavg) / (mcp.nTr - nToab))
                                nDT2 = ((SC.nInletTemp - nTs) - (mcp.nTr - nTWBavg)) / Math.Log((SC.nInletTemp - nTs) / (mcp.nTr - nTWBavg))
                                ' nAreaSH and nAbendP are the areas needed to desuperheat and to
                                ' condense fully. The duty is partial desuperheat, full
                                ' desuperheat plus partial condensing, or both full loads plus
                                ' subcooling on the rest. Example: area 10, nAreaSH 3 and nAbendP
                                ' 5 give nWRb + nRm1 plus subcooling on 2.
                                nAreaSH = nWRb * (nRb + nTubeID + nVe) / nDT2
                                nAbendP = nRm1 * (nRb + nTubeID + nVe) / nDTCond
                                If nSubCoolerArea <= nAreaSH Then
                                    Qs = nWRb * nSubCoolerArea / nAreaSH
                                ElseIf nSubCoolerArea > nAreaSH And nSubCoolerArea <= (nAreaSH + nAbendP) Then
                                    Qs = nWRb + (nSubCoolerArea - nAreaSH) * nDTCond / (nRb + nTubeID + nVe)
                                ElseIf nSubCoolerArea > (nAreaSH + nAbendP) Then
                                    Qs = nWRb + nRm1 + (nSubCoolerArea - nAreaSH - nAbendP) * nDTSub2 / (nRb + nTubeID + nVe)

                                End If
                            End If
                        End If

                    ElseIf nDTm >= nLiqEnthalpy And nDTm <= nRefVtp Then
                        ' Superheated inlet with a two-phase outlet: desuperheating, then
                        ' condensing at nTr on the remaining area.
                        SC.nOutletTemp = mcp.nTr
                        nTWBavg = nTs - (nWRb / (60 * SC.nAcfm * nDensity * mncpa))
                        If nTWBavg >= mcp.nTr Then
                            k = 1
                        Else
                            nDTSub = ((mcp.nTr - nTWBavg) - (SC.nOutletTemp - mcp.nEatDb)) / Math.Log((mcp.nTr - nTWBavg) / (SC.nOutletTemp - mcp.nEatDb))
                            nDT2 = ((mcp.nTr - nTWBavg) - (SC.nInletTemp - nTs)) / Math.Log((mcp.nTr - nTWBavg) / (SC.nInletTemp - nTs))
                            nAreaSH = nWRb * (nRb + nTubeID + nVe) / nDT2
                            If nSubCoolerArea <= nAreaSH Then
                                Qs = nWRb * nSubCoolerArea / nAreaSH
                            Else
                                Qs = nWRb + (nSubCoolerArea - nAreaSH) * nDTSub / (nRb + nTubeID + nVe)
                            End If
                        End If
                    Else
                        ' Outlet enthalpy still above saturated vapor: desuperheating only, with
                        ' the outlet temperature read back from the vapor enthalpy.
                        SC.nOutletTemp = CC_GetR22VaporTemp(mcp.sRefrigerant, mcp.nTr, nDTm)
                        '* Only superheated
                        nDT1 = ((SC.nInletTemp - nTs) - (SC.nOutletTemp - mcp.nEatDb)) / Math.Log((SC.nInletTemp - nTs) / (SC.nOutletTemp - mcp.nEatDb))
                        Qs = nSubCoolerArea * nDT1 / (nRb + nTubeID + nVe)
                    End If
                End If
                ' A feasible duty is capped at the maximum nSlope.
                If k = 0 And Qs > nSlope Then
                    Qs = nSlope
                End If
            End If

            '*  When results are not satisfied. Then try again.
            If (Math.Abs(X(iLoopCount) - Qs) / Qs <= 0.01 And k = 0) Or iLoopCount = 50 Then
                J = 1
                ' * Maximum try times 50 times
                If iLoopCount = 50 Then
                    Qs = (X(iLoopCount) + X(iLoopCount - 1)) / 2
                End If
            Else
                iLoopCount = iLoopCount + 1

                ' Next guess: a rejected guess shrinks by 20 percent, otherwise the guess moves
                ' halfway toward the computed duty. Example: guess 1000 and computed 1200 give
                ' 1100.
                If k = 1 Then
                    X(iLoopCount) = Qs * 0.8
                Else
                    X(iLoopCount) = X(iLoopCount - 1) + (Qs - X(iLoopCount - 1)) / 2
                End If
            End If
        Loop Until J = 1

        ' Leaving wet bulb comes from the leaving dry bulb at the unchanged humidity ratio.
        SC.nLatWB = LCWetBulb(SC.nLatDB, nGrains, mcp.iAltitude)
        nDTm = nEnthMass - Qs / nMass
        ' Outlet state from the final duty. Quality uses the vapor-liquid span: vapor 110, liquid
        ' 40 and outlet 96 give quality 0.8, with 0.2 of the mass as condensate.
        If nDTm >= nRefVtp Then
            '* Superheated gas, no condensate
            SC.nOutletTemp = CC_GetR22VaporTemp(mcp.sRefrigerant, mcp.nTr, nDTm)
            mcp.nCondensate = 0
            SC.nOutletQuality = 1
        ElseIf nDTm < nRefVtp And nDTm > nLiqEnthalpy Then
            ' * Part of the condensation
            SC.nOutletTemp = mcp.nTr
            SC.nOutletQuality = 1 - (nRefVtp - nDTm) / (nRefVtp - nLiqEnthalpy)
            mcp.nCondensate = (1 - SC.nOutletQuality) * nMass
        Else
            SC.nOutletTemp = mcp.nTr - (nLiqEnthalpy - nDTm) / nLvgEnth
            SC.nOutletQuality = 0
            mcp.nCondensate = nMass
        End If
        SC.nQt = Qs
        SC.nQs = SC.nQt
    End Sub
    ''' <summary>
    ''' Refrigerant-side pressure drop: an equivalent circuit length from the SC geometry times a
    ''' per-length factor fitted to mass flow per circuit.
    ''' </summary>
    Public Function CC_SCFluidPD() As Single
        Dim sCoilPatCode As String
        Dim nSubCoolerPD As Single
        Dim nVelocityPerPD As Single
        Dim nVelocity As Single
        Dim nCircuits As Single

        Dim nFlowArea As Single
        Dim nIDTubeArea As Integer

        Dim nSubCoolerTubingID As Single
        Dim J As Single
        Dim nDepthPD As Single
        Dim nTubeOD As Single

        nCircuits = SC.iCircuitQty
        sCoilPatCode = SC.sCoilPatCode

        ' The pattern code picks the tubing size and the length charged per return bend
        ' (nDepthPD). An unlisted code leaves both at zero.
        If sCoilPatCode = "6" Then
            ' * For 1/2' oD * 0.011'
            nSubCoolerTubingID = 0.331
            nDepthPD = 20
        ElseIf sCoilPatCode = "3" Then
            ' * For 3/8' OD * 0.011'
            nSubCoolerTubingID = 0.395
            nDepthPD = 24
        ElseIf sCoilPatCode = "P" Then
            ' * For 3/8' OD * 0.014' HILEX
            nSubCoolerTubingID = 0.52
            nDepthPD = 32
        ElseIf sCoilPatCode = "5" Then
            ' * For 5/8" OD * 0.016"
            nSubCoolerTubingID = 0.645
            nDepthPD = 40
        ElseIf sCoilPatCode = "1" Then
            nSubCoolerTubingID = 1.0
            nDepthPD = 20
        ElseIf sCoilPatCode = "7" Then
            ' * For 7mm tubing
            nSubCoolerTubingID = 0.27559054
            nDepthPD = 18
        End If
        nTubeOD = nSubCoolerTubingID - 2 * SC.ntubeWallThk

        ' Tubes high times rows gives total tubes, and dividing by circuits gives tubes per
        ' circuit. The length counts straight runs plus one bend between consecutive tubes.
        ' Example: 12 high, 4 rows, 6 circuits, FL 48 and bend 24 give 0.0833*(48*8 + 24*7), about
        ' 46.
        nIDTubeArea = SC.iTH * SC.iRD
        nFlowArea = 0.0833 * (SC.nFL * nIDTubeArea / nCircuits + nDepthPD * (nIDTubeArea / nCircuits - 1))
        ' Mass flow per circuit is the variable the pressure-drop curves are fitted against.
        nVelocity = SC.nMass / nCircuits

        nVelocityPerPD = (SC.nInletTemp + SC.nOutletTemp) / 2

        ' Quadratic fits for pattern "3". At or below 100 per circuit one curve applies regardless
        ' of nTr; above 100 the curve is chosen by the band nTr falls in.
        If SC.sCoilPatCode = "3" Then
            If nVelocity <= 100 Then
                J = -4.3025 * 0.00001 + 6.6981 * 0.000001 * nVelocity + 2.047 * 0.0000001 * (nVelocity ^ 2)
            ElseIf mcp.nTr > 115 Then
                J = -0.0012335 + 0.000025071 * nVelocity + 0.00000013966 * (nVelocity ^ 2)
            ElseIf mcp.nTr <= 115 And mcp.nTr > 110 Then
                J = -0.0012284 + 0.000024956 * nVelocity + 0.0000001384 * (nVelocity ^ 2)
            ElseIf mcp.nTr <= 110 And mcp.nTr > 105 Then
                J = -0.0012225 + 0.000024827 * nVelocity + 0.00000013717 * (nVelocity ^ 2)
            ElseIf mcp.nTr <= 105 And mcp.nTr > 100 Then
                J = -0.001216 + 0.000024689 * nVelocity + 0.00000013596 * (nVelocity ^ 2)
            ElseIf mcp.nTr <= 100 And mcp.nTr > 95 Then
                J = -0.0012092 + 0.000024544 * nVelocity + 0.00000013478 * (nVelocity ^ 2)
            ElseIf mcp.nTr <= 95 Then
                J = -0.0012021 + 0.000024395 * nVelocity + 0.00000013364 * (nVelocity ^ 2)
            End If
        End If

        nSubCoolerPD = nFlowArea * J
        ' Rifled tubing multiplies the drop by 2.25.
        If SC.sRifledTubing = "Y" Then
            nSubCoolerPD = nSubCoolerPD * 2.25
        End If
        CC_SCFluidPD = nSubCoolerPD
    End Function

    ''' <summary>
    ''' Computes the subcooler air-side geometry and resistances and returns them through ByRef
    ''' arguments. Scsrb is the outside-to-inside area ratio, scAix an inside flow area from mnid
    ''' and the circuit count, and scAsubO the total fin plus tube outside area. scRad is the
    ''' air-side resistance and scRm the fin plus tube-wall resistance.
    ''' </summary>
    Public Sub CC_SCRad(ByRef Scsrb As Single, ByRef scAix As Single, ByRef scAsubO As Single, ByRef scRad As Single, ByRef scRm As Single)

        Dim iTUQty As Integer
        Dim nTD As Single
        Dim nFAD As Single
        Dim nFAS As Single
        Dim ntfh As Single
        Dim nIDTA As Integer
        Dim nFN As Single
        Dim nSurArea As Single
        Dim nAtw As Single
        Dim nTAW As Single
        Dim nFrin As Single
        Dim finConst As Single
        Dim nTubeOD As Single
        Dim nddr As Single
        Dim nVe As Single
        Dim sCoilPatCode As String
        Dim wr As Single
        Dim nRoo As Single
        Dim nR As Single
        Dim nAmd As Single
        Dim nRadCorr As Single
        Dim nFinEff As Single
        Dim nRf As Single
        Dim nRt As Single
        Dim jo As Single
        Dim Jc As Single
        Dim Jco As Single
        Dim sumJc As Single
        Dim Jto As Single
        Dim X As Single
        Dim K As Single
        Dim a As Single
        Dim c As Single
        Dim d As Single
        Dim w As Single
        Dim i As Single
        Dim Qs1 As Single
        Dim Qs2 As Single

        sCoilPatCode = SC.sCoilPatCode
        ' The pattern code gives tube diameter nTD and row pitch nddr. An unlisted code leaves
        ' them at zero.
        If sCoilPatCode = "6" Then
            nTD = 0.331
            nddr = 0.625
            ntfh = 12
        ElseIf sCoilPatCode = "3" Then
            nTD = 0.395
            nddr = 0.866
            ntfh = 12
        ElseIf sCoilPatCode = "P" Then
            nTD = 0.52
            nddr = 1.0825
            ntfh = 9
        ElseIf sCoilPatCode = "5" Then
            nTD = 0.645
            nddr = 1.299
            ntfh = 30
        ElseIf sCoilPatCode = "1" Then
            nTD = 1.0
            nddr = 1.5
            ntfh = 20
        ElseIf sCoilPatCode = "7" Then
            nTD = 0.27559054
            nddr = 0.472
            ntfh = 12
        End If
        ' Fin material sets finConst, which enters the fin parameter below alongside fin
        ' thickness.
        If SC.sFinMaterial = "C" Then
            finConst = 226
        Else
            finConst = 128.3
        End If

        ' Fin depth is rows times row pitch. nFAS is the fin count and nFN the clear gap between
        ' neighbouring fins.
        nFAD = SC.iRD * nddr
        nTubeOD = nTD - 2 * SC.ntubeWallThk
        nFAS = SC.nFL * SC.iFPI
        nIDTA = SC.iTH * SC.iRD
        nFN = (SC.nFL - nFAS * SC.nFinThk) / nFAS
        ' Fin area is both faces of each fin less the tube holes, and tube area is the bare tube
        ' between fins. Their sum is the total outside area.
        nAtw = nFAS * ((SC.nFH * nFAD / 72) - (nIDTA * (nTD + 2 * SC.nFinThk) ^ 2 / (91.68)) + (nTD + 2 * SC.nFinThk) * (nIDTA - nIDTA) * nFN / 45.84)
        nTAW = (nIDTA * mnOd * SC.nFL - nIDTA * nFAS * SC.nFinThk * (mnOd - 2 * nFN)) / 45.84
        scAsubO = nAtw + nTAW
        nSurArea = nTubeOD * nIDTA * SC.nFL / 45.84
        ' Outside over inside area. CC_DoSubcoolCoil uses this ratio to refer the inside
        ' resistance to outside area.
        Scsrb = scAsubO / nSurArea
        scAix = 0.00545 * (mnid ^ 2) * SC.iCircuitQty

        nAmd = 3.1415926 * nTD / SC.nFH / SC.iTH + 2 * SC.iFPI * (nFAD / SC.iRD - 3.1415926 * (nTD ^ 2) / (4 * SC.nFH / SC.iTH))
        nFrin = SC.nFH * SC.nFL / 144

        ' Face velocity is airflow over the face area FH*FL/144.
        nVe = SC.nAcfm / nFrin
        ' Air-side resistance comes from power laws in face velocity. The law is chosen by pattern
        ' and the first letter of the fin treatment, and for patterns "5" and "P" also by rows,
        ' fins per inch or a 311 velocity break. Example: pattern "3", treatment "C", velocity 400
        ' gives 0.219*(0.25)^0.594, about 0.096. If no branch matches, scRad keeps the caller's
        ' value.
        If sCoilPatCode = "5" Then
            If SC.iRD <= 1 Then
                If nVe > 311 Then
                    If Left(SC.sFinTreat, 1) = "C" Then
                        scRad = 0.234 * (nVe / 100) ^ (-0.594)
                    ElseIf Left(SC.sFinTreat, 1) = "S" Then
                        scRad = 0.171 * (nVe / 100) ^ (-0.554)
                    ElseIf Left(SC.sFinTreat, 1) = "R" Then
                        scRad = 0.098 * (nVe / 100) ^ (-0.444)
                    End If
                ElseIf Left(SC.sFinTreat, 1) = "C" Then
                    scRad = 0.17 * (nVe / 100) ^ (-0.329)
                ElseIf Left(SC.sFinTreat, 1) = "S" Then
                    scRad = 0.127 * (nVe / 100) ^ (-0.3068)
                ElseIf Left(SC.sFinTreat, 1) = "R" Then
                    scRad = 0.0769 * (nVe / 100) ^ (-0.246)
                End If
            Else
                If Left(SC.sFinTreat, 1) = "C" Then
                    scRad = 0.215 * (nVe / 100) ^ (-0.625)
                ElseIf Left(SC.sFinTreat, 1) = "S" Then
                    scRad = 0.145 * (nVe / 100) ^ (-0.554)
                ElseIf Left(SC.sFinTreat, 1) = "R" Then
                    scRad = 0.083 * (nVe / 100) ^ (-0.444)
                End If
            End If
        ElseIf sCoilPatCode = "P" Then
            If Left(SC.sFinTreat, 1) = "S" Then
                If SC.iFPI >= 8 And SC.iFPI <= 14 Then
                    scRad = (SC.iFPI * -0.006 + 0.252) * (nVe / 100) ^ (-0.707)
                ElseIf SC.iFPI < 8 Then
                    scRad = 0.204 * (nVe / 100) ^ (-0.707)
                Else
                    scRad = 0.168 * (nVe / 100) ^ (-0.707)
                End If
            ElseIf Left(SC.sFinTreat, 1) = "R" Then
                If SC.iRD <= 1 Then
                    If nVe > 311 Then
                        scRad = 0.101 * (100 / nVe) ^ (0.444)
                    Else
                        scRad = 0.0775 * (100 / nVe) ^ (0.246)
                    End If
                Else
                    scRad = 0.088 * (100 / nVe) ^ (0.444)
                End If
            End If
        ElseIf sCoilPatCode = "6" Then
            If Left(SC.sFinTreat, 1) = "C" Then
                scRad = 0.176 * (100 / nVe) ^ (0.594)
            ElseIf Left(SC.sFinTreat, 1) = "L" Then
                scRad = 0.0952 * (100 / nVe) ^ (0.434)
            End If
        ElseIf sCoilPatCode = "3" Then
            If Left(SC.sFinTreat, 1) = "C" Then
                scRad = 0.219 * (100 / nVe) ^ (0.594)
            ElseIf Left(SC.sFinTreat, 1) = "S" Then
                scRad = 0.16 * (100 / nVe) ^ (0.554)
            ElseIf Left(SC.sFinTreat, 1) = "R" Then
                scRad = 0.092 * (100 / nVe) ^ (0.444)
            ElseIf Left(SC.sFinTreat, 1) = "L" Then
                scRad = 0.096 * (100 / nVe) ^ (0.434)
            End If
        ElseIf sCoilPatCode = "7" Then
            If Left(SC.sFinTreat, 1) = "C" Then
                scRad = 0.176 * (100 / nVe) ^ (0.594)
            ElseIf Left(SC.sFinTreat, 1) = "L" Then
                scRad = 0.0952 * (100 / nVe) ^ (0.434)
            ElseIf Left(SC.sFinTreat, 1) = "R" Then
                scRad = 0.092 * (100 / nVe) ^ (0.444)
            ElseIf Left(SC.sFinTreat, 1) = "S" Then
                scRad = 0.16 * (100 / nVe) ^ (0.554)
            End If
        End If

        nRadCorr = (0.8811386 + 0.1475118 * Math.Exp(-nVe / (551.04242))) * scRad
        ' Annular-fin model. w is the equivalent outer fin radius from fin area per tube, nR the
        ' collar radius, K the fin height and a the air-side coefficient. d and Jto are the fin
        ' parameter times nR and times w.
        w = (SC.nFH * nFAD / (3.141592654 * nIDTA)) ^ 0.5
        nR = (nTD + 2 * SC.nFinThk) / 2
        K = w - nR
        a = 1 / scRad
        c = (K * (a / (6 * finConst * SC.nFinThk)) ^ 0.5)
        d = c / ((w / nR) - 1)
        Jto = d * (w / nR)
        X = Jto
        nRoo = X / 3.75

        ' Polynomial approximations of modified Bessel functions. Here i is I1 and Jc is K1 at the
        ' outer radius, and their ratio is kept in sumJc.
        If X <= 3.75 Then
            i = (0.5 + 0.87890594 * nRoo ^ 2 + 0.51498869 * nRoo ^ 4 + 0.15084934 * nRoo ^ 6 + 0.02658733 * nRoo ^ 8 + 0.00301532 * nRoo ^ 10 + 0.00032411 * nRoo ^ 12) / (X ^ (-1))
        Else
            i = (0.39894228 - 0.03988024 * nRoo ^ (-1) - 0.00362018 * nRoo ^ (-2) + 0.00163801 * nRoo ^ (-3) - 0.01031555 * nRoo ^ (-4) + 0.02282967 * nRoo ^ (-5) - 0.02895312 * nRoo ^ (-6) + 0.01787654 * nRoo ^ (-7) - 0.00420059 * nRoo ^ (-8)) / (X ^ 0.5 * Math.Exp(-X))
        End If
        If X <= 2 Then
            Jc = (X * Math.Log(X / 2) * i + 1 + 0.15443144 * (X / 2) ^ 2 + (-0.67278579) * (X / 2) ^ 4 + (-0.18156897) * (X / 2) ^ 6 + (-0.01919402) * (X / 2) ^ 8 + (-0.00110404) * (X / 2) ^ 10 + (-0.00004686) * (X / 2) ^ 12) / X
        Else
            Jc = (1.25331414 + 0.23498619 * (2 / X) + (-0.0365562) * ((2 / X) ^ 2) + 0.01504268 * ((2 / X) ^ 3) + (-0.00780353) * ((2 / X) ^ 4) + 0.00325614 * ((2 / X) ^ 5) + (-0.00068245) * ((2 / X) ^ 6)) / (X ^ 0.5 * Math.Exp(X))
        End If
        sumJc = i / Jc
        X = d
        nRoo = X / 3.75
        ' At the collar radius, i is I1, wr is I0, jo is K0 and Jc is K1. Each uses its small- or
        ' large-argument form according to X.
        If X <= 3.75 Then
            i = (0.5 + 0.87890594 * nRoo ^ 2 + 0.51498869 * nRoo ^ 4 + 0.15084934 * nRoo ^ 6 + 0.02658733 * nRoo ^ 8 + 0.00301532 * nRoo ^ 10 + 0.00032411 * nRoo ^ 12) / (X ^ (-1))
            wr = 1 + 3.5156229 * (nRoo ^ 2) + 3.0899424 * (nRoo ^ 4) + 1.2067492 * (nRoo ^ 6) + 0.2659732 * (nRoo ^ 8) + 0.0360768 * (nRoo ^ 10) + 0.0045813 * (nRoo ^ 12)
        Else
            i = (0.39894228 - 0.03988024 * nRoo ^ (-1) - 0.00362018 * nRoo ^ (-2) + 0.00163801 * nRoo ^ (-3) - 0.01031555 * nRoo ^ (-4) + 0.02282967 * nRoo ^ (-5) - 0.02895312 * nRoo ^ (-6) + 0.01787654 * nRoo ^ (-7) - 0.00420059 * nRoo ^ (-8)) / (X ^ 0.5 * Math.Exp(-X))
            wr = (0.39894228 + 0.01328592 * nRoo ^ (-1) + 0.00225319 * nRoo ^ (-2) - 0.00157565 * nRoo ^ (-3) + 0.00916281 * nRoo ^ (-4) - 0.02057706 * nRoo ^ (-5) + 0.02635537 * nRoo ^ (-6) - 0.01647633 * nRoo ^ (-7) + 0.00392377 * nRoo ^ (-8)) / (X ^ 0.5 * Math.Exp(-X))
        End If

        If X <= 2 Then
            jo = -1 * Math.Log(X / 2) * wr - 0.57721566 + 0.4227842 * (X / 2) ^ 2 + 0.230069756 * (X / 2) ^ 4 + 0.0348859 * (X / 2) ^ 6 + 0.00262698 * ((X / 2) ^ 8) + 0.0001075 * (X / 2) ^ 10 + 0.0000074 * (X / 2) ^ 12
            Jc = (X * Math.Log(X / 2) * i + 1 + 0.15443144 * (X / 2) ^ 2 + (-0.67278579) * (X / 2) ^ 4 + (-0.18156897) * (X / 2) ^ 6 + (-0.01919402) * (X / 2) ^ 8 + (-0.00110404) * (X / 2) ^ 10 + (-0.00004686) * (X / 2) ^ 12) / X
        Else
            jo = (1.25331414 - 0.07832358 * (2 / X) + 0.02189568 * (2 / X) ^ 2 - 0.01062446 * (2 / X) ^ 3 + 0.00587872 * (2 / X) ^ 4 - 0.0025154 * (2 / X) ^ 5 + 0.00053208 * (2 / X) ^ 6) / (X ^ 0.5 * Math.Exp(X))
            Jc = (1.25331414 + 0.23498619 * (2 / X) + (-0.0365562) * ((2 / X) ^ 2) + 0.01504268 * (2 / X) ^ 3 + (-0.00780353) * (2 / X) ^ 4 + 0.00325614 * ((2 / X) ^ 5) + (-0.00068245) * ((2 / X) ^ 6)) / (X ^ 0.5 * Math.Exp(X))
        End If
        '*Jco
        Jco = 2 / (d * (1 - (Jto / d) ^ 2)) * ((i - sumJc * Jc) / (wr + sumJc * jo))
        ' Jco, computed above from the Bessel values, is the fin efficiency. The surface
        ' efficiency weights it by fin area and counts bare tube at full efficiency: Jco 0.8, fin
        ' area 90 and tube area 10 give 0.82.
        nFinEff = (Jco * nAtw + nTAW) / scAsubO
        ' Fin resistance is the extra air-side resistance caused by surface inefficiency.
        ' Tube-wall resistance uses the log of the diameter ratio scaled by the area ratio. Their
        ' sum returns in scRm.
        nRf = (1 - nFinEff) / nFinEff * (1 / a)
        nRt = Scsrb * nTubeOD / 4704 * Math.Log(nTD / nTubeOD)
        scRm = nRf + nRt

        If iTUQty = 1 Then
            Qs1 = scRm
        ElseIf iTUQty = 0 Then
            Qs2 = scRm
        End If
    End Sub
End Module
