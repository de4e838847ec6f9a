' Sizes condenser reheat coils by repeatedly guessing the heat rejected to air and correcting the
' guess. CC_SCHSubI returns a linear function of mass velocity, with constants chosen by
' refrigerant and tubing type. CC_DoReheatCoil takes a fixed refrigerant mass flow from mcp.nMass,
' while CC_DoReheatCoil2 derives a new mass flow from each capacity guess. Both split the coil
' into desuperheating, condensing and subcooling zones and compare the area each zone needs with
' mnAsubO. They write leaving air, refrigerant state and capacity back into mcp, and into SC.nMass
' for coil application "G", so the mn-prefixed values and mcp inputs they read must already be
' set.
Option Strict Off
Option Explicit On
Partial Module mdlCoil
	
	' ====================================================================================================
	' ====================================================================================================
	
	Public Function CC_SCHSubI(ByVal SCAssvel As Single) As Single
		
		' The result is base + slope × (SCAssvel/1000), with constants chosen by refrigerant and
		' by whether SC.sRifledTubing is "Y". For example, R-22 in plain tube at SCAssvel 200000
		' gives 169 + 1.27×200 = 423. A refrigerant string not listed matches no case and returns
		' 0.
		Select Case mcp.sRefrigerant
			Case "22", "R-22"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 464 + 1.23 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 169 + 1.27 * (SCAssvel / 1000)
				End Select
			Case "12", "R-12"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 378 + 1.21 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 119 + 1.26 * (SCAssvel / 1000)
				End Select
			Case "410A", "R-410A"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 351 + 1.91 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 157 + 1.41 * (SCAssvel / 1000)
				End Select
			Case "407C", "R-407C"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 406 + 1.23 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 148 + 1.27 * (SCAssvel / 1000)
				End Select
			Case "404A", "R-404A"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 433 + 1.23 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 158 + 1.27 * (SCAssvel / 1000)
				End Select
			Case "134A", "R-134A"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 571 + 1.32 * (SCAssvel / 1000)
					Case Else
						CC_SCHSubI = 249 + 1.46 * (SCAssvel / 1000)
				End Select
				
			' R-507A reuses the R-22 lines scaled by 1.45, so R-22 rifled at zero velocity goes
			' from 464 to 672.8.
			Case "507A", "R-507A"
				Select Case SC.sRifledTubing
					Case "Y"
						CC_SCHSubI = 1.45 * (464 + 1.23 * (SCAssvel / 1000))
					Case Else
						CC_SCHSubI = 1.45 * (169 + 1.27 * (SCAssvel / 1000))
				End Select
		End Select
		
	End Function
	
	Public Sub CC_GetCompressor(ByVal tons As Single, ByVal S_PartNo As String, ByVal s_VoltCode As String)
		
	End Sub
	
	''' <summary>
	''' Solves with a fixed mass flow. It guesses the heat rejected to air and converts that to
	''' leaving air and leaving refrigerant enthalpy. It then works out what the available area can
	''' actually reject and repeats until guess and result agree within 0.5%.
	''' </summary>
	Public Sub CC_DoReheatCoil()
		
		Dim nCprI, nCprLatCapKBH, nCprSenCapKBH, nCprEIRKw As Single
		Dim nCprWbAdjust As Single
		Dim nMxCprQt As Single
		Dim nAtB, MinCprQt As Single
		Dim iMaxCircuits As Integer
		Dim iOuter As Integer
		Dim nLwrBnd As Single
		Dim iLoopNo As Integer
		Dim iInnerFlag As Integer
		Dim lCprErrDisplay As Boolean
		Dim lExitReheatLoop As Boolean
		Dim nARS, nTe, nLatWB As Single
		Dim nPrevQt, nAdjQt As Single
		Dim nRt1, nGra, nRa1, nRb As Single
		Dim nSrb, nRad, nRmD, nRobyCP, nCoilRci As Single
		Dim nRclAir, nRcrAir, nRx, nLGR, nRel, nLRadCond, nPrevGra As Single
		Dim nA1RaCor, nA2RaCor, nA3RaCor, nCoilRa As Single
		Dim lms As Boolean
		Dim nEatEnthalpy As Single
		Dim nphi As Single
		Dim nSsubb As Single
		Dim nEatVol As Single
		Dim nEatDb As Single
		Dim nEatWB As Single
		Dim nEatGr As Single
		Dim npLiquid As Single
		Dim nCpLiquid As Single
		Dim nhfg As Single
		Dim nhg As Single
		Dim nhgDCHRT, nAssvel, nEntEnth, nDishEnth, nSubCoolLiqEnth, nLiqEnth, nObjectQ, nCalcql, nCalcqt, nPrevCalcQt, nEntVaporEnth As Single
		Dim iLoopCounter As Integer
		Dim iHitMin As Integer
		Dim dummy, dummy1 As Single
		' Holds the history of capacity guesses. Its 51 slots (0 to 50) match the hard stop at
		' pass 50, so the index never runs past the array.
		Dim nEvsvel(50) As Single
		Dim nLvgEnth As Single
		Dim nEvpl As Single
		Dim ll As Single
		Dim nLCD As Single
		Dim nAh As Single
		Dim nQa As Single
		Dim nQL As Single
		Dim nLsDT, nImpact, nev, nEvpv, nTdew, nLsDT2, nLCD2, nEvpl2, nLVgTmp2, nEvpv2, nbpf, nbypass, nm, nbpt, nact, nWBRise As Single
		Dim nEnthRise As Single
		Dim nCprQl As Single
		Dim nLatDB, nLatVaporDB, nLatLiqDB As Single
		Dim nLmtd1, nLmtd2, nLmtd3, nLmtd4, nLmtd5 As Single
		Dim calcEsp, calcLsp As Single
		
		'this is the highsensible ticket
		'Design Cooling Condenser Reheat Coil

		nARS = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
		nRt1 = LCDENSITY(mcp.nEatDb, nARS, mcp.iAltitude)
		' Entering-air enthalpy is kept for the leaving-air enthalpy computed after the loop.
		nRa1 = LCEnthalpy(mcp.nEatDb, nARS)
		
		'7000= gr/lb
		nCpLiquid = 0.24 + 0.444 * (nARS / 7000)
		
		' Refrigerant enters at discharge temperature and condenses at nCondensingTemp.
		' nEntVaporEnth is the entering superheated enthalpy and nDishEnth is the saturated vapor
		' enthalpy at nTr.
		mcp.nTr = mcp.nCondensingTemp
		mcp.nEntFluidTemp = mcp.nDischargeTemp
		Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nEntFluidTemp, nEntVaporEnth, dummy1, 0)
		Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nDishEnth, dummy1, 0)
		nObjectQ = mcp.nMass
		nTdew = mcp.nTr
		' This is the saturated liquid enthalpy at the dew temperature. The value returned through
		' dummy is reused later as the divisor that turns enthalpy below saturated liquid into
		' degrees below nTdew.
		nLiqEnth = CC_R22LiquidEnthalpy(mcp.sRefrigerant, nTdew, nTdew, dummy)
		
		' These are the duty available from desuperheating alone (nCalcql) and from full
		' condensing (nCalcqt) at the fixed mass flow.
		nCalcql = nObjectQ * (nEntVaporEnth - nDishEnth)
		nCalcqt = nObjectQ * (nDishEnth - nLiqEnth)
		
		'no impact
		mcp.nmAssvel = nObjectQ / mnaix
		
		mnTwm = (mcp.nEntFluidTemp + nTdew) / 2
		' This is computed once, after mcp.nmAssvel is set, because mass flow does not change in
		' this solve. The sum nRobyCP + mnRad + mnRmD is the resistance that turns zone area and
		' LMTD into duty.
		nRobyCP = mnSrb / CC_nHSubI()
		
		iLoopCounter = 0
		iHitMin = 0
		nEvsvel(0) = 12000
		
		Do 
			iInnerFlag = 0
			' Each pass starts from the current guess, so on a flagged pass nCprQl still equals
			' the guess when the next guess is formed.
			nCprQl = nEvsvel(iLoopCounter)
			nEvpv = nEntVaporEnth - nCprQl / nObjectQ
			nLatDB = (nCprQl / (mnwa60 * nCpLiquid)) + mcp.nEatDb
			' Leaving air hotter than the entering refrigerant is impossible, so the guess is
			' recorded in nMxCprQt and the next guess drops to 90%. The And/Or test groups as (a
			' bound exists And the guess is below it) Or no bound yet, so the bound only moves
			' down.
			If nLatDB > mcp.nEntFluidTemp Then
				If (nMxCprQt > 0) And (nEvsvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then
					nMxCprQt = nEvsvel(iLoopCounter)
				End If
				iInnerFlag = 1
			Else
				mcp.nLatDB = nLatDB
				' A leaving enthalpy below saturated liquid means three zones: desuperheat,
				' condense and subcool.
				If nEvpv < nLiqEnth Then
					mcp.nLvgFluidTemp = nTdew - (nLiqEnth - nEvpv) / dummy
					If mcp.nLvgFluidTemp <= mcp.nEatDb Then
						If (nMxCprQt > 0) And (nEvsvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then
							nMxCprQt = nEvsvel(iLoopCounter)
						End If
						iInnerFlag = 1
						GoTo CheckResult
					End If
					' This is the air temperature where desuperheating ends, walking counterflow
					' back from the leaving-air side. If it reaches nTr the condensing zone has no
					' temperature difference, so flag 2 trims the next guess to 95%.
					nLatVaporDB = nLatDB - nCalcql / (mnwa60 * nCpLiquid)
					
					If nLatVaporDB >= mcp.nTr Then
						If (nMxCprQt > 0) And (nEvsvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then
							nMxCprQt = nEvsvel(iLoopCounter)
						End If
						iInnerFlag = 2
						GoTo CheckResult
					End If
					nLatLiqDB = nLatVaporDB - (nCalcqt / (mnwa60 * nCpLiquid))
					
					' These are the log-mean temperature differences for the desuperheat and
					' condensing zones in counterflow.
					nLmtd1 = ((mcp.nEntFluidTemp - nLatDB) - (mcp.nTr - nLatVaporDB)) / System.Math.Log((mcp.nEntFluidTemp - nLatDB) / (mcp.nTr - nLatVaporDB))
					nLmtd2 = ((mcp.nTr - nLatVaporDB) - (nTdew - nLatLiqDB)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (nTdew - nLatLiqDB))
					
					' This is the area each zone would need to deliver its full duty. Comparing
					' these areas and their sum with mnAsubO decides how many zones the real coil
					' covers.
					calcEsp = (nCalcql * (nRobyCP + mnRad + mnRmD)) / nLmtd1
					calcLsp = (nCalcqt * (nRobyCP + mnRad + mnRmD)) / nLmtd2
					
					' When the area is smaller than the desuperheat need, duty is scaled by the
					' area share. For example, nCalcql 3000, calcEsp 10 and mnAsubO 5 give 1500.
					If mnAsubO <= calcEsp Then
						nCprQl = (nCalcql * mnAsubO) / calcEsp
					ElseIf (mnAsubO > calcEsp) And (mnAsubO <= (calcEsp + calcLsp)) Then 
						nCprQl = nCalcql + (mnAsubO - calcEsp) * nLmtd2 / (nRobyCP + mnRad + mnRmD)
					ElseIf mnAsubO > (calcEsp + calcLsp) Then
						mcp.nQt = nCprQl
						' Pressure drop is scaled by the fraction of area spent desuperheating and
						' condensing, and it lowers the saturation temperature. nTdew and nLiqEnth
						' keep these lowered values into later passes and into mcp.nTr.
						mcp.nFluidPD = ((calcEsp + calcLsp) / mnAsubO) * CC_nFluidPD(mCG.iCircuitQty)
						nTdew = CC_R22SatTemp(mcp.sRefrigerant, (CC_R22SatPressure(mcp.sRefrigerant, mcp.nTr) - mcp.nFluidPD))
						nLiqEnth = CC_R22LiquidEnthalpy(mcp.sRefrigerant, nTdew, nTdew, dummy)
						mcp.nLvgFluidTemp = nTdew - ((nLiqEnth - nEvpv) / dummy)
						
						nLmtd3 = ((nTdew - nLatLiqDB) - (mcp.nLvgFluidTemp - mcp.nEatDb)) / System.Math.Log((nTdew - nLatLiqDB) / (mcp.nLvgFluidTemp - mcp.nEatDb))
						
						nCprQl = nCalcql + nCalcqt + (mnAsubO - calcEsp - calcLsp) * nLmtd3 / (nRobyCP + mnRad + mnRmD)
					End If
				Else
					' A leaving enthalpy within the two-phase range means two zones, with the
					' refrigerant leaving at nTdew.
					If (nEvpv >= nLiqEnth) And (nEvpv <= nDishEnth) Then
						mcp.nLvgFluidTemp = nTdew
						nLatVaporDB = nLatDB - nCalcql / (mnwa60 * nCpLiquid)
						
						If nLatVaporDB >= mcp.nTr Then
							If (nMxCprQt > 0) And (nEvsvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then
								nMxCprQt = nEvsvel(iLoopCounter)
							End If
							iInnerFlag = 2
							GoTo CheckResult
						End If
						
						nLmtd4 = ((mcp.nTr - nLatVaporDB) - (mcp.nLvgFluidTemp - mcp.nEatDb)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (mcp.nLvgFluidTemp - mcp.nEatDb))
						nLmtd1 = ((mcp.nTr - nLatVaporDB) - (mcp.nEntFluidTemp - nLatDB)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (mcp.nEntFluidTemp - nLatDB))
						
						calcEsp = nCalcql * (nRobyCP + mnRad + mnRmD) / nLmtd1
						If mnAsubO <= calcEsp Then
							nCprQl = (nCalcql * mnAsubO) / calcEsp
						Else
							nCprQl = nCalcql + (mnAsubO - calcEsp) * nLmtd4 / (nRobyCP + mnRad + mnRmD)
						End If
					Else
						' If the refrigerant is still superheated on leaving, the whole area is
						' one desuperheat zone and duty is area × LMTD / resistance.
						mcp.nLvgFluidTemp = CC_GetR22VaporTemp(mcp.sRefrigerant, mcp.nTr, nEvpv)
						nLmtd5 = ((mcp.nEntFluidTemp - nLatDB) - (mcp.nLvgFluidTemp - mcp.nEatDb)) / System.Math.Log((mcp.nEntFluidTemp - nLatDB) / (mcp.nLvgFluidTemp - mcp.nEatDb))
						nCprQl = (mnAsubO * nLmtd5) / (nRobyCP + mnRad + mnRmD)
					End If
				End If
				' Computed duty is held one unit below the smallest guess already found
				' infeasible, which keeps the next guess out of that range.
				If (nMxCprQt > 0) And (nCprQl > nMxCprQt) Then
					nCprQl = nMxCprQt - 1
				End If
			End If
			
CheckResult:
			' The loop stops when the result is within 0.5% of the guess on an unflagged pass, or
			' at pass 50, where the last two guesses are averaged. Otherwise flagged passes shrink
			' the guess and unflagged ones move halfway toward the result; for example, guess
			' 12000 and result 10000 give 11000 next.
			If (Math.Abs(nEvsvel(iLoopCounter) - nCprQl) / nCprQl < 0.005) And (iInnerFlag = 0) Or (iLoopCounter = 50) Then
				iHitMin = 1
				If iLoopCounter = 50 Then
					nCprQl = (nEvsvel(iLoopCounter) + nEvsvel(iLoopCounter - 1)) / 2
				End If
			Else
				iLoopCounter = iLoopCounter + 1
				If iInnerFlag = 1 Then
					nEvsvel(iLoopCounter) = nCprQl * 0.9
				ElseIf iInnerFlag = 2 Then 
					nEvsvel(iLoopCounter) = nCprQl * 0.95
				Else
					nEvsvel(iLoopCounter) = nEvsvel(iLoopCounter - 1) + ((nCprQl - nEvsvel(iLoopCounter - 1)) / 2)
					
				End If
			End If
		Loop Until iHitMin = 1
		
		' Leaving-air enthalpy is the entering enthalpy plus duty over mnwa60, and the wet bulb is
		' found from it. The dry bulb uses the humid-air specific heat instead.
		nLsDT = nRa1 + nCprQl / mnwa60
		
		mcp.nLatDB = mcp.nEatDb + (nCprQl / (mnwa60 * nCpLiquid))
		mcp.nLatWB = CC_nEnthalphySatTemp(nLsDT, mcp.nEatDb, mcp.nEatWb, lms)
		
		nEvpv = nEntVaporEnth - nCprQl / nObjectQ
		' Condensed flow depends on how far the leaving enthalpy falls. It is zero if the
		' refrigerant is still vapor, the whole mass if at or below saturated liquid, and
		' otherwise the duty beyond desuperheating divided by the latent enthalpy. For example,
		' mass 1000 with duty equal to nCalcql plus half of nCalcqt gives 500 condensed and
		' quality 0.5.
		If nEvpv >= nDishEnth Then
			mcp.nCondensate = 0
			mcp.nRefQuality = 1
		ElseIf (nEvpv < nDishEnth) And (nEvpv > nLiqEnth) Then 
			mcp.nCondensate = (nCprQl - nCalcql) / (nDishEnth - nLiqEnth)
			mcp.nRefQuality = 1 - (mcp.nCondensate / nObjectQ)
		Else
			mcp.nCondensate = nObjectQ
			mcp.nRefQuality = 0
		End If
		' The saturation temperature after any pressure-drop correction is passed back as the
		' refrigerant temperature.
		mcp.nTr = nTdew
		mcp.nQt = nCprQl
		mcp.nQs = nCprQl
		If mCG.sCoilApp = "G" Then SC.nMass = mcp.nMass
		
	End Sub


	''' <summary>
	''' Solves with an unknown mass flow. The leaving refrigerant state is fixed by nCondsubcool,
	''' and each capacity guess is turned into a mass flow. The same zone-by-zone area check and
	''' guess update as CC_DoReheatCoil then follow.
	''' </summary>
	Public Sub CC_DoReheatCoil2()
		Dim nCprI As Single
		Dim iMaxCircuits As Integer
		Dim iLoopNo As Integer
		Dim nImpact As Single
		Dim nbpf As Single
		Dim nbypass As Single
		Dim nm As Single
		Dim nact As Single
		Dim nWBRise As Single
		Dim nEnthRise As Single
		
		Dim lms As Single
		Dim nEatEnthalpy As Single
		Dim nphi As Single
		Dim nSsubb As Single
		Dim nEatVol As Single
		Dim npLiquid As Single
		Dim nCpLiquid As Single
		Dim nhfg As Single
		Dim nhg As Single
		
		Dim nA1RaCor As Single
		Dim nA2RaCor As Single
		Dim nA3RaCor As Single
		Dim nCoilRa As Single
		
		Dim nAtB As Single
		
		Dim nARS As Single
		Dim nTe As Single
		Dim nLatWB As Single
		Dim nPrevCalcQt As Single
		Dim nRt1 As Single
		Dim nGra As Single
		Dim nRa1 As Single
		Dim nRb As Single
		Dim nskl As Single
		Dim nSrb As Single
		Dim nRad As Single
		Dim nRmD As Single
		Dim nRobyCP As Single
		Dim nCoilRci As Single
		Dim nRclAir As Single
		Dim nRcrAir As Single
		Dim nRx As Single
		Dim nLGR As Single
		Dim nRadCond As Single
		Dim nPrevGra As Single
		
		Dim nEatDb As Single
		Dim nEatWB As Single
		Dim nEatGr As Single
		
		Dim nTwEnt As Single
		Dim nTwLvg As Single
		Dim nLgRat As Single
		
		Dim nAhRat As Single
		
		Dim nCprQt As Single
		
		Dim iLoopCounter As Integer
		Dim iHitMin As Integer
		Dim dummy, dummy1, dummy2, dummy3 As Single
		Dim nEasvel(50) As Single
		Dim nLvgEnth As Single
		Dim nEvpl As Single
		Dim ll As Single
		Dim nLCD As Single
		Dim nAh As Single
		Dim nQa As Single
		Dim nQL As Single
		Dim nLsDT, nev, nEvpv, nTdew As Single
		Dim nEntEnth, nDishEnth, nSubCoolLiqEnth, nLiqEnth, nObjectQ, nCalcql, nCalcqt, nAdjQt, nEsp, nLsp, nTe2, nLCD2, nEvpl2, nLVgTmp2, nEvpv2 As Single
		Dim nKMv, nKM2v, nKT, nKT2, nKS, nLmtd1, nLmtd2, nLmtd3, nLmtd4, nRh, nEDSP As Single
		Dim nLSDT2, nLVgTmp, nEvsvel, nCprQl, nMxCprQt As Single
		Dim iInnerFlag As Integer
		
		Dim nLatDB As Single
		Dim nLatVaporDB As Single
		Dim nLatLiqDB As Single
		Dim calcesp, calclsp, nTs As Single


		' A negative condensing temperature leaves every mcp output unchanged.
		If mcp.nCondensingTemp < 0 Then
			Exit Sub
		End If
		
		mcp.nTr = mcp.nCondensingTemp
		mcp.nLvgFluidTemp = mcp.nTr - mcp.nCondsubcool
		' Entering enthalpy is the suction enthalpy (evaporator temperature plus superheat) raised
		' by the mode-2 enthalpy rise divided by 0.75; for example, 110 and 125 give 110 + 15/0.75
		' = 130. The matching temperature is capped at nDischargeTemp, and the enthalpy is redone
		' at the cap.
		Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nEvapTemp, mcp.nEvapTemp + mcp.iEvapSuperHeat + 0.01, nEntEnth, dummy1, 0)
		Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nEntFluidTemp, nEvpv2, dummy1, 2)
		nEvpv = (nEvpv2 - nEntEnth) / 0.75 + nEntEnth
		mcp.nEntFluidTemp = CC_GetR22VaporTemp(mcp.sRefrigerant, mcp.nTr, nEvpv)
		If mcp.nEntFluidTemp > mcp.nDischargeTemp Then
			mcp.nEntFluidTemp = mcp.nDischargeTemp
			Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nEntFluidTemp, nEvpv, dummy2, 0)
		End If
		
		Call CC_R22VaporEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, nDishEnth, dummy3, 0)
		nLiqEnth = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr, dummy)
		' The subcooled liquid enthalpy sets the refrigerant enthalpy drop used to turn each guess
		' into a mass flow.
		nSubCoolLiqEnth = CC_R22LiquidEnthalpy(mcp.sRefrigerant, mcp.nTr, mcp.nTr - mcp.nCondsubcool, dummy)
		
		iLoopCounter = 0
		iHitMin = 0
		nEasvel(0) = 12000
		
		Do
			iInnerFlag = 0
			nCprQl = nEasvel(iLoopCounter)
			' This is the mass flow for the current guess; for example, 12000 over an enthalpy
			' drop of 80 gives 150. The desuperheat and condensing duties and nRobyCP are redone
			' every pass because they scale with it.
			nObjectQ = nCprQl / (nEvpv - nSubCoolLiqEnth)
			
			mcp.nmAssvel = nObjectQ / mnaix
			
			nRobyCP = mnSrb / CC_nHSubI()
			
			' *LHS Calcs
			nCalcql = nObjectQ * (nEvpv - nDishEnth)
			nCalcqt = nObjectQ * (nDishEnth - nLiqEnth)
			
			' Air temperature rise here uses mncpa rather than a humidity-based specific heat.
			nLatDB = (nCprQl / (mnwa60 * mncpa)) + mcp.nEatDb
			If nLatDB > mcp.nEntFluidTemp Then
				If (nMxCprQt > 0) And (nEasvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then nMxCprQt = nEasvel(iLoopCounter)
				iInnerFlag = 1
			Else
				mcp.nLatDB = nLatDB
				' The branch depends on the fixed leaving temperature: below nTr means three zones
				' and equal means two. A negative nCondsubcool matches neither branch, so on a
				' pass that reaches here the result equals the guess and the loop ends.
				If mcp.nLvgFluidTemp < mcp.nTr Then
					If mcp.nLvgFluidTemp <= mcp.nEatDb Then
						If (nMxCprQt > 0) And (nEasvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then nMxCprQt = nEasvel(iLoopCounter)
						iInnerFlag = 1
						GoTo CheckResult
					End If
					nLatVaporDB = nLatDB - nCalcql / (mnwa60 * mncpa)
					
					If nLatVaporDB >= mcp.nTr Then
						If (nMxCprQt > 0) And (nEasvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then nMxCprQt = nEasvel(iLoopCounter)
						iInnerFlag = 2
						GoTo CheckResult
					End If
					
					nLatLiqDB = nLatVaporDB - (nCalcqt / (mnwa60 * mncpa))
					
					' These are the LMTDs for the subcool zone (nLmtd1, against entering air), the
					' condensing zone (nLmtd2) and the desuperheat zone (nLmtd3).
					nLmtd1 = ((mcp.nTr - nLatLiqDB) - (mcp.nLvgFluidTemp - mcp.nEatDb)) / System.Math.Log((mcp.nTr - nLatLiqDB) / (mcp.nLvgFluidTemp - mcp.nEatDb))
					nLmtd2 = ((mcp.nTr - nLatVaporDB) - (mcp.nTr - nLatLiqDB)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (mcp.nTr - nLatLiqDB))
					nLmtd3 = ((mcp.nEntFluidTemp - nLatDB) - (mcp.nTr - nLatVaporDB)) / System.Math.Log((mcp.nEntFluidTemp - nLatDB) / (mcp.nTr - nLatVaporDB))
					
					calcEsp = nCalcql * (nRobyCP + mnRad + mnRmD) / nLmtd3
					calcLsp = nCalcqt * (nRobyCP + mnRad + mnRmD) / nLmtd2

					If mnAsubO <= calcEsp Then
						nCprQl = (nCalcql * mnAsubO) / calcEsp
					ElseIf (mnAsubO > calcEsp) And (mnAsubO <= (calcEsp + calcLsp)) Then 
						nCprQl = nCalcql + ((mnAsubO - calcEsp) * nLmtd2 / (nRobyCP + mnRad + mnRmD))
					ElseIf mnAsubO > (calcEsp + calcLsp) Then
						nCprQl = nCalcql + nCalcqt + ((mnAsubO - calcEsp - calcLsp) * nLmtd1 / (nRobyCP + mnRad + mnRmD))
					End If

				Else
					If mcp.nLvgFluidTemp = mcp.nTr Then
						nLatVaporDB = nLatDB - (nCalcql / (mnwa60 * mncpa))
						
						If nLatVaporDB >= mcp.nTr Then
							If (nMxCprQt > 0) And (nEasvel(iLoopCounter) < nMxCprQt) Or (nMxCprQt = 0) Then nMxCprQt = nEasvel(iLoopCounter)
							iInnerFlag = 2
							GoTo CheckResult
						End If
						
						nLmtd4 = ((mcp.nTr - nLatVaporDB) - (mcp.nLvgFluidTemp - mcp.nEatDb)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (mcp.nLvgFluidTemp - mcp.nEatDb))
						nLmtd3 = ((mcp.nTr - nLatVaporDB) - (mcp.nEntFluidTemp - nLatDB)) / System.Math.Log((mcp.nTr - nLatVaporDB) / (mcp.nEntFluidTemp - nLatDB))
						
						calcesp = (nCalcql * (nRobyCP / 1 + mnRad + mnRmD)) / nLmtd3
						If mnAsubO <= calcesp Then
							nCprQl = (nCalcql * mnAsubO) / calcesp
						Else
							nCprQl = nCalcql + (((mnAsubO - calcesp) * nLmtd4) / (nRobyCP + mnRad + mnRmD))
						End If
					End If
				End If
				If (nMxCprQt > 0) And (nCprQl > nMxCprQt) Then
					nCprQl = nMxCprQt - 1
				End If
			End If
CheckResult:
			' The convergence test and guess updates follow the same rules as in CC_DoReheatCoil.
			If (System.Math.Abs(nEasvel(iLoopCounter) - nCprQl) / nCprQl < 0.005) And (iInnerFlag = 0) Or (iLoopCounter = 50) Then
				iHitMin = 1
				If iLoopCounter = 50 Then

					nCprQl = (nEasvel(iLoopCounter) + nEasvel(iLoopCounter - 1)) / 2
				End If
			Else
				iLoopCounter = iLoopCounter + 1
				If iInnerFlag = 1 Then
					nEasvel(iLoopCounter) = nCprQl * 0.9
				ElseIf iInnerFlag = 2 Then 
					nEasvel(iLoopCounter) = nCprQl * 0.95
				Else
					nEasvel(iLoopCounter) = nEasvel(iLoopCounter - 1) + ((nCprQl - nEasvel(iLoopCounter - 1)) / 2)
				End If
			End If
		Loop Until iHitMin = 1
		' The converged duty is cut by 5% before any output, and the mass flow below is recomputed
		' from the reduced duty.
		nCprQl = nCprQl * 0.95
		' Moisture stays at the entering grains. The leaving wet bulb comes from the new dry bulb
		' at those grains, and nLatGrain reports them.
		nGra = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
		
		mcp.nLatDB = mcp.nEatDb + (nCprQl / (mnwa60 * mncpa))
		mcp.nLatWB = LCWetBulb(mcp.nLatDB, nGra, mcp.iAltitude)
		mcp.nMass = nCprQl / (nEvpv - nSubCoolLiqEnth)
		mcp.nQt = nCprQl
		mcp.nQs = nCprQl
		' The fixed leaving state is liquid, so quality is reported as 0.
		mcp.nRefQuality = 0
		If mCG.sCoilApp = "G" Then SC.nMass = mcp.nMass
		mcp.nLatGrain = nGra
	End Sub
End Module
