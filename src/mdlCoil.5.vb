' Computes fluid-side results for a water-cooled coil, picked by the model string in
' mCG.sCoilModel, using the shared mcp object for all inputs and outputs.
' CC_DoWaterCooledEvaporator runs first. It fills fluid properties through a glycol routine, finds
' a flow from entering fluid temperature and capacity, and finally derives mass flow and leaving
' temperature. CC_DoWaterCooledCondenserPressure reads the nGpm that the evaporator routine leaves
' behind, so it must run after it. CC_DoEthyleneGlycolProp and CC_DoRefrigerantProp write the same
' mcp property fields, so whichever runs last decides the density, viscosity, conductivity and
' specific heat later code sees.
Imports Microsoft.Office.Interop


Partial Module mdlCoil

    ''' <summary>
    ''' Gets flow from a per-model curve fit of entering fluid temperature and capacity. If that
    ''' flow falls outside the model's band, it pins flow to mid-band and recomputes capacity from a
    ''' second fit. Either way it ends with nGpm, nQt, nWSubW and nLvgFluidTemp set.
    ''' </summary>
    Sub CC_DoWaterCooledEvaporator()
        Dim CoefA, CoefB, CoefC, CoefD, CoefE, CoefF, CoefG, CoefH, CoefI, CoefJ As Single
        Dim X, Y As Single
        Dim GpmMin, GpmMax As Single

        ' The curve fits take capacity in thousands, so 48000 in nQt becomes 48 here.
        Y = mcp.nQt / 1000

        X = mcp.nEvapTemp

        ' "E" selects ethylene glycol and any other value takes the propylene branch. Properties
        ' are evaluated at entering fluid temperature, and the density and specific heat set here
        ' feed the last two lines of this routine.
        If mcp.sGlycol = "E" Then
            CC_DoEthyleneGlycolProp(mcp.nEntFluidTemp)
        Else
            CC_DoPropyleneGlycolProp(mcp.nEntFluidTemp)
        End If

        ' From here on both curve fits use entering fluid temperature as X; the evaporating
        ' temperature assigned above is not read again.
        X = mcp.nEntFluidTemp
        Y = Y

        '-----------------------------------------------------
        ' Water Side Flow Limits
        '-----------------------------------------------------

        Select Case mCG.sCoilModel
            ' Each model gets an allowed flow band for the range test further down. A model not
            ' listed here leaves both limits at zero, so the strict in-range test can never pass
            ' for it.
            Case "COAX-3010"
                GpmMin = 16
                GpmMax = 40
            Case "COAX-2501"
                GpmMin = 8
                GpmMax = 20
            Case "COAX-2301"
                GpmMin = 5
                GpmMax = 11
            Case "COAX-2751"
                GpmMin = 12
                GpmMax = 24
            Case "COAX-3015"
                GpmMin = 24
                GpmMax = 48
            Case "COAX-3012"
                GpmMin = 16
                GpmMax = 40
            Case "COAX-2601"
                GpmMin = 8
                GpmMax = 20
            Case "COAX-2401"
                GpmMin = 7
                GpmMax = 13
            Case "COAX-3020"
                GpmMin = 32
                GpmMax = 80
        End Select

        Y = Y

        ' Each model has its own fitted form in X (entering fluid temperature) and Y (capacity in
        ' thousands). Math.Log needs positive arguments: zero gives negative infinity and a
        ' negative value gives NaN. A model not listed leaves nGpm at whatever it held before.
        Select Case mCG.sCoilModel
            Case "COAX-3010"
                CoefA = -9.213455
                CoefB = 1.9856403
                CoefC = -0.01014939
                CoefD = -0.28275886
                CoefE = -0.0050957
                CoefF = 0.0000943654
                CoefG = -0.0000003581
                mcp.nGpm = (CoefA + CoefB * Math.Log(X) + CoefC * Y) / (1 + CoefD * Math.Log(X) + CoefE * Y + CoefF * Y ^ 2 + CoefG * Y ^ 3)
            Case "COAX-2501"
                CoefA = -9121.27
                CoefB = 3344.9016
                CoefC = 315.4077
                CoefD = 148.61559
                CoefE = 1.3142151
                CoefF = -181.19258
                CoefG = -104.47604
                CoefH = 0.001480428
                CoefI = -0.36434963
                CoefJ = 25.889456
                mcp.nGpm = CoefA + CoefB * Math.Log(X) + CoefC * Y + CoefD * Math.Log(X) ^ 2 + CoefE * Y ^ 2 + CoefF * Y * Math.Log(X) + CoefG * Math.Log(X) ^ 3 + CoefH * Y ^ 3 + CoefI * Y ^ 2 * Math.Log(X) + CoefJ * Y * Math.Log(X) ^ 2
            Case "COAX-2301"
                CoefA = 14.180976
                CoefB = -5.463469
                CoefC = 0.12173359
                CoefD = 0.080875464
                CoefE = 0.018650666
                CoefF = -0.00025493
                CoefG = -0.3228071
                CoefH = 0.011078336
                CoefI = -0.000043126
                mcp.nGpm = (CoefA + CoefB * Math.Log(X) + CoefC * Math.Log(X) ^ 2 + CoefD * Math.Log(X) ^ 3 + CoefE * Y + CoefF * Y ^ 2) _
                        / (1 + CoefG * Math.Log(X) + CoefH * Y + CoefI * Y ^ 2)
            Case "COAX-2751"
                CoefA = -664.3242
                CoefB = -0.11881061
                CoefC = 0.001175013
                CoefD = 484.08246
                CoefE = -116.67188
                CoefF = 9.347753
                CoefG = -0.00519661
                CoefH = 0.0000753741
                CoefI = -0.22205009
                mcp.nGpm = (CoefA + CoefB * X + CoefC * X ^ 2 + CoefD * Math.Log(Y) + CoefE * Math.Log(Y) ^ 2 + CoefF * Math.Log(Y) ^ 3) _
                        / (1 + CoefG * X + CoefH * X ^ 2 + CoefI * Math.Log(Y))
            Case "COAX-3015"
                CoefA = 10404.412
                CoefB = -1792600
                CoefC = -164159.38
                CoefD = 73626200
                CoefE = -127690000
                CoefF = 139870000
                CoefG = 5312360000
                CoefH = -47970000000
                CoefI = 77504400000
                CoefJ = -41769000000
                ' This fit uses only inverse powers of X and Y, so a zero temperature or zero
                ' capacity divides by zero.
                mcp.nGpm = (CoefA + CoefB / X + CoefC / Y + CoefD / X ^ 2 + CoefE / Y ^ 2 + CoefF / (X * Y) _
                        + CoefG / X ^ 3 + CoefH / Y ^ 3 + CoefI / (X * Y ^ 2) + CoefJ / (X ^ 2 * Y))
            Case "COAX-3012"
                CoefA = 19.837414
                CoefB = 0.008529011
                CoefC = -0.000094643
                CoefD = -11.433418
                CoefE = 2.1701202
                CoefF = -0.13706885
                CoefG = 0.001741276
                CoefH = -0.000016529
                CoefI = -0.44606632
                CoefJ = 0.047557235
                mcp.nGpm = (CoefA + CoefB * X + CoefC * X ^ 2 + CoefD * Math.Log(Y) + CoefE * Math.Log(Y) ^ 2 + CoefF * Math.Log(Y) ^ 3) _
                        / (1 + CoefG * X + CoefH * X ^ 2 + CoefI * Math.Log(Y) + CoefJ * Math.Log(Y) ^ 2)
            Case "COAX-2601"
                CoefA = 0.82523215
                CoefB = -0.39525953
                CoefC = 0.007220691
                CoefD = -0.27528635
                CoefE = -0.00613432
                CoefF = 0.000226143
                CoefG = -0.0000015411
                mcp.nGpm = (CoefA + CoefB * Math.Log(X) + CoefC * Y) / (1 + CoefD * Math.Log(X) + CoefE * Y + CoefF * Y ^ 2 + CoefG * Y ^ 3)
            Case "COAX-2401"
                CoefA = -10.435201
                CoefB = -0.00792724
                CoefC = 1.1100702
                CoefD = -0.034959
                CoefE = 0.000343409
                CoefF = 0.013406827
                CoefG = -0.00015106
                CoefH = -0.06875335
                CoefI = 0.000902168
                mcp.nGpm = (CoefA + CoefB * X + CoefC * Y + CoefD * Y ^ 2 + CoefE * Y ^ 3) / (1 + CoefF * X + CoefG * X ^ 2 + CoefH * Y + CoefI * Y ^ 2)
            Case "COAX-3020"
                CoefA = -25489.953
                CoefB = 12473.728
                CoefC = 157.41162
                CoefD = -1021.4996
                CoefE = 0.299647
                CoefF = -100.75482
                CoefG = -130.02893
                CoefH = 0.0000960801
                CoefI = -0.08444023
                CoefJ = 15.694488
                mcp.nGpm = CoefA + CoefB * Math.Log(X) + CoefC * Y + CoefD * Math.Log(X) ^ 2 + CoefE * Y ^ 2 + CoefF * Y * Math.Log(X) + CoefG * Math.Log(X) ^ 3 + CoefH * Y ^ 3 + CoefI * Y ^ 2 * Math.Log(X) + CoefJ * Y * Math.Log(X) ^ 2

        End Select

        ' The test is strict, so a flow exactly on a limit is treated as out of range. For
        ' COAX-2301 (band 5 to 11), 5.0 gpm takes the fallback path while 5.01 passes.
        If mcp.nGpm > GpmMin And mcp.nGpm < GpmMax Then
            '-----------------------------------------------------'
            ' GPM within range
            '-----------------------------------------------------'
        Else
            ' Out-of-range flow is replaced by the band midpoint, e.g. (5 + 11) / 2 = 8 gpm for
            ' COAX-2301. Capacity is then recomputed from that flow so the two stay consistent.
            mcp.nGpm = (GpmMin + GpmMax) / 2
            Y = mcp.nGpm
            ' All models share one ten-term form in X and ln(gpm); only the coefficient set
            ' differs. An unlisted model leaves every coefficient at zero, giving zero capacity.
            Select Case mCG.sCoilModel
                Case "COAX-3010"
                    CoefA = 4451.9707
                    CoefB = -250.36647
                    CoefC = 399.4317
                    CoefD = 4.4176197
                    CoefE = -51.580284
                    CoefF = -6.7065263
                    CoefG = -0.02506292
                    CoefH = 1.6435535
                    CoefI = 0.5228842
                    CoefJ = 0.029615704
                Case "COAX-2501"
                    CoefA = 1211.3052
                    CoefB = -66.98458
                    CoefC = 112.22976
                    CoefD = 1.1442698
                    CoefE = -34.270622
                    CoefF = -0.2883645
                    CoefG = -0.0062766
                    CoefH = 2.5609746
                    CoefI = 0.20372052
                    CoefJ = -0.00512478
                Case "COAX-2301"
                    CoefA = -307.58313
                    CoefB = 16.696104
                    CoefC = -25.546652
                    CoefD = -0.28450745
                    CoefE = 6.387433
                    CoefF = 0.61923367
                    CoefG = 0.00162186
                    CoefH = -1.0267888
                    CoefI = -0.03583163
                    CoefJ = -0.00322807
                Case "COAX-2751"
                    CoefA = 2439.219
                    CoefB = -119.95037
                    CoefC = -93.16776
                    CoefD = 2.0453787
                    CoefE = 49.29446
                    CoefF = -0.6626176
                    CoefG = -0.01153566
                    CoefH = -5.963109
                    CoefI = -0.10092122
                    CoefJ = 0.011735057
                Case "COAX-3015"
                    CoefA = -35916.08
                    CoefB = 1867.174
                    CoefC = -632.55835
                    CoefD = -31.37004
                    CoefE = 191.63297
                    CoefF = -0.4290085
                    CoefG = 0.17417601
                    CoefH = -18.70481
                    CoefI = -0.00059694
                    CoefJ = 0.006538319
                Case "COAX-3012"
                    CoefA = -2360.3992
                    CoefB = 122.04474
                    CoefC = -53.199474
                    CoefD = -1.9743601
                    CoefE = 49.952347
                    CoefF = -2.1122737
                    CoefG = 0.010746068
                    CoefH = -6.7818894
                    CoefI = 0.08242856
                    CoefJ = 0.01495476
                Case "COAX-2601"
                    CoefA = 1264.9651
                    CoefB = -64.46368
                    CoefC = 2.2766695
                    CoefD = 1.1177249
                    CoefE = 15.376523
                    CoefF = -0.9619852
                    CoefG = -0.00632274
                    CoefH = -2.5947847
                    CoefI = 0.014660672
                    CoefJ = 0.008689505
                Case "COAX-2401"
                    CoefA = 2482.342
                    CoefB = -121.2093
                    CoefC = -144.38808
                    CoefD = 2.0297608
                    CoefE = 55.48749
                    CoefF = 1.1299598
                    CoefG = -0.01121487
                    CoefH = -8.417439
                    CoefI = -0.06072418
                    CoefJ = -0.00605035
                Case "COAX-3020"
                    CoefA = 11938.171
                    CoefB = -642.2109
                    CoefC = 466.64694
                    CoefD = 11.033932
                    CoefE = -52.397312
                    CoefF = -6.5295663
                    CoefG = -0.06202184
                    CoefH = 2.4605887
                    CoefI = 0.26358926
                    CoefJ = 0.041479696
            End Select
            ' The fit returns capacity in thousands, hence the factor of 1000 that restores nQt's
            ' scale. For 8 gpm, ln(Y) is about 2.079.
            mcp.nQt = 1000 * (CoefA + CoefB * X + CoefC * Math.Log(Y) + CoefD * X ^ 2 + CoefE * Math.Log(Y) ^ 2 + CoefF * X * Math.Log(Y) + CoefG * X ^ 3 _
                    + CoefH * Math.Log(Y) ^ 3 + CoefI * X * Math.Log(Y) ^ 2 + CoefJ * X ^ 2 * Math.Log(Y))
            '-----------------------------------------------------'
            ' GPM out of range - use mid-range flow
            '-----------------------------------------------------'
        End If

        ' Turns volumetric flow into hourly mass flow: gal/min times lb/ft3 times the fixed
        ' factor. With 20 gpm of plain water at 62.4 lb/ft3 this gives about 20 × 8.0208 × 62.4 ≈
        ' 10010.
        mcp.nWSubW = mcp.nGpm * (8.02083333 * mcp.ndensity)
        ' Energy balance Qt = cp × W × ΔT solved for the leaving side. With Qt 60000, cp 1 and W
        ' 10010, the drop is about 6.0 degrees, so 50 entering gives about 44 leaving. A zero flow
        ' or zero specific heat divides by zero here.
        mcp.nLvgFluidTemp = mcp.nEntFluidTemp - mcp.nQt / (mcp.nSpecificHeat * mcp.nWSubW)

    End Sub


    ''' <summary>
    ''' Computes a fluid pressure-drop value from flow alone, using a three-coefficient fit per
    ''' model, and stores it in nFluidPD. It relies on nGpm having been set, normally by the
    ''' evaporator routine.
    ''' </summary>
    Sub CC_DoWaterCooledCondenserPressure()
        Dim FluidPD As Single
        Dim CoefA, CoefB, CoefC As Single
        Dim X As Single
        ' Flow is the only input; capacity and temperature play no part in this result.
        X = mcp.nGpm

        ' FluidPD starts at zero, so a model not listed here stores zero in nFluidPD.
        Select Case mCG.sCoilModel
            Case "COAX-3010"
                CoefA = -0.9160571
                CoefB = 3.726823
                CoefC = -783.3452
                ' This fit, like those for COAX-3012 and COAX-2601, divides by Math.Log(X). A flow
                ' of exactly 1 gpm makes that log zero and the term infinite.
                FluidPD = 1 / (CoefA + CoefB / Math.Log(X) + CoefC * Math.Exp(-X))

            Case "COAX-2501"
                CoefA = -0.06087253
                CoefB = 38.09078
                CoefC = -40.51476
                FluidPD = 1 / (CoefA + CoefB * Math.Log(X) / X ^ 2 + CoefC / X ^ 2)

            ' Four model strings, including the -R variants, share one curve here, while the
            ' evaporator routine only recognises COAX-2301 itself.
            Case "COAX-2301", "COAX-2301-R", "COAX-2300", "COAX-2300-R"
                CoefA = -0.1219675
                CoefB = 3.110778
                CoefC = 13.581695
                FluidPD = 1 / (CoefA + CoefB / X + CoefC * Math.Exp(-X))

            Case "COAX-2751"
                CoefA = 0.0761423
                CoefB = -0.000003029
                CoefC = 49.708263
                FluidPD = 1 / (CoefA + CoefB * X ^ 3 + CoefC / X ^ 2)

            Case "COAX-3015"
                CoefA = 0.080291875
                CoefB = -0.000026719
                CoefC = 50.860683
                FluidPD = 1 / (CoefA + CoefB * X ^ 2 + CoefC * Math.Log(X) / X ^ 2)

            Case "COAX-3012"
                CoefA = -3.9902527
                CoefB = 0.48407498
                CoefC = 8.490387
                FluidPD = 1 / (CoefA + CoefB * Math.Log(X) + CoefC / Math.Log(X))

            Case "COAX-2601"
                CoefA = -1.6835997
                CoefB = 0.11892141
                CoefC = 3.7832296
                FluidPD = 1 / (CoefA + CoefB * X ^ 0.5 + CoefC / Math.Log(X))

            Case "COAX-2401"
                CoefA = -0.7884381
                CoefB = 0.000132675
                CoefC = 3.0194404
                FluidPD = 1 / (CoefA + CoefB * X ^ 2.5 + CoefC / X ^ 0.5)

            Case "COAX-3020"
                CoefA = -2.1971784
                CoefB = 0.0000111013
                CoefC = 0.9012875
                ' Only this model uses an exponential of the fit instead of a reciprocal, so its
                ' result is positive for any positive flow.
                FluidPD = Math.Exp(CoefA + CoefB * X ^ 2.5 + CoefC * Math.Log(X))

        End Select
        mcp.nFluidPD = FluidPD
    End Sub

    ''' <summary>
    ''' Fits density, viscosity, thermal conductivity and specific heat at 0% and 10–70% glycol,
    ''' then interpolates linearly in percent between the two bracketing tens. It writes all four
    ''' into mcp and sets mndg. The same bracket pair PG0/PG1 drives all four property passes.
    ''' </summary>
    Sub CC_DoEthyleneGlycolProp(ByVal FluidTemp As Single)
        Dim x0, x1, x2, y0, y1, y2 As Single
        Dim xa, xb, xc, yc As Single
        Dim A As Integer
        Dim PC0, PC1 As Single
        Dim VWGC0, VWGC1 As Single
        Dim TCWGC0, TCWGC1 As Single
        Dim HCWGC0, HCWGC1 As Single
        Dim PG As Single
        Dim PG0 As Single, PG1 As Single

        ' Brackets the glycol percent by tens. 35% gives PG0 = 30 and PG1 = 40, while exactly 40%
        ' gives PG0 = 40 and PG1 = 0. Zero in PG1 is the flag for "no interpolation needed".
        If Int(mcp.nPercentGly / 10) = mcp.nPercentGly / 10 Then
            PG0 = mcp.nPercentGly
            PG1 = 0
        ElseIf Int(mcp.nPercentGly / 10) < mcp.nPercentGly / 10 Then
            PG0 = Int(mcp.nPercentGly / 10) * 10
            PG1 = PG0 + 10
        Else
            PG0 = (Int(mcp.nPercentGly / 10) - 1) * 10
            PG1 = PG0 + 10
        End If
        '--------------------------------------------------
        'Density Sub Calcs
        '--------------------------------------------------
        For A = 0 To 1
            If A = 0 Then PG = PG0
            If A = 1 Then PG = PG1
            ' Coefficient sets exist only for 10 to 70 in steps of ten; PG = 0 takes the
            ' pure-water formula below. For 75%, PG1 = 80 matches no branch, so the 70%
            ' coefficients from the first pass are reused and the result stays at the 70% value.
            If PG = 70 Then
                xa = 69.6166
                xb = -0.010942213
                xc = -0.00004705846
            ElseIf PG = 60 Then
                xa = 68.77783
                xb = -0.009839174
                xc = -0.000046940164
            ElseIf PG = 50 Then
                xa = 67.89607
                xb = -0.008758374
                xc = -0.000046843936
            ElseIf PG = 40 Then
                xa = 66.97051
                xb = -0.00769464
                xc = -0.000046820765
            ElseIf PG = 30 Then
                xa = 66.00214
                xb = -0.0067089894
                xc = -0.000046731697
            ElseIf PG = 20 Then
                xa = 64.961555
                xb = -0.005678883
                xc = -0.000046791578
            ElseIf PG = 10 Then
                xa = 63.87162
                xb = -0.0047136364
                xc = -0.00004675607
            End If
            If PG > 0 Then
                yc = xa + xb * FluidTemp + xc * FluidTemp ^ 2      'density (lb/ft3)
            Else
                yc = 1 / (0.015995382 + 0.0000000065 * FluidTemp ^ 2 * Math.Log(FluidTemp))
            End If
            If A = 0 Then PC0 = yc
            If A = 1 Then PC1 = yc
            ' With an exact tens value there is no upper bracket, so the loop stops after the
            ' first pass and PC1 stays unused.
            If PG1 = 0 Then Exit For
        Next A
        If PG1 = 0 Then
            mcp.ndensity = PC0
        Else
            ' Linear interpolation per percent point. For 35%, density is PC0 + (PC1 − PC0) / 10 ×
            ' 5, i.e. halfway between the 30% and 40% values; for 5%, it blends water with 10%.
            mcp.ndensity = PC0 + (PC1 - PC0) / 10 * (mcp.nPercentGly - PG0)
        End If
        '--------------------------------------------------'
        '  DO VISCOSITY PERCENT GLY SUB
        '--------------------------------------------------'
        For A = 0 To 1
            If A = 0 Then PG = PG0
            If A = 1 Then PG = PG1
            If PG = 70 Then
                xa = 3.8982532
                xb = -0.03088673
            ElseIf PG = 60 Then
                xa = 3.5209444
                xb = -0.030815572
            ElseIf PG = 50 Then
                xa = 3.1603737
                xb = -0.030479468
            ElseIf PG = 40 Then
                xa = 2.6559768
                xb = -0.021407979
            ElseIf PG = 30 Then
                xa = 0.129278
                xb = 0.0005958464
            ElseIf PG = 20 Then
                xa = 0.19662397
                xb = 0.000716218
            ElseIf PG = 10 Then
                xa = 0.32817578
                xb = 0.00086340134
            End If
            ' Three fitted forms: water uses T·ln T, 10–30% uses a reciprocal in T^1.5, and 40–70%
            ' uses an exponential in T. A 35% mix therefore interpolates between two differently
            ' shaped curves.
            If PG = 0 Then
                yc = 1 / (0.21155599 + 0.0027100823 * FluidTemp * Math.Log(FluidTemp)) 'viscosity (lb/hr-ft)
            ElseIf PG > 0 And PG <= 30 Then
                yc = 1 / (xa + xb * FluidTemp ^ 1.5)        'viscosity (lb/hr-ft)
            Else
                yc = Math.Exp(xa + xb * FluidTemp) 'viscosity (lb/hr-ft)
            End If
            If A = 0 Then VWGC0 = yc
            If A = 1 Then VWGC1 = yc
            If PG1 = 0 Then Exit For
        Next A
        If PG1 = 0 Then
            mcp.nViscosity = VWGC0
        Else
            mcp.nViscosity = VWGC0 + (VWGC1 - VWGC0) / 10 * (mcp.nPercentGly - PG0)
        End If
        ' Scaling is applied once after interpolation, so both bracket values are combined in the
        ' fit's own units first.
        mcp.nViscosity = 2.4161073825503356 * mcp.nViscosity 'convert viscosity units
        '--------------------------------------------------
        'Thermal Conductivity Percent Gly Sub
        '--------------------------------------------------
        For A = 0 To 1
            If A = 0 Then PG = PG0
            If A = 1 Then PG = PG1
            If PG = 70 Then
                xa = 0.17398658
                xb = 0.00020505163
                xc = -0.0000003948832
            ElseIf PG = 60 Then
                xa = 0.18633248
                xb = 0.00026317267
                xc = -0.00000052024296
            ElseIf PG = 50 Then
                xa = 0.20035157
                xb = 0.0003319551
                xc = -0.0000006790614
            ElseIf PG = 40 Then
                xa = 0.21597946
                xb = 0.00040617952
                xc = -0.000000840512
            ElseIf PG = 30 Then
                xa = 0.23312522
                xb = 0.0004959097
                xc = -0.0000010585284
            ElseIf PG = 20 Then
                xa = 0.25267056
                xb = 0.0005908098
                xc = -0.0000012659623
            ElseIf PG = 10 Then
                xa = 0.2746431
                xb = 0.0006908893
                xc = -0.0000014881423
            End If
            If PG > 0 Then
                yc = xa + xb * FluidTemp + xc * FluidTemp ^ 2      'thermal conductivity btu/hr-ft-F'
            Else
                ' Pure water conductivity is the reciprocal of a fifth-degree polynomial in
                ' temperature, unlike the quadratic used for glycol mixes.
                x0 = 3.4588132
                x1 = -0.014334911
                x2 = 0.00013048245
                y0 = -0.0000007901067
                y1 = 0.0000000025444626
                y2 = -0.0000000000031338872
                yc = 1 / (x0 + x1 * FluidTemp + x2 * FluidTemp ^ 2 + y0 * FluidTemp ^ 3 + y1 * FluidTemp ^ 4 + y2 * FluidTemp ^ 5)
            End If
            If A = 0 Then TCWGC0 = yc
            If A = 1 Then TCWGC1 = yc
            If PG1 = 0 Then Exit For
        Next A
        If PG1 = 0 Then
            mcp.nThermalCond = TCWGC0
        Else
            mcp.nThermalCond = TCWGC0 + (TCWGC1 - TCWGC0) / 10 * (mcp.nPercentGly - PG0)
        End If

        '--------------------------------------------------
        'Specific Heat Sub Calcs
        '--------------------------------------------------
        For A = 0 To 1
            If A = 0 Then PG = PG0
            If A = 1 Then PG = PG1
            If PG = 70 Then
                xa = 0.64424235
                xb = 0.00064325123
            ElseIf PG = 60 Then
                xa = 0.69763696
                xb = 0.00057916256
            ElseIf PG = 50 Then
                xa = 0.7491882
                xb = 0.0005127094
            ElseIf PG = 40 Then
                xa = 0.7966748
                xb = 0.0004449939
            ElseIf PG = 30 Then
                xa = 0.84553
                xb = 0.00037746155
            ElseIf PG = 20 Then
                xa = 0.89091533
                xb = 0.00030556522
            ElseIf PG = 10 Then
                xa = 0.93329644
                xb = 0.00023359685
            End If
            If PG > 0 Then
                yc = xa + xb * FluidTemp      'specific heat btu/lb-F'
            Else
                ' Pure water is given a specific heat of exactly 1, independent of temperature.
                yc = 1
            End If
            If A = 0 Then HCWGC0 = yc
            If A = 1 Then HCWGC1 = yc
            If PG1 = 0 Then Exit For
        Next A
        If PG1 = 0 Then
            mcp.nSpecificHeat = HCWGC0
        Else
            mcp.nSpecificHeat = HCWGC0 + (HCWGC1 - HCWGC0) / 10 * (mcp.nPercentGly - PG0)
        End If
        ' Stores the interpolated density divided by a fixed constant in the module-level mndg, so
        ' it always reflects the glycol result and not any refrigerant density set later.
        mndg = mcp.ndensity / 62.4245
    End Sub

    ''' <summary>
    ''' Overwrites the same mcp property fields the glycol routine fills, so calling it after that
    ''' routine replaces the fluid values. Only the two refrigerant families named here change
    ''' anything; any other name leaves every field as it was.
    ''' </summary>
    Sub CC_DoRefrigerantProp(ByVal FluidTemp As Single, ByVal Phase As Integer)
        Dim xa As Single

        If mcp.sRefrigerant = "404A" Or mcp.sRefrigerant = "R-404A" Then

            ' Converts the Fahrenheit input to Celsius for the fits below, e.g. 40°F gives about
            ' 4.44.
            xa = (FluidTemp - 32) / 1.8

            ' Phase 0 takes the liquid fits; any other value takes the second branch, which holds
            ' specific heat and density fixed.
            If Phase = 0 Then ' liquid
                mcp.nViscosity = 180.7 - 2.46 * xa + 0.0202 * xa ^ 2 - 0.0001377 * xa ^ 3
                mcp.nThermalCond = 76.7 - 0.333 * xa + 0.000138 * xa ^ 2 - 0.0000106 * xa ^ 3
                mcp.nSpecificHeat = 1.345 + 0.004435 * xa + 0.00006914 * xa ^ 2 + 0.000002113 * xa ^ 3
                mcp.ndensity = 65.45
            Else
                mcp.nViscosity = 11.22 + 0.03835 * xa
                mcp.nThermalCond = 11.86 + 0.0636 * xa
                mcp.nSpecificHeat = 0.8665
                mcp.ndensity = 30.23
            End If

            ' Rescales the three fitted properties by fixed factors for both phases. Density is
            ' set directly above and is not scaled.
            mcp.nViscosity = mcp.nViscosity * 0.000001 * 0.672 * 3600
            mcp.nThermalCond = mcp.nThermalCond * 0.5778 * 0.001
            mcp.nSpecificHeat = mcp.nSpecificHeat * 2.389 * 0.1

        ElseIf mcp.sRefrigerant = "410A" Or mcp.sRefrigerant = "R-410A" Then

            ' For this refrigerant only density is set, so viscosity, conductivity and specific
            ' heat keep whatever an earlier routine left in mcp.
            If Phase = 0 Then ' liquid
                mcp.ndensity = 66.32
            Else
                mcp.ndensity = 4.12
            End If

        End If
    End Sub

End Module
