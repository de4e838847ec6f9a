' Computes a water coil's capacity by guessing a total heat rate and repeating until the rate
' worked out from the coil's heat-transfer resistances matches the guess. The cooling routine
' decides on each pass whether the surface is fully wet, partly wet or dry, and caps or damps the
' next guess. It relies on three helpers: one that turns a saturated enthalpy back into a
' temperature, one that solves for surface temperature, and one that computes fin resistance into
' mnRmD (dry) or mnRmW (wet). The hot-water routine uses a separate effectiveness iteration, and
' CC_DoWaterProp fills the fluid properties that both routines read from mcp. All of them share
' state through the module-level mcp, mCG and mn* fields, and mnTx carries trial values between
' passes inside CC_GetSurfTemp.
Option Strict Off
Option Explicit On
Partial Module mdlCoil
	
	''' <summary>
	''' Writes total heat, sensible heat, leaving air dry and wet bulb, leaving grains, leaving
	''' fluid temperature, wet fraction and mbIsDryCoil into mcp and module fields. It reads mnRmD,
	''' which in this module only CC_GetRSubM sets, when called with a nonpositive first argument.
	''' </summary>
	Public Sub CC_DoCoolWaterCalc()
		
		Dim iCountLoop As Integer
		Dim iLoop As Integer
		Dim iDone As Integer
		Dim bIsGoodCalc As Boolean
		
		Dim nTSM As Single
		Dim nQt_Nin As Single
		Dim nLatGrians As Single
		
		Dim nLTD_3 As Single
		Dim nTCT As Single
		Dim nsubs As Single
		Dim nsubr As Single
		
		Dim nGrains As Single
		Dim nSatGrains As Single
		
		Dim nAvgGranis As Single
		Dim nEntHeat_E As Single
		Dim nEntHeat_Sat As Single
		Dim nEntHeat_Surf As Single
		Dim nSatDewGrain As Single
		Dim nSatDewTemp As Single
		Dim nTSW_Lvg As Single
		Dim nSurfTemp As Single
		Dim nsubrw As Single
		Dim nsubrd As Single
		Dim nACP As Single
		Dim nLatH As Single
		Dim nCondHeat As Single
		Dim nIDBt As Single
		Dim nCutRatio As Single
		Dim nQ_TR As Single
		Dim nQ_DY As Single
		Dim nQ_WT As Single
		Dim nQ_W As Single
		Dim nMaxQt_D As Single
		Dim nMaxQt_Part As Single
		Dim nMaxQt_Dry As Single
		
		' Holds the guessed total rate for each pass, so index iCountLoop always equals the number
		' of passes already made; 101 slots cover passes 0 to 100.
		Dim nStartArray(100) As Single
		Dim nFactor As Single
		Dim niii As Integer
		Dim nMaxPriorRate As Single
		Dim nMinPriorRate As Single
		Dim nExp As Single
		Dim nLatHeat_W As Single
		Dim nLatHeat_Lvg As Single
		Dim nLatHeat_Ent As Single
		Dim nQt_Ent As Single
		Dim nLTD_ent As Single
		Dim nLTD_Lvg As Single
		Dim nMTD As Single
		Dim nSurfAreaRatio As Single
		Dim nSubSatDewTemp As Single
		Dim nMaxQt As Single
		Dim nExpFactor As Single
		' The first guess is 10000; later guesses are derived from this slot at L2.
		nStartArray(0) = 10000
		nGrains = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
		nEntHeat_E = LCEnthalpy(mcp.nEatDb, nGrains)
		nSatDewTemp = LCDewpoint(nGrains, mcp.iAltitude)
		nSatDewGrain = LCSatGrains(nSatDewTemp, mcp.iAltitude)
		nEntHeat_Sat = LCEnthalpy(nSatDewTemp, nSatDewGrain)
		' Air-side fouling term scaled by the surface ratio; it is added into both the wet and the
		' dry resistance sums below.
		nsubrd = mnSrb * mCG.nRfo
		mcp.nLatDB = mcp.nEatDb
		nLatGrians = nGrains
		iDone = 0
		Do 
			iLoop = 0
			mcp.nQt = nStartArray(iCountLoop)
			' Dividing the summed grains by 14000 averages entering and leaving moisture and
			' converts grains to pounds of water per pound of dry air (7000 grains per pound).
			' nFactor is then the humid specific heat; for example, 70 grains in and out gives
			' 0.01 and 0.24 + 0.00444 = 0.24444.
			nAvgGranis = (nGrains + nLatGrians) / 14000
			nFactor = 0.24 + 0.444 * nAvgGranis
			' Enthalpy carried off by condensate: the pounds of moisture removed times specific
			' heat times the wet bulb above 32. On the first pass no moisture is removed, so this
			' is 0.
			nLatHeat_W = (nGrains - nLatGrians) * mcp.nSpecificHeat * (mcp.nLatWB - 32) / 7000
			' Leaving air enthalpy is the entering enthalpy, minus the guessed rate divided by
			' mnwa60, minus the condensate term. A nonpositive result marks the guess as too
			' large, and iLoop = 1 halves it at L2.
			nLatHeat_Lvg = nEntHeat_E - mcp.nQt / mnwa60 - nLatHeat_W
			mcp.nLatWB = CC_nEnthalphySatTemp(nLatHeat_Lvg, mcp.nEatDb, mcp.nEatWb, bIsGoodCalc) 'call function
			If nLatHeat_Lvg <= 0 Then
				iLoop = 1
			Else
				mcp.nLvgFluidTemp = mcp.nEntFluidTemp + mcp.nQt / (mcp.nWSubW * mcp.nSpecificHeat)
				mnTwm = 0.5 * (mcp.nEntFluidTemp + mcp.nLvgFluidTemp)
				' nIDBt is 0 on the first pass; on later passes it holds the effective surface
				' temperature from the previous pass.
				If mCG.sCoilApp = "L" And nIDBt > mnTwm Then
					mnTwm = nIDBt
				End If
				nSurfAreaRatio = mnSrb / CC_nHSubI
				nsubrw = (nSurfAreaRatio + mnRmD + nsubrd) / (nFactor * mnRaw)
				nMTD = mnwa60 / (mcp.nWSubW * mcp.nSpecificHeat)
				' nTSM selects the regime. At or above the entering enthalpy, the whole surface is
				' treated as wet. Between the leaving and entering enthalpies, it is treated as
				' partly wet. At or below the leaving enthalpy, control jumps to the dry path at
				' L0.
				nTSM = (nSatDewTemp - mcp.nLvgFluidTemp + nMTD * nEntHeat_E + nsubrw * nEntHeat_Sat) / (nsubrw + nMTD)
				If nTSM < nEntHeat_E And nTSM > nLatHeat_Lvg Then
					nTSW_Lvg = mcp.nLvgFluidTemp - nMTD * (nEntHeat_E - nTSM)
					nSubSatDewTemp = nSatDewTemp
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nEntFluidTemp, nLatHeat_Lvg, nSurfTemp)
					nsubr = nSurfTemp
					nSurfTemp = (nSubSatDewTemp + nsubr) / 2
				ElseIf nTSM >= nEntHeat_E Then 
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nEntFluidTemp, nLatHeat_Lvg, nSurfTemp)
					nsubr = nSurfTemp
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nLvgFluidTemp, nEntHeat_E, nSurfTemp)
					nsubs = nSurfTemp
					nSurfTemp = (nsubs + nsubr) / 2
				Else
					GoTo L0
				End If
				' Saturated enthalpy is evaluated at the surface temperature and at 0.01 below it.
				' The difference, divided by 0.01 and by nFactor, gives the slope nACP, which is
				' the wet-to-dry ratio passed to CC_GetRSubM so that it fills mnRmW.
				nSatGrains = LCSatGrains(nSurfTemp, mcp.iAltitude)
				nEntHeat_Surf = LCEnthalpy(nSurfTemp, nSatGrains)
				nSatGrains = LCSatGrains(nSurfTemp - 0.01, mcp.iAltitude)
				nsubr = LCEnthalpy(nSurfTemp - 0.01, nSatGrains)
				nACP = (nEntHeat_Surf - nsubr) / (0.01 * nFactor)
				CC_GetRSubM(nACP, mcp.nkf, mcp.nFD, mcp.nAsubS, mcp.nAsubP, mcp.iTubeQty)
				nsubrw = (nSurfAreaRatio + mnRmW + nsubrd) / (nFactor * mnRaw)
				nTSM = (nSatDewTemp - mcp.nLvgFluidTemp + nMTD * nEntHeat_E + nsubrw * nEntHeat_Sat) / (nsubrw + nMTD)
				If nTSM >= nEntHeat_E Then
					mbIsDryCoil = False
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nLvgFluidTemp, nEntHeat_E, nSurfTemp)
					nsubs = nSurfTemp
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nEntFluidTemp, nLatHeat_Lvg, nSurfTemp)
					nsubr = nSurfTemp
					nSatGrains = LCWBtoGR(nsubs, nsubs, mcp.iAltitude)
					nLatH = LCEnthalpy(nsubs, nSatGrains)
					nSatGrains = LCWBtoGR(nsubr, nsubr, mcp.iAltitude)
					nLatHeat_W = LCEnthalpy(nsubr, nSatGrains)
					' Both log-mean differences need positive, nonzero terms. If any term would
					' fail, the guess is treated as too high: iLoop = 2, and the guess becomes the
					' cap nMaxQt for all later fully wet results.
					If nEntHeat_E <= nLatH Or nLatHeat_Lvg <= nLatHeat_W Or nSatDewTemp <= mcp.nLvgFluidTemp Or nsubr <= mcp.nEntFluidTemp Then
						iLoop = 2
						nMaxQt = mcp.nQt
						GoTo L2
					End If
					' Log-mean enthalpy difference (a-b)/ln(a/b). For example, end differences of
					' 10 and 5 give 5/ln 2, about 7.21.
					nLTD_Lvg = (nEntHeat_E - nLatH - (nLatHeat_Lvg - nLatHeat_W)) / System.Math.Log((nEntHeat_E - nLatH) / (nLatHeat_Lvg - nLatHeat_W))
					nLTD_ent = (nsubs - mcp.nLvgFluidTemp - (nsubr - mcp.nEntFluidTemp)) / System.Math.Log((nsubs - mcp.nLvgFluidTemp) / (nsubr - mcp.nEntFluidTemp))
					mcp.nQt = mnAsubO * nLTD_Lvg / (nFactor * mnRaw)
					mcp.npercentwet = 1
					nCutRatio = 1
					' Upper limit: air cannot leave below the saturated enthalpy at the entering
					' fluid temperature, after allowing for condensate heat.
					nSatGrains = LCWBtoGR(mcp.nEntFluidTemp, mcp.nEntFluidTemp, mcp.iAltitude)
					nsubr = LCEnthalpy(mcp.nEntFluidTemp, nSatGrains)
					nCondHeat = (nGrains - nSatGrains) * mcp.nSpecificHeat * (mcp.nEntFluidTemp - 32) / 7000
					nQt_Nin = mnwa60 * (nEntHeat_E - nsubr - nCondHeat)
					If mcp.nQt > nQt_Nin Then
						mcp.nQt = nQt_Nin
					End If
					If nMaxQt > 0 And mcp.nQt > nMaxQt Then
						mcp.nQt = nMaxQt
					End If
					' nExpFactor = e^(-A/(Rad·mnwa60·cp)). For example, nExp = 1 gives about
					' 0.368. The leaving dry bulb then sits that fraction of the way from the
					' effective surface temperature nIDBt back toward the entering dry bulb.
					nExp = mnAsubO / (mnRad * mnwa60 * nFactor)
					nExpFactor = 1 / System.Math.Exp(nExp)
					nLatHeat_Ent = nEntHeat_E - (nEntHeat_E - nLatHeat_Lvg) / (1 - nExpFactor)
					nIDBt = CC_nEnthalphySatTemp(nLatHeat_Ent, mcp.nEatDb, mcp.nEatWb, bIsGoodCalc) 'call function
					mcp.nLatDB = nIDBt + nExpFactor * (mcp.nEatDb - nIDBt)
				End If
				If nTSM < nEntHeat_E And nTSM > nLatHeat_Lvg Then
					mbIsDryCoil = False
					' On this path nTSW_Lvg is the fluid temperature at the wet/dry boundary, and
					' the dry section lies between it and the leaving fluid.
					nLatHeat_Ent = mcp.nEatDb - (nEntHeat_E - nTSM) / nFactor
					nTSW_Lvg = mcp.nLvgFluidTemp - nMTD * (nEntHeat_E - nTSM)
					nSubSatDewTemp = nSatDewTemp
					nTCT = nsubrw
					CC_GetSurfTemp(nTCT, mcp.nEntFluidTemp, nLatHeat_Lvg, nSurfTemp)
					nsubr = nSurfTemp
					nSatGrains = LCWBtoGR(nsubr, nsubr, mcp.iAltitude)
					nLatHeat_W = LCEnthalpy(nsubr, nSatGrains)
					' These checks keep all three log-mean differences below defined, as in the
					' fully wet case. A failure caps later partly wet results at the current guess
					' through nMaxQt_Part.
					If nTSM <= nEntHeat_Sat Or nLatHeat_Lvg < nLatHeat_W Or nSatDewTemp <= nTSW_Lvg Or nsubr <= mcp.nEntFluidTemp Or mcp.nEatDb <= mcp.nLvgFluidTemp Or nLatHeat_Ent <= nTSW_Lvg Then
						iLoop = 2
						nMaxQt_Part = mcp.nQt
						GoTo L2
					End If
					nLTD_Lvg = (nTSM - nEntHeat_Sat - (nLatHeat_Lvg - nLatHeat_W)) / System.Math.Log((nTSM - nEntHeat_Sat) / (nLatHeat_Lvg - nLatHeat_W))
					nLTD_ent = (nSatDewTemp - nTSW_Lvg - (nsubr - mcp.nEntFluidTemp)) / System.Math.Log((nSatDewTemp - nTSW_Lvg) / (nsubr - mcp.nEntFluidTemp))
					nLTD_3 = (mcp.nEatDb - mcp.nLvgFluidTemp - (nLatHeat_Ent - nTSW_Lvg)) / System.Math.Log((mcp.nEatDb - mcp.nLvgFluidTemp) / (nLatHeat_Ent - nTSW_Lvg))
					nQ_TR = mcp.nWSubW * mcp.nSpecificHeat * (mcp.nLvgFluidTemp - nTSW_Lvg)
					' nQ_DY and nQ_W are the surface areas that the dry and wet sections would
					' need to carry their heat (heat times resistance divided by log-mean
					' difference). npercentwet is the wet share of that total.
					nQ_DY = nQ_TR * (nSurfAreaRatio + mnRad + mnRmD + nsubrd) / nLTD_3
					nQ_WT = mcp.nWSubW * mcp.nSpecificHeat * (nTSW_Lvg - mcp.nEntFluidTemp)
					nQ_W = nQ_WT * (nFactor * mnRaw) / nLTD_Lvg
					mcp.npercentwet = nQ_W / (nQ_W + nQ_DY)
					' The coil's actual area mnAsubO is shared out. If it is smaller than the dry
					' need, only part of the dry duty is met. If it lies between the dry need and
					' the total need, the dry section is full and the wet duty is scaled.
					' Otherwise both are scaled. For example, with needs of 40 and 60 and an area
					' of 80, the wet duty is scaled by (80-40)/60 = 0.667.
					If mnAsubO < nQ_DY Then
						nQ_TR = nQ_TR * mnAsubO / nQ_DY
						nQ_WT = 0
					ElseIf mnAsubO < nQ_DY + nQ_W Then 
						nQ_TR = nQ_TR
						nQ_WT = nQ_WT * (mnAsubO - nQ_DY) / nQ_W
					Else
						nQ_TR = nQ_TR * mnAsubO / (nQ_DY + nQ_W)
						nQ_WT = nQ_WT * mnAsubO / (nQ_W + nQ_DY)
					End If
					mcp.nQt = nQ_TR + nQ_WT
					nCutRatio = 1
					' Damps the step toward the computed rate once the search runs long: full step
					' up to pass 50, half step up to pass 75, then 0.15.
					If iCountLoop > 50 Then
						nCutRatio = 0.5
					End If
					If iCountLoop > 75 Then
						nCutRatio = 0.15
					End If
					nSatGrains = LCWBtoGR(mcp.nEntFluidTemp, mcp.nEntFluidTemp, mcp.iAltitude)
					nsubr = LCEnthalpy(mcp.nEntFluidTemp, nSatGrains)
					nCondHeat = (nGrains - nSatGrains) * mcp.nSpecificHeat * (mcp.nEntFluidTemp - 32) / 7000
					nQt_Ent = mnwa60 * (nEntHeat_E - nsubr - nCondHeat)
					If mcp.nQt > nQt_Ent Then
						mcp.nQt = nQt_Ent
					End If
					If nMaxQt_Part > 0 And mcp.nQt > nMaxQt_Part Then
						mcp.nQt = nMaxQt_Part
					End If
					nExp = mnAsubO / (mnRad * mnwa60 * nFactor)
					nExpFactor = 1 / System.Math.Exp(nExp)
					nLatHeat_Ent = nEntHeat_E - (nEntHeat_E - nLatHeat_Lvg) / (1 - nExpFactor)
					nIDBt = CC_nEnthalphySatTemp(nLatHeat_Ent, mcp.nEatDb, mcp.nEatWb, bIsGoodCalc) 'call function
					mcp.nLatDB = nIDBt + nExpFactor * (mcp.nEatDb - nIDBt)
				End If
				' Wet and partly wet results skip the dry calculation. Control reaches L0 from
				' here only when nTSM is at or below the leaving enthalpy.
				If Not (nTSM <= nLatHeat_Lvg) Then
					GoTo L1
				End If
L0:
				mbIsDryCoil = True
				' On a dry coil only sensible heat is removed, so the leaving dry bulb comes from
				' the rate divided by airflow times humid specific heat.
				mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nFactor)
				If mcp.nEatDb <= mcp.nLvgFluidTemp Or mcp.nLatDB <= mcp.nEntFluidTemp Then
					iLoop = 2
					nMaxQt_Dry = mcp.nQt
					GoTo L2
				End If
				nLTD_3 = (mcp.nEatDb - mcp.nLvgFluidTemp - (mcp.nLatDB - mcp.nEntFluidTemp)) / System.Math.Log((mcp.nEatDb - mcp.nLvgFluidTemp) / (mcp.nLatDB - mcp.nEntFluidTemp))
				mcp.nQt = mnAsubO * nLTD_3 / (nSurfAreaRatio + mnRad + mnRmD + nsubrd)
				mcp.npercentwet = 0
				nCutRatio = 1
				If iCountLoop > 50 Then
					nCutRatio = 0.5
				End If
				If iCountLoop > 75 Then
					nCutRatio = 0.15
				End If
				' A dry surface cannot cool the air below its dew point. The 0.005 margin keeps
				' the cap just above saturation.
				nsubs = nSatDewTemp + 0.005
				nSatGrains = LCWBtoGR(nsubs, nsubs, mcp.iAltitude)
				nsubr = LCEnthalpy(nsubs, nSatGrains)
				nMaxQt_D = mnwa60 * (nEntHeat_E - nsubr)
				If mcp.nQt > nMaxQt_D Then
					mcp.nQt = nMaxQt_D
				End If
				If nMaxQt_Dry > 0 And mcp.nQt > nMaxQt_Dry Then
					mcp.nQt = nMaxQt_Dry
				End If
				nExp = mnAsubO / (mnRad * mnwa60 * nFactor)
				nExpFactor = 1 / System.Math.Exp(nExp)
				nIDBt = (mcp.nLatDB - nExpFactor * mcp.nEatDb) / (1 - nExpFactor)
L1:
				' Keeps the leaving dry bulb no lower than the wet bulb and above the entering
				' fluid temperature, so the next pass's psychrometric calls and logs receive
				' ordered inputs.
				If mcp.nLatDB < mcp.nLatWB Then
					mcp.nLatDB = mcp.nLatWB + 0.01
				End If
				If mcp.nLatDB < mcp.nEntFluidTemp Then
					mcp.nLatDB = mcp.nEntFluidTemp + 0.1
				End If
				nLatGrians = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
				' Leaving moisture never exceeds the entering moisture, and on a dry coil it stays
				' equal to it.
				If mbIsDryCoil = True Or nLatGrians > nGrains Then
					nLatGrians = nGrains
				End If
			End If
L2:
			' Converged when the guess and the computed rate differ by at most 0.5% and the pass
			' raised no flag. For example, 12000 against 12050 gives 50/12050, about 0.0041. At
			' pass 100 the result is the mean of the last two guesses.
			If System.Math.Abs(nStartArray(iCountLoop) - mcp.nQt) / mcp.nQt <= 0.005 And iLoop = 0 Then
				iDone = 1
			ElseIf iCountLoop = 100 Then 
				iDone = 1
				mcp.nQt = (nStartArray(iCountLoop) + nStartArray(iCountLoop - 1)) / 2
			Else
				iCountLoop = iCountLoop + 1
				If iLoop = 1 Then
					' iLoop 1 halves the guess (10000 to 5000). iLoop 2 cuts it by 20% (10000 to
					' 8000). The result is kept 50 above the highest guess known to be low, and is
					' cut a further 10% if it is still above the lowest guess known to be high.
					nStartArray(iCountLoop) = nStartArray(iCountLoop - 1) / 2
				ElseIf iLoop = 2 Then 
					nStartArray(iCountLoop) = nStartArray(iCountLoop - 1) * 0.8
					If nStartArray(iCountLoop) < nMinPriorRate Then
						nStartArray(iCountLoop) = nMinPriorRate + 50
					End If
					If nMaxPriorRate > 0 And nStartArray(iCountLoop) > nMaxPriorRate Then
						nStartArray(iCountLoop) = nStartArray(iCountLoop) * 0.9
					End If
				Else
					' Moves halfway (times nCutRatio) toward the computed rate and records the old
					' guess as a bound. For example, guess 10000, computed 14000 and ratio 1 give
					' 12000, and 10000 becomes the low bound.
					If mcp.nQt > nStartArray(iCountLoop - 1) Then
						nStartArray(iCountLoop) = nStartArray(iCountLoop - 1) + nCutRatio * (mcp.nQt - nStartArray(iCountLoop - 1)) / 2
						nMinPriorRate = nStartArray(iCountLoop - 1)
					Else
						nStartArray(iCountLoop) = nStartArray(iCountLoop - 1) - nCutRatio * (nStartArray(iCountLoop - 1) - mcp.nQt) / 2
						nMaxPriorRate = nStartArray(iCountLoop - 1)
					End If
				End If
			End If
		Loop Until iDone = 1
		
		' The converged rate is reduced by 2%. The factor is stored in mcp, where the hot-water
		' routine also reads it.
		mcp.nQFudgeFactor = 0.98
		mcp.nQt = mcp.nQt * mcp.nQFudgeFactor
		
		' Two passes rework the leaving wet bulb, leaving dry bulb and leaving grains from the
		' final, reduced rate. If the resulting sensible heat reaches or exceeds the total, the
		' coil is reclassified as dry.
		If mbIsDryCoil = False Then
			For niii = 1 To 2
				nAvgGranis = (nGrains + nLatGrians) / 14000
				nFactor = 0.24 + 0.444 * nAvgGranis
				nLatHeat_W = (nGrains - nLatGrians) * 1 * (mcp.nLatWB - 32) / 7000
				nLatHeat_Lvg = nEntHeat_E - mcp.nQt / mnwa60 - nLatHeat_W
				mcp.nLatWB = CC_nEnthalphySatTemp(nLatHeat_Lvg, mcp.nEatDb, mcp.nEatWb, bIsGoodCalc) 'call function
				nExp = mnAsubO / (mnRad * mnwa60 * nFactor)
				nExpFactor = 1 / System.Math.Exp(nExp)
				nLatHeat_Ent = nEntHeat_E - (nEntHeat_E - nLatHeat_Lvg) / (1 - nExpFactor)
				nIDBt = CC_nEnthalphySatTemp(nLatHeat_Ent, mcp.nEatDb, mcp.nEatWb, bIsGoodCalc) 'call function
				mcp.nLatDB = nIDBt + nExpFactor * (mcp.nEatDb - nIDBt)
				If mcp.nLatDB < mcp.nLatWB Then
					mcp.nLatDB = mcp.nLatWB + 0.1
				End If
				nLatGrians = LCWBtoGR(mcp.nLatDB, mcp.nLatWB, mcp.iAltitude)
			Next niii
			mcp.nQs = mnwa60 * nFactor * (mcp.nEatDb - mcp.nLatDB)
			If mcp.nQs / mcp.nQt >= 1 Then
				mbIsDryCoil = True
			End If
		End If
		
		' For a dry result, sensible heat equals total heat. The leaving wet bulb is found from
		' the leaving dry bulb at the current leaving grains.
		If mbIsDryCoil = True Then
			mcp.nLatDB = mcp.nEatDb - mcp.nQt / (mnwa60 * nFactor)
			mcp.nLatWB = LCWetBulb(mcp.nLatDB, nLatGrians, mcp.iAltitude)
			mcp.nQs = mcp.nQt
		End If
		
		mcp.nLatGrain = nLatGrians
		' The leaving fluid temperature is recomputed from the final total rate, so it matches the
		' 2% reduction.
		mcp.nLvgFluidTemp = mcp.nEntFluidTemp + mcp.nQt / (mcp.nWSubW * mcp.nSpecificHeat)
		
	End Sub
	
	
	''' <summary>
	''' Inverts saturated enthalpy. Starting at the entering air's dew point, the temperature is
	''' stepped until its saturated enthalpy is within 0.01 of nLatH, with at most about 100 steps;
	''' after that, the last temperature is returned. An error exits with a result of 0.
	''' </summary>
	Public Function CC_nEnthalphySatTemp(ByVal nLatH As Single, ByVal nEatDb As Single, ByVal nEatWb As Single, ByVal bisOK As Boolean) As Single
		
		Dim iCount As Integer
		Dim nSat As Double
		Dim nSatT As Double
		Dim nGip As Double
		Dim nStep As Single
		
		On Error GoTo lExitfn
		bisOK = False
		nGip = LCWBtoGR(nEatDb, nEatWb, mcp.iAltitude)
		nSatT = LCDewpoint(nGip, mcp.iAltitude)
		
		Do 
			iCount = iCount + 1
			nGip = LCSatGrains(nSatT, mcp.iAltitude)
			nSat = LCEnthalpy(nSatT, nGip)
			If System.Math.Abs(nLatH - nSat) < 0.01 Then
				CC_nEnthalphySatTemp = nSatT
				Exit Do
			End If
			' Step size is the temperature-to-enthalpy ratio times half the gap. For example, at
			' 55 with an enthalpy of 23.2 and a target of 25, the step is 2.37 × 0.9, which moves
			' the temperature to about 57.13.
			nStep = nSatT / nSat
			If nLatH > nSat Then
				nSatT = nSatT + nStep * (System.Math.Abs(nLatH - nSat) / 2)
			Else
				nSatT = nSatT - nStep * (System.Math.Abs(nLatH - nSat) / 2)
			End If
			
			If iCount > 100 Then
				CC_nEnthalphySatTemp = nSatT
				Exit Do
			End If
		Loop 
		
		bisOK = True
		Exit Function
		
lExitfn: 
	End Function
	
	
	''' <summary>
	''' Computes fin-plus-tube-wall resistance. A positive nmcp scales the air-side conductance by
	''' the wet ratio and stores the result in mnRmW. Zero or a negative value uses 1/mnRad and
	''' stores the result in mnRmD.
	''' </summary>
	Public Sub CC_GetRSubM(ByVal nmcp As Single, ByVal nkf As Single, ByVal nFD As Single, ByVal nAsubS As Single, ByVal nAsubP As Single, ByVal iTubeQty As Integer)
		
		Dim ndif As Integer
		Dim nH As Single
		Dim nmeanod As Single
		Dim nKa As Single
		Dim niuf As Single
		Dim nx As Single
		Dim nFirstTerm_numerator As Single
		Dim nxm As Single
		Dim nrm As Single
		Dim nm As Single
		Dim nC As Single
		Dim nI1 As Single
		Dim nI0 As Single
		Dim nm0 As Single
		Dim nRcf As Single
		Dim nROD As Single
		Dim nr7 As Single
		Dim nr7p As Single
		Dim nr4 As Single
		
		'calculate rm, the fin resistance
		
		nH = (mCG.nFH * nFD / (3.141592654 * iTubeQty)) ^ 0.5
		'Mean radius for heat flow
		nmeanod = (mnOd + 2 * mCG.nFinThk) / 2
		' nH is the radius of a circle whose area equals the fin face shared among the tubes.
		' nmeanod is the root radius including fin thickness, so nrm is the effective fin height.
		nrm = nH - nmeanod
		
		nKa = (1 / mnRad)
		If nmcp <= 0 Then
			ndif = 1
		Else
			nKa = nmcp / mnRaw
			ndif = 0
		End If
		
		nC = nrm * (nKa / (6 * mcp.nkf * mCG.nFinThk)) ^ 0.5
		' niuf and nxm are the fin parameter scaled to the root and tip radii. The Bessel-type
		' terms below are evaluated at both points.
		niuf = nC / (nH / nmeanod - 1)
		nxm = niuf * (nH / nmeanod)
		nx = nxm
		nm = nx / 3.75
		' Polynomial approximations of modified Bessel functions. A power series in x/3.75 (or
		' x/2) is used for small arguments, and an asymptotic form divided by sqrt(x)·e^(±x) for
		' large ones.
		If nx <= 3.75 Then
			nI1 = (0.5 + 0.87890594 * (nm ^ 2) + 0.51498869 * (nm ^ 4) + 0.15084934 * (nm ^ 6) + 0.02658733 * (nm ^ 8) + 0.00301532 * (nm ^ 10) + 0.00032411 * (nm ^ 12)) / (nx ^ - 1)
		Else
			nI1 = (0.39894228 - 0.03988024 * (nm ^ - 1) - 0.00362018 * (nm ^ - 2) + 0.00163801 * (nm ^ - 3) - 0.01031555 * (nm ^ - 4) + 0.02282967 * (nm ^ - 5) - 0.02895312 * (nm ^ - 6) + 0.01787654 * (nm ^ - 7) - 0.00420059 * (nm ^ - 8)) / ((nx ^ 0.5) * System.Math.Exp(-nx))
		End If
		
		If nx <= 2 Then
			nr4 = (nx * System.Math.Log(nx / 2) * nI1 + 1 + 0.15443144 * (nx / 2) ^ 2 + -0.67278579 * (nx / 2) ^ 4 + -0.18156897 * (nx / 2) ^ 6 + -0.01919402 * (nx / 2) ^ 8 + -0.00110404 * (nx / 2) ^ 10 + -0.00004686 * (nx / 2) ^ 12) / nx
		Else
			nr4 = (1.25331414 + 0.23498619 * (2 / nx) ^ 1 + -0.0365562 * (2 / nx) ^ 2 + 0.01504268 * (2 / nx) ^ 3 + -0.00780353 * (2 / nx) ^ 4 + 0.00325614 * (2 / nx) ^ 5 + -0.00068245 * (2 / nx) ^ 6) / ((nx ^ 0.5) * System.Math.Exp(nx))
		End If
		
		' The ratio at the tip argument is kept before nx is reset to the root argument for the
		' second set of terms.
		nFirstTerm_numerator = nI1 / nr4
		
		nx = niuf
		nm = nx / 3.75
		If nx <= 3.75 Then
			nI1 = (0.5 + 0.87890594 * nm ^ 2 + 0.51498869 * nm ^ 4 + 0.15084934 * nm ^ 6 + 0.02658733 * nm ^ 8 + 0.00301532 * nm ^ 10 + 0.00032411 * nm ^ 12) / (nx ^ - 1)
			nI0 = 1 + 3.5156229 * nm ^ 2 + 3.0899424 * nm ^ 4 + 1.2067492 * nm ^ 6 + 0.2659732 * nm ^ 8 + 0.0360768 * nm ^ 10 + 0.0045813 * nm ^ 12
		Else
			nI1 = (0.39894228 - 0.03988024 * nm ^ - 1 - 0.00362018 * nm ^ - 2 + 0.00163801 * nm ^ - 3 - 0.01031555 * nm ^ - 4 + 0.02282967 * nm ^ - 5 - 0.02895312 * nm ^ - 6 + 0.01787654 * nm ^ - 7 - 0.00420059 * nm ^ - 8) / ((nx ^ 0.5) * System.Math.Exp(-nx))
			nI0 = (0.39894228 + 0.01328592 * nm ^ - 1 + 0.00225319 * nm ^ - 2 - 0.00157565 * nm ^ - 3 + 0.00916281 * nm ^ - 4 - 0.02057706 * nm ^ - 5 + 0.02635537 * nm ^ - 6 - 0.01647633 * nm ^ - 7 + 0.00392377 * nm ^ - 8) / ((nx ^ 0.5) * System.Math.Exp(-nx))
		End If
		
		If nx <= 2 Then
			nr7 = -1 * System.Math.Log(nx / 2) * nI0 - 0.57721566 + 0.4227842 * (nx / 2) ^ 2 + 0.23069756 * (nx / 2) ^ 4 + 0.0348859 * (nx / 2) ^ 6 + 0.00262698 * (nx / 2) ^ 8 + 0.0001075 * (nx / 2) ^ 10 + 0.0000074 * (nx / 2) ^ 12
			nr4 = (nx * System.Math.Log(nx / 2) * nI1 + 1 + 0.15443144 * (nx / 2) ^ 2 + -0.67278579 * (nx / 2) ^ 4 + -0.18156897 * (nx / 2) ^ 6 + -0.01919402 * (nx / 2) ^ 8 + -0.00110404 * (nx / 2) ^ 10 + -0.00004686 * (nx / 2) ^ 12) / nx
		Else
			nr7 = (1.25331414 - 0.07832358 * (2 / nx) ^ 1 + 0.02189568 * (2 / nx) ^ 2 + -0.01062446 * (2 / nx) ^ 3 + 0.00587872 * (2 / nx) ^ 4 + -0.0025154 * (2 / nx) ^ 5 + 0.00053208 * (2 / nx) ^ 6) / ((nx ^ 0.5) * System.Math.Exp(nx))
			nr4 = (1.25331414 + 0.23498619 * (2 / nx) ^ 1 + -0.0365562 * (2 / nx) ^ 2 + 0.01504268 * (2 / nx) ^ 3 + -0.00780353 * (2 / nx) ^ 4 + 0.00325614 * (2 / nx) ^ 5 + -0.00068245 * (2 / nx) ^ 6) / ((nx ^ 0.5) * System.Math.Exp(nx))
		End If
		
		' nr7p is the annular fin efficiency. nm0 weights it over the secondary area and adds the
		' primary area at full efficiency. For example, 0.8 × 90 + 10 over 100 gives 0.82, so nRcf
		' = 0.18/0.82 ÷ nKa.
		nr7p = 2 / (niuf * (1 - (nxm / niuf) ^ 2)) * ((nI1 - nFirstTerm_numerator * nr4) / (nI0 + nFirstTerm_numerator * nr7))
		
		nm0 = (nr7p * mcp.nAsubS + mcp.nAsubP) / mnAsubO
		nRcf = (1 - nm0) / nm0 * (1 / nKa)
		' The tube wall term uses the log of the outer to inner diameter ratio, scaled by mnSrb
		' and the inner diameter.
		nROD = mnSrb * mnid / 4704 * System.Math.Log(mnOd / mnid)
		mnRm = nRcf + nROD
		If ndif = 1 Then
			mnRmD = mnRm
		ElseIf ndif = 0 Then 
			mnRmW = mnRm
		End If
		
	End Sub
	
	''' <summary>
	''' Base-10 log through natural logs; for zero or negative X, Math.Log yields -Infinity or NaN.
	''' </summary>
	Private Function CC_nLog10(ByVal X As Single) As Single
		CC_nLog10 = System.Math.Log(X) / System.Math.Log(10)
	End Function
	
	
	''' <summary>
	''' Finds a temperature T at which ntt + ncc·(nhh − saturated enthalpy at T) lands within 0.1 of
	''' T, and returns it through ntsm. The search starts at ntt and steps by 10 until the residual
	''' changes sign, then halves the interval.
	''' </summary>
	Public Sub CC_GetSurfTemp(ByVal ncc As Single, ByVal ntt As Single, ByVal nhh As Single, ByRef ntsm As Single)
		
		Dim lLoop As Integer
		Dim lFirstLoop As Integer
		Dim lMultiFirstLoop As Integer
		Dim sngTemp As Single
		Dim sntGrains As Single
		Dim snhEnthlapy As Single
		Dim sngTempArray(400) As Single
		Dim bFirstLoop As Boolean
		Dim bFound As Boolean
		
		Do 
			lLoop = lLoop + 1
			
			' After the first pass, the trial temperature comes from the module-level mnTx, which
			' was set at the end of the previous pass.
			bFirstLoop = lLoop = 1
			If bFirstLoop Then
				lFirstLoop = 1
				sngTemp = ntt
			Else
				sngTemp = mnTx
			End If
			
			sntGrains = LCWBtoGR(sngTemp, sngTemp, mcp.iAltitude)
			snhEnthlapy = LCEnthalpy(sngTemp, sntGrains)
			ntsm = ntt + ncc * (nhh - snhEnthlapy)
			
			sngTempArray(lLoop) = sngTemp
			
			' For example, starting at 45 with a result of 52, the trial moves to 55. If 55 then
			' gives 50, the sign has flipped, so bisection starts and the next trial is 55 − 10/2
			' = 50.
			bFound = (ntsm > sngTemp + 0.1) Or (ntsm < sngTemp - 0.1)
			If bFound Then
				
				If ntsm < sngTemp Then
					If lMultiFirstLoop = 2 Then
						lFirstLoop = 2
					End If
					If lFirstLoop = 1 Then
						mnTx = sngTemp - 10
						lMultiFirstLoop = 1
					Else
						mnTx = sngTempArray(lLoop) - System.Math.Abs(sngTempArray(lLoop) - sngTempArray(lLoop - 1)) / 2
					End If
				End If
				
				If ntsm > sngTemp Then
					If lMultiFirstLoop = 1 Then
						lFirstLoop = 2
					End If
					If lFirstLoop = 1 Then
						mnTx = sngTemp + 10
						lMultiFirstLoop = 2
					Else
						mnTx = sngTempArray(lLoop - 1) + System.Math.Abs(sngTempArray(lLoop) - sngTempArray(lLoop - 1)) / 2
					End If
				End If
				
			Else
				' Stops the loop only when the computed value is within 0.1 of the trial
				' temperature.
				lFirstLoop = 3
			End If
		Loop Until lFirstLoop = 3
		
	End Sub
	
	
	''' <summary>
	''' Heating coil: iterates the mean fluid temperature until the leaving fluid temperature
	''' computed from an effectiveness-NTU relation stops moving. It then writes sensible and total
	''' heat, leaving air temperatures and leaving fluid temperature into mcp.
	''' </summary>
	Public Sub CC_DoHotWaterCalc()
		
		Dim lCount As Integer
		Dim nEffective As Single
		Dim nHT_Coeff As Single
		Dim nSurfAreaRatio As Single
		Dim nFluidTemp As Single
		Dim nStartFluidTemp As Single
		Dim nRsubPa As Single
		Dim nRsubOD As Single
		Dim nRsubt As Single
		Dim nGio As Single
		Dim nCwaw As Single
		Dim nexpnTu As Single
		Dim nEffective_1 As Single
		Dim nEffective_2 As Single
		Dim nEffective_3 As Single
		Dim nEffective_4 As Single
		Dim nEffective_5 As Single
		
		On Error GoTo lExitfn
		nGio = LCWBtoGR(mcp.nEatDb, mcp.nEatWb, mcp.iAltitude)
		lCount = 0
		nFluidTemp = mcp.nEntFluidTemp
		nRsubPa = mnSrb * mCG.nRfo
		nRsubOD = 0
		' Changes the module-level mnRad itself when certification is requested and iRD is 1 or 2,
		' so any later use of mnRad sees the divided value.
		If mCG.sWantARICert = "Y" Then
			If mCG.iRD = 1 Then
				mnRad = mnRad / 0.82
			ElseIf mCG.iRD = 2 Then 
				mnRad = mnRad / 0.91
			Else
				mnRad = mnRad
			End If
		End If
		
		' ***** Find Rsubt
		Do 
			lCount = lCount + 1
			' After 100 passes, a message is shown and the routine exits with mcp holding that
			' pass's values, before the fudge factor and the leaving-air results are applied.
			If lCount > 100 Then
				MsgBox("Error in Coil Calculations. Contact Factory.")
				Exit Sub
			End If
			mnTwm = mcp.nEntFluidTemp * 0.5 + nFluidTemp * 0.5
			
			nHT_Coeff = CC_nHSubI
			nSurfAreaRatio = mnSrb / nHT_Coeff
			nRsubt = mnRad + mnRmD + nSurfAreaRatio + nRsubPa + nRsubOD
			
			'--------------------------------------------------
			nCwaw = mnwa60 * mncpa / (mcp.nWSubW * mcp.nSpecificHeat)
			' nCwaw is the air-to-fluid capacity ratio and nexpnTu is the NTU. The branches pick
			' an effectiveness formula by iRD, with separate forms for a zero ratio and for a
			' ratio of 1 when iRD is 3 or more. For example, with a ratio of 1 and an NTU of 2,
			' the effectiveness is 2/3.
			nexpnTu = mnAsubO / (mnwa60 * mncpa * nRsubt)
			If mCG.iRD = 1 And nCwaw > 0 Then
				nEffective = (1 - System.Math.Exp(-nCwaw * (1 - System.Math.Exp(-nexpnTu)))) / nCwaw
			ElseIf mCG.iRD = 1 And nCwaw = 0 Then 
				nEffective = 1 - System.Math.Exp(-nexpnTu)
			ElseIf mCG.iRD = 2 And nCwaw > 0 Then 
				nEffective_1 = System.Math.Exp(-nCwaw * (1 - System.Math.Exp(-nexpnTu / 2)))
				nEffective_2 = nCwaw * (1 - System.Math.Exp(-nexpnTu / 2))
				nEffective_3 = (System.Math.Exp(nEffective_2) + System.Math.Exp(-nEffective_2)) / 2
				nEffective_4 = (System.Math.Exp(nEffective_2) - System.Math.Exp(-nEffective_2)) / 2
				nEffective_5 = System.Math.Exp(-nexpnTu / 2)
				nEffective = 1 / nCwaw * (1 - nEffective_1 / (nEffective_3 + nEffective_5 * nEffective_4))
			ElseIf mCG.iRD = 2 And nCwaw = 0 Then 
				nEffective = 1 - System.Math.Exp(-nexpnTu)
			ElseIf mCG.iRD >= 3 And nCwaw = 1 Then 
				nEffective = nexpnTu / (nexpnTu + 1)
			Else
				nEffective = (1 - System.Math.Exp(-nexpnTu * (1 - nCwaw))) / (1 - nCwaw * System.Math.Exp(-nexpnTu * (1 - nCwaw)))
			End If
			
			mcp.nQs = mnwa60 * mncpa * nEffective * (mcp.nEntFluidTemp - mcp.nEatDb)
			mcp.nLvgFluidTemp = mcp.nEntFluidTemp - mcp.nQs / (mcp.nWSubW * mcp.nSpecificHeat)
			nStartFluidTemp = mcp.nLvgFluidTemp
			' The fluid temperature moves halfway toward the computed leaving value each pass, and
			' the loop stops within 0.01.
			If System.Math.Abs(nStartFluidTemp - nFluidTemp) < 0.01 Then
				Exit Do
			ElseIf nFluidTemp > nStartFluidTemp Then 
				nFluidTemp = nFluidTemp - (nFluidTemp - nStartFluidTemp) / 2
			Else
				nFluidTemp = nFluidTemp + (nStartFluidTemp - nFluidTemp) / 2
			End If
		Loop 
		
		mcp.nQs = mcp.nQs * mcp.nQFudgeFactor
		' Heating adds no moisture, so the leaving wet bulb uses the entering grains.
		mcp.nLatDB = mcp.nEatDb + mcp.nQs / (mnwa60 * mncpa)
		mcp.nLvgFluidTemp = mcp.nEntFluidTemp - mcp.nQs / (mcp.nWSubW * mcp.nSpecificHeat)
		mcp.nQt = mcp.nQs
		mcp.nLatWB = LCWetBulb(mcp.nLatDB, nGio, mcp.iAltitude)
		
lExitfn: 
		
	End Sub
	
	
	''' <summary>
	''' Sets density, specific gravity, kinematic viscosity and thermal conductivity as polynomial
	''' fits in FluidTemp, and fixes specific heat at 1. The cooling and heating routines read these
	''' from mcp.
	''' </summary>
	Public Sub CC_DoWaterProp(ByVal FluidTemp As Single)
		
		'Thermal Props for water
		'Thermal Conductivity
		'Density
		'Viscosity
		
		Dim nA As Single
		Dim nB As Single
		Dim nC As Single
		Dim nD As Single
		Dim nE As Single
		Dim nF As Single
		Dim nG As Single
		Dim nH As Single
		Dim nI As Single
		
		nA = 62.133617
		nB = 0.016648551
		nC = -0.00029446
		nD = 1.80877E-06
		nE = -9.5236E-09
		nF = 3.58011E-11
		nG = -8.9309E-14
		nH = 1.31511E-16
		nI = -8.6308E-20
		' Eighth-degree fit; at FluidTemp 0 it returns the constant term 62.133617.
		mcp.ndensity = nA + nB * FluidTemp + nC * FluidTemp ^ 2 + nD * FluidTemp ^ 3 + nE * FluidTemp ^ 4 + nF * FluidTemp ^ 5 + nG * FluidTemp ^ 6 + nH * FluidTemp ^ 7 + nI * FluidTemp ^ 8
		'Specific gravity (water is 1)
		mndg = mcp.ndensity / 62.4245
		
		'Specific Heat
		mcp.nSpecificHeat = 1
		
		'Kinematic Viscosity
		mcp.nViscosity = 3600 / (562.51813 + 1.5925757 * FluidTemp ^ 1.5)
		
		'Thermal conductivity
		nA = 3.4588132
		nB = -0.014334911
		nC = 0.00013048245
		nD = -7.901067E-07
		nE = 2.5444626E-09
		nF = -3.1338872E-12
		' Conductivity is the reciprocal of a fifth-degree polynomial in FluidTemp.
		mcp.nThermalCond = 1 / (nA + nB * FluidTemp + nC * FluidTemp ^ 2 + nD * FluidTemp ^ 3 + nE * FluidTemp ^ 4 + nF * FluidTemp ^ 5)
	End Sub
End Module
