' Sizes the water flow for a coaxial water-cooled condenser using polynomial fits chosen by the
' coil model in mCG.sCoilModel. The inputs are the load, condensing temperature and entering fluid
' temperature in mcp. When a result is accepted, each routine writes nGpm, nWSubW and
' nLvgFluidTemp back to mcp and calls CC_DoWaterCooledCondenserPressure. When it is not accepted,
' the routine changes nCondensingTemp, halves nQt and returns. Fluid properties come from the
' ethylene or propylene glycol routine selected by mcp.sGlycol, which is called before
' mcp.ndensity and mcp.nSpecificHeat are used.
Option Strict Off
Option Explicit On

Partial Module mdlCoil

    ''' <summary>
    ''' Older sizing pass: the first fit turns lift and load into a flow value, held in Temperature
    ''' despite its name. That flow is accepted only when it does not exceed the model's
    ''' HalfGpmFactor. For a model not listed, the coefficients, HalfGpmFactor and tubeType stay
    ''' zero or empty, so Temperature stays 0 and the acceptance branch runs with nGpm 0.
    ''' </summary>
    Public Sub CC_DoWaterCooledCondenser_old()
        Dim a1, B2, c3, D4, E5, f6, G7 As Single
        Dim tubeType As String = ""
        Dim c0, C1, C2, Test, HalfGpmFactor As Single
        Dim Gpm As Single
        Dim dT1, Gpm1 As Single
        Dim Temperature As Single
        ' Load in thousands, e.g. nQt 24000 gives 24; the fits take this value, not nQt, as their
        ' second input.
        Gpm = mcp.nQt / 1000
        Select Case mCG.sCoilModel
            Case "COAX-3010"
                a1 = -814.8407 : B2 = 77.58507 : c3 = 4.290324 : D4 = -2.3676107 : E5 = 0.001106231 : f6 = -0.30966577 : G7 = 0.022832647
                c0 = 3.82722E-06 : C1 = -6.7163E-05 : C2 = 0.005723248
                Test = 16 : HalfGpmFactor = 40 : tubeType = "310"
            Case "COAX-2501" ' version 1.2.1
                a1 = 394.8018 : B2 = -59.330814 : c3 = 3.9757092 : D4 = 2.7394207 : E5 = 0.000244085 : f6 = -0.27097395 : G7 = -0.03928772
                c0 = -1.0209E-05 : C1 = 0.000169064 : C2 = 0.004048292
                Test = 8 : HalfGpmFactor = 20 : tubeType = "310"
            Case "COAX-2301"
                a1 = -18.09001 : B2 = -5.950469 : c3 = 4.668819 : D4 = 0.60065407 : E5 = 0.02415686 : f6 = -0.4228443 : G7 = -0.01467634
                c0 = 0.000186763 : C1 = -0.00196072 : C2 = 0.011543692
                Test = 5 : HalfGpmFactor = 11 : tubeType = "310"
            Case "COAX-2751" ' version 1.2.1
                a1 = -423.94144 : B2 = 51.74154 : c3 = 0.66678786 : D4 = -2.0293152 : E5 = 0.005409778 : f6 = -0.07128826 : G7 = 0.025463507
                c0 = 5.65984E-06 : C1 = -0.00022545 : C2 = 0.001934229
                Test = 12 : HalfGpmFactor = 24 : tubeType = "310"
            Case "COAX-3015"
                a1 = 440.14676 : B2 = -60.791504 : c3 = 1.2458167 : D4 = 2.796617 : E5 = 0.002453183 : f6 = -0.1124568 : G7 = -0.04301799
                c0 = 0.00000149447 : C1 = -0.00010732 : C2 = 0.002718988
                Test = 24 : HalfGpmFactor = 48 : tubeType = "310"
            Case "COAX-3012"
                a1 = 3664.1985 : B2 = -462.70477 : c3 = 2.257762 : D4 = 19.44515 : E5 = 0.006709646 : f6 = -0.24859221 : G7 = -0.26929954
                c0 = -3.3542E-07 : C1 = -0.00018591 : C2 = 0.005580749
                Test = 16 : HalfGpmFactor = 40 : tubeType = "310"
            Case "COAX-2601"
                a1 = 273.8072 : B2 = -39.737144 : c3 = 2.3004594 : D4 = 1.9101857 : E5 = 0.007962698 : f6 = -0.21348159 : G7 = -0.03078027
                c0 = 2.4526E-05 : C1 = -0.00048068 : C2 = 0.005452551
                Test = 8 : HalfGpmFactor = 20 : tubeType = "310"
            Case "COAX-2401"
                tubeType = "310" : : a1 = -513.41284 : B2 = 13158.183 : c3 = 16.781683 : D4 = 72840.56 : E5 = -0.10178322 : f6 = -538.84534 : G7 = -2618700
                c0 = 0.000211776 : C1 = 1.6656548 : C2 = 4299.7007
                ' This assignment replaces the "310" set earlier in this case, so COAX-2401 uses
                ' the fit with lift in the denominators.
                tubeType = "312" : Test = 7 : HalfGpmFactor = 13
            Case "COAX-3020"
                a1 = -6885.1 : B2 = 802.89026 : c3 = 4.579826 : D4 = -31.05708 : E5 = 0.000514136 : f6 = -0.3265905 : G7 = 0.39279637
                c0 = 2.95922E-06 : C1 = -0.00011521 : C2 = 0.007110792
                Test = 32 : HalfGpmFactor = 80 : tubeType = "310"
        End Select
        ' Lift between condensing and entering fluid temperature, e.g. 120 - 85 = 35; the first
        ' fit is evaluated at this lift.
        dT1 = mcp.nCondensingTemp - mcp.nEntFluidTemp
        Gpm1 = Gpm

        ' Ten-term cubic in lift and scaled load, the same shape as the fit in
        ' CC_DoWaterCooledCondenser.
        If tubeType = "310" Then
            ' Condenser Temperature
            Temperature = a1 + B2 * dT1 + c3 * Gpm1 + D4 * dT1 ^ 2 + E5 * Gpm1 ^ 2 + f6 * dT1 * Gpm1 + G7 * dT1 ^ 3 + c0 * Gpm1 ^ 3 + C1 * dT1 * Gpm1 ^ 2 + C2 * dT1 ^ 2 * Gpm1
        ElseIf tubeType = "1235" Then
            Temperature = (a1 + B2 * Math.Log(dT1) + c3 * Math.Log(dT1) ^ 2 + D4 * Math.Log(dT1) ^ 3 + E5 * Gpm1 + f6 * Gpm1 ^ 2) / (1 + G7 * Math.Log(dT1) + c0 * Gpm1 + C1 * Gpm1 ^ 2 + C2 * Gpm1 ^ 3)
        ElseIf tubeType = "312" Then
            ' Same ten terms with the lift inverted, so this form needs a nonzero lift.
            Temperature = (a1 + B2 / dT1 + c3 * Gpm1 + D4 / dT1 ^ 2 + E5 * Gpm1 ^ 2 + f6 * Gpm1 / dT1 + G7 / dT1 ^ 3 + c0 * Gpm1 ^ 3 + C1 * Gpm1 ^ 2 / dT1 + C2 * Gpm1 / dT1 ^ 2)
        End If

        ' Only a lift of exactly 20 takes the second fit; any other lift above the limit just
        ' raises condensing temperature by one degree. Both branches halve nQt and leave nGpm and
        ' the leaving temperature unset by this call.
        If mcp.nCondensingTemp - mcp.nEntFluidTemp = 20 And Temperature > HalfGpmFactor Then
            Select Case mCG.sCoilModel
                Case "COAX-3010"
                    a1 = -30.733482 : B2 = -2.89054 : c3 = 1.3340839 : D4 = 0.00138736 : E5 = -0.00920568 : f6 = 0.028074887 : G7 = -0.00068545
                    c0 = 2.5995E-05 : C1 = -0.0001579 : C2 = 0.000418256
                Case "COAX-2501"
                    a1 = -28.743105 : B2 = -5.6941214 : c3 = 2.5547307 : D4 = -0.02352266 : E5 = -0.03576281 : f6 = 0.12014415 : G7 = -0.00508377
                    c0 = 0.000205934 : C1 = -0.00132684 : C2 = 0.003459697
                Case "COAX-2301"
                    a1 = -20.077568 : B2 = -4.271899 : c3 = 2.639643 : D4 = 0.0000342199999999998 : E5 = -0.04804088 : f6 = 0.110275164 : G7 = -0.01442641
                    c0 = 0.000422189 : C1 = -0.00271516 : C2 = 0.009404988
                Case "COAX-2751"
                    a1 = 30.962957 : B2 = 1.3017832 : c3 = -0.57501984 : D4 = 0.22912735 : E5 = 0.014399508 : f6 = -0.10435656 : G7 = 0.000151079
                    c0 = -0.0000703410000000001 : C1 = 0.000654808 : C2 = -0.00171025
                Case "COAX-3015"
                    a1 = 23.615843 : B2 = 0.56427187 : c3 = -0.18416382 : D4 = 0.05619274 : E5 = 0.003269926 : f6 = -0.02586676 : G7 = 0.000250965
                    c0 = -0.0000095782 : C1 = 0.000101227 : C2 = -0.00032679
                Case "COAX-3012"
                    a1 = 22.762157 : B2 = -0.4689981 : c3 = 0.000942033 : D4 = 0.049033616 : E5 = 0.001455882 : f6 = -0.01401884 : G7 = -0.00018635
                    c0 = -0.000003424 : C1 = 0.00003851 : C2 = -0.000092453
                Case "COAX-2601"
                    a1 = 0.28718978 : B2 = -2.4078038 : c3 = 0.95498973 : D4 = 0.053758565 : E5 = -0.009143 : f6 = 0.014657384 : G7 = 0.000139044
                    c0 = 0.0000442314 : C1 = -0.00013984 : C2 = -0.000063035
                Case "COAX-2401"
                    a1 = 14.42207 : B2 = -6.4934087 : c3 = 1.25476 : D4 = 0.26456007 : E5 = -0.02095367 : f6 = 0.071241766 : G7 = -0.01441152
                    c0 = 0.000198719 : C1 = -0.00152347 : C2 = 0.004957063
                Case "COAX-3020"
                    a1 = -16.724052 : B2 = -0.73655385 : c3 = 0.4251459 : D4 = 0.004190257 : E5 = -0.00125506 : f6 = 0.002086288 : G7 = -0.00011204
                    c0 = 0.00000207067 : C1 = -0.000014183 : C2 = 0.0000559504
            End Select
            ' what is the GPM when the condeser temperature is 20?
            dT1 = HalfGpmFactor
            ' Evaluated with the lift input set to HalfGpmFactor and the same scaled load, e.g. 20
            ' for COAX-2501. The result is read as a new lift.
            Temperature = a1 + B2 * dT1 + c3 * Gpm1 + D4 * dT1 ^ 2 + E5 * Gpm1 ^ 2 + f6 * dT1 * Gpm1 + G7 * dT1 ^ 3 + c0 * Gpm1 ^ 3 + C1 * dT1 * Gpm1 ^ 2 + C2 * dT1 ^ 2 * Gpm1

            ' The fitted lift is added back to the entering fluid temperature to give the new
            ' condensing temperature.
            mcp.nCondensingTemp = Temperature + mcp.nEntFluidTemp
            mcp.nQt = mcp.nQt / 2
        ElseIf mcp.nCondensingTemp - mcp.nEntFluidTemp <> 20 And Temperature > HalfGpmFactor Then
            ' e.g. a lift of 35 whose fitted flow of 25 exceeds a limit of 20 moves condensing
            ' temperature from 120 to 121 and halves nQt.
            mcp.nCondensingTemp = mcp.nCondensingTemp + 1
            mcp.nQt = mcp.nQt / 2
        Else

            ' Flow rounded to one decimal, e.g. 17.46 gives 17.5; the mass flow below uses this
            ' rounded value.
            mcp.nGpm = Math.Round(Temperature, 1)

            ' Pressure is computed before the glycol properties are fetched at the entering fluid
            ' temperature.
            CC_DoWaterCooledCondenserPressure()

            If mcp.sGlycol = "E" Then
                CC_DoEthyleneGlycolProp(mcp.nEntFluidTemp)
            Else
                CC_DoPropyleneGlycolProp(mcp.nEntFluidTemp)
            End If
            ' Mass flow from flow times density; CC_DoWaterCooledCondenser divides by the same
            ' factor to turn a mass flow into a flow.
            mcp.nWSubW = 8.020833333 * mcp.nGpm * mcp.ndensity
            ' Leaving temperature rises by load over mass flow times specific heat, e.g. 60000 /
            ' (4000 * 1) adds 15 degrees.
            mcp.nLvgFluidTemp = mcp.nEntFluidTemp + mcp.nQt / (mcp.nWSubW * mcp.nSpecificHeat)

        End If

    End Sub
    ''' <summary>
    ''' Current sizing pass: guesses a flow from an assumed 15-degree fluid rise and clamps it to
    ''' the model's flow range. One fit then predicts the lift at that flow and load. The guess is
    ''' accepted only if the predicted condensing temperature is within 0.5 of the incoming one;
    ''' otherwise nCondensingTemp keeps the prediction and nQt is halved. Model names ending in "-R"
    ''' share the limits and coefficients of the base model.
    ''' </summary>
    Public Sub CC_DoWaterCooledCondenser()

        Dim c0, C1, C2, C3, D0, D1, D2, D3, E1, E2 As Single
        Dim Gpm As Single
        Dim dT1, Gpm1 As Single
        Dim Temperature As Single
        Dim ctemp As Single
        Dim GpmCheck, jAdjustor As Single
        Dim LowerLimit, UpperLimit As Single
        ' Load in thousands, e.g. nQt 60000 gives 60, the second input of the fit.
        Gpm = mcp.nQt / 1000

        ' Incoming condensing temperature is kept for the convergence test, because
        ' nCondensingTemp is overwritten before that test.
        ctemp = mcp.nCondensingTemp

        ' Properties at the entering temperature are needed first, since the mass-flow and flow
        ' guesses below use specific heat and density.
        If mcp.sGlycol = "E" Then
            CC_DoEthyleneGlycolProp(mcp.nEntFluidTemp)
        Else
            CC_DoPropyleneGlycolProp(mcp.nEntFluidTemp)
        End If
        ' The fixed 15-degree rise gives the trial mass flow, e.g. 60000 / (1 * 15) = 4000.
        mcp.nLvgFluidTemp = mcp.nEntFluidTemp + 15 'some assumed discharge
        mcp.nWSubW = mcp.nQt / (mcp.nSpecificHeat * (mcp.nLvgFluidTemp - mcp.nEntFluidTemp))

        ' Flow guess rounded to one decimal, e.g. 4000 / (8.02083333 * 62.4) = 7.99 gives 8.0.
        GpmCheck = Math.Round(mcp.nWSubW / (8.02083333 * mcp.ndensity), 1)

        ' Flow range per model; an unlisted model leaves both limits 0, so the clamp forces the
        ' flow to 0.
        Select Case mCG.sCoilModel
            Case "COAX-3010", "COAX-3010-R"
                LowerLimit = 16
                UpperLimit = 40
            Case "COAX-2501", "COAX-2501-R"
                LowerLimit = 8
                UpperLimit = 20
            Case "COAX-2301", "COAX-2301-R", "COAX-2300", "COAX-2300-R"
                LowerLimit = 5
                UpperLimit = 11
            Case "COAX-2751", "COAX-2751-R"
                LowerLimit = 12
                UpperLimit = 24
            Case "COAX-3015", "COAX-3015-R"
                LowerLimit = 24
                UpperLimit = 48
            Case "COAX-3012", "COAX-3012-R"
                LowerLimit = 16
                UpperLimit = 40
            Case "COAX-2601", "COAX-2601-R"
                LowerLimit = 8
                UpperLimit = 20
            Case "COAX-2401", "COAX-2401-R"
                LowerLimit = 7
                UpperLimit = 13
            Case "COAX-3020", "COAX-3020-R"
                LowerLimit = 32
                UpperLimit = 80
        End Select
        ' Clamped to the lower bound, then the upper; e.g. on COAX-2501, 8.0 stays 8 while 25
        ' becomes 20.
        If GpmCheck < LowerLimit Then
            GpmCheck = LowerLimit
        End If
        If GpmCheck > UpperLimit Then
            GpmCheck = UpperLimit
        End If
        ' Same coefficients as the second set in CC_DoWaterCooledCondenser_old, with flow as the
        ' first input and scaled load as the second. An unlisted model leaves all ten at 0, so CT
        ' is 0 and the condensing temperature equals the entering temperature.
        Select Case mCG.sCoilModel
            Case "COAX-3010", "COAX-3010-R"
                c0 = -30.733482 : C1 = -2.89054 : C2 = 1.3340839 : C3 = 0.00138736 : D0 = -0.00920568 : D1 = 0.028074887 : D2 = -0.00068545
                D3 = 0.000025995 : E1 = -0.0001579 : E2 = 0.000418256

            Case "COAX-2501", "COAX-2501-R"
                c0 = -28.743105 : C1 = -5.6941214 : C2 = 2.5547307 : C3 = -0.02352266 : D0 = -0.03576281 : D1 = 0.12014415 : D2 = -0.00508377
                D3 = 0.000205934 : E1 = -0.00132684 : E2 = 0.003459697
            Case "COAX-2301", "COAX-2301-R", "COAX-2300", "COAX-2300-R"
                c0 = -20.077568 : C1 = -4.271899 : C2 = 2.639643 : C3 = 0.0000342199999999998 : D0 = -0.04804088 : D1 = 0.110275164 : D2 = -0.01442641
                D3 = 0.000422189 : E1 = -0.00271516 : E2 = 0.009404988
            Case "COAX-2751", "COAX-2751-R"
                c0 = 30.962957 : C1 = 1.3017832 : C2 = -0.57501984 : C3 = 0.22912735 : D0 = 0.014399508 : D1 = -0.10435656 : D2 = 0.000151079
                D3 = -0.0000703410000000001 : E1 = 0.000654808 : E2 = -0.00171025
            Case "COAX-3015", "COAX-3015-R"
                c0 = 23.615843 : C1 = 0.56427187 : C2 = -0.18416382 : C3 = 0.05619274 : D0 = 0.003269926 : D1 = -0.02586676 : D2 = 0.000250965
                D3 = -0.0000095782 : E1 = 0.000101227 : E2 = -0.00032679
            Case "COAX-3012", "COAX-3012-R"
                c0 = 22.762157 : C1 = -0.4689981 : C2 = 0.000942033 : C3 = 0.049033616 : D0 = 0.001455882 : D1 = -0.01401884 : D2 = -0.00018635
                D3 = -0.000003424 : E1 = 0.00003851 : E2 = -0.000092453
            Case "COAX-2601", "COAX-2601-R"
                c0 = 0.28718978 : C1 = -2.4078038 : C2 = 0.95498973 : C3 = 0.053758565 : D0 = -0.009143 : D1 = 0.014657384 : D2 = 0.000139044
                D3 = 0.0000442314 : E1 = -0.00013984 : E2 = -0.000063035
            Case "COAX-2401", "COAX-2401-R"
                c0 = 14.42207 : C1 = -6.4934087 : C2 = 1.25476 : C3 = 0.26456007 : D0 = -0.02095367 : D1 = 0.071241766 : D2 = -0.01441152
                D3 = 0.000198719 : E1 = -0.00152347 : E2 = 0.004957063
            Case "COAX-3020", "COAX-3020-R"
                c0 = -16.724052 : C1 = -0.73655385 : C2 = 0.4251459 : C3 = 0.004190257 : D0 = -0.00125506 : D1 = 0.002086288 : D2 = -0.00011204
                D3 = 0.00000207067 : E1 = -0.000014183 : E2 = 0.0000559504
        End Select
        Dim gC, CT As Single
        gC = GpmCheck
        Gpm1 = Gpm
        ' Ten-term cubic in the clamped flow gC and scaled load Gpm1, giving the lift above the
        ' entering fluid temperature.
        CT = c0 + C1 * gC + C2 * Gpm1 + C3 * gC ^ 2 + D0 * Gpm1 ^ 2 + D1 * gC * Gpm1 + D2 * gC ^ 3 + _
        D3 * Gpm1 ^ 3 + E1 * gC * Gpm1 ^ 2 + E2 * gC ^ 2 * Gpm1
        ' The incoming condensing temperature is replaced here whether or not the guess is
        ' accepted.
        mcp.nCondensingTemp = CT + mcp.nEntFluidTemp
        ' Accept when the predicted condensing temperature is within 0.5 of the incoming one, e.g.
        ' 104.7 against 105.
        If System.Math.Abs(ctemp - mcp.nCondensingTemp) < 0.5 Then
            mcp.nGpm = GpmCheck
            ' Fluid mass flow and leaving temperature follow the accepted flow.
            mcp.nWSubW = GpmCheck * 8.02083333 * mcp.ndensity
            mcp.nLvgFluidTemp = mcp.nEntFluidTemp + mcp.nQt / (mcp.nSpecificHeat * mcp.nWSubW)
            ' Pressure is computed only after the accepted flow, mass flow and leaving temperature
            ' are stored.
            CC_DoWaterCooledCondenserPressure()
        Else
            ' Rejected: nQt is halved and nGpm is not set. nWSubW and nLvgFluidTemp keep the trial
            ' values from the 15-degree guess.
            mcp.nQt = mcp.nQt / 2

        End If

    End Sub
End Module
