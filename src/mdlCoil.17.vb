' Declares record structures for coil geometry, operating properties, desuperheater, mixed-air and
' subcooler data, and two routines of an air-side heat exchanger calculation. CC_GetAirproperties
' takes pressure, humidity ratio, air mass flow and inlet/outlet temperatures. It returns a dew
' point through DP and writes module-level mixture results: specific heat, conductivity,
' viscosity, Prandtl and Reynolds numbers, density, the coefficient H and the capacity rate Cmix.
' CC_GetHeatPipeEfficiency reads the shared mCG and mcp records plus module values such as htc12,
' htc34, C12mix, C34mix and SurArea, and sets Uavg, NTU and Eff. Both routines need mCG filled
' first, and the efficiency routine needs both sides' coefficients and capacity rates already set.
Partial Module mdlCoil

    ''' <summary>
    ''' Shared coil dimensions and options; the routines here read it through mCG, dividing TubeDiam
    ''' by 12 and the nFL·iTH·Quantity·VerPitch product by 144.
    ''' </summary>
    Public Structure CoilGeometry
        Dim iCircuitQty As Integer
        Dim sCircuitry As String
        Dim iFPI As Integer
        Dim iRD As Integer
        Dim iTH As Integer
        Dim nFaceArea As Single
        Dim nFH As Single
        Dim nFinThk As Single
        Dim nFL As Single
        Dim ntubeWallThk As Single
        Dim nHeadL As Single
        Dim nHeadD As Single
        Dim nHeadC As Single
        Dim nRfo As Single
        Dim sCoilApp As String
        Dim sCoilPatCode As String
        Dim sFinMaterial As String
        Dim sFinTreat As String
        Dim sRifledTubing As String
        Dim sWantARICert As String
        Dim sFlowType As String
        Dim ConnectSZ As String
        Dim sCaseMat As String
        Dim sGauge As String
        Dim nSplitRatio As Single
        Dim sCoilModel As String
        Dim THP As Boolean
        Dim Arr As String
        Dim TubeDiam As Single
        Dim Ft As Single
        Dim FDiam As Single
        Dim VerPitch As Single
        Dim HorPitch As Single
        Dim SkipTube As Single
        Dim ExhaustLength As Single
        Dim Quantity As Integer
        Dim typeflow As String
    End Structure


    ''' <summary>
    ''' Operating conditions and results; the routines here read it through mcp, using sRefrigerant
    ''' and the two SCFM flows.
    ''' </summary>
    Public Structure CoilProperty
        Dim iAltitude As Integer
        Dim iFPI As Integer
        Dim iRD As Integer
        Dim iTubeQty As Integer
        Dim nkf As Single
        Dim nFD As Single
        Dim nAcfm As Single
        Dim nAirvelocity As Single
        Dim nAirPd As Single
        Dim nCoilWeight As Single
        Dim nCondensate As Single
        Dim nAsubP As Single
        Dim nAsubS As Single
        Dim ndensity As Single
        Dim nEatDb As Single
        Dim nEatWb As Single
        Dim nEntFluidTemp As Single
        Dim nRefQuality As Single
        Dim nCondensingTemp As Single
        Dim nCondsubcool As Single
        Dim nTr As Single
        Dim nDischargeTemp As Single
        Dim nEvapTemp As Single
        Dim iEvapSuperHeat As Integer
        Dim nEvapSuperHeat As Single
        Dim nCompDH As Single
        Dim nFaceArea As Single
        Dim nWSubW As Single
        Dim nMass As Single
        Dim nmAssvel As Single
        Dim nRefrigPD As Single
        Dim nFluidPD As Single
        Dim nFluidPDTot As Single
        Dim nFluidTubeVel As Single
        Dim nFluidHConnVel As Single
        Dim nFluidHeadVel As Single
        Dim nQFudgeFactor As Single
        Dim nGpm As Single
        Dim nLatentHeat As Single
        Dim nLatDB As Single
        Dim nLatWB As Single
        Dim nLvgFluidTemp As Single
        Dim nPercentGly As Single
        Dim npercentwet As Single
        Dim nQs As Single
        Dim nQt As Single
        Dim nscfm As Single
        Dim nSpecificHeat As Single
        Dim nSteamPressure As Single
        Dim nSteamTemp As Single
        Dim nThermalCond As Single
        Dim nViscosity As Single
        Dim sRefrigerant As String
        Dim sGlycol As String
        Dim iSectionQty As Integer
        Dim nTon As Single
        Dim nLatGrain As Single
        Dim nFluidSCFM As Single
        Dim nLatFluidGrain As Single
        Dim nEatGrain As Single
    End Structure


    Public Structure DeSuperCoil
        Dim iCircuitQty As Integer
        Dim sCircuit As String
        Dim iFPI As Integer
        Dim iRD As Integer
        Dim iTH As Integer
        Dim nFaceArea As Single
        Dim nFH As Single
        Dim sFinThkMat As String
        Dim nFinThk As Single
        Dim sFinMaterial As String
        Dim nFL As Single
        Dim nFD As Single
        Dim sTubewallcode As String
        Dim ntubeWallThk As Single
        Dim sConnSZ As String
        Dim nHeadL As Single
        Dim nHeadD As Single
        Dim nHeadC As Single
        Dim sCoilApp As String
        Dim sCoilPatCode As String
        Dim sFinTreat As String
        Dim sRifledTubing As String
        Dim nQt As Single
        Dim nAirPd As Single
        Dim nFluidPD As Single
    End Structure


    ''' <summary>
    ''' Up to four entering air streams, each with flow, dry bulb and wet bulb, plus altitude and
    ''' the fields for the mixed result.
    ''' </summary>
    Public Structure MixedAir
        Dim ACFM1 As Single
        Dim DB1 As Single
        Dim WB1 As Single
        Dim ACFM2 As Single
        Dim DB2 As Single
        Dim WB2 As Single
        Dim ACFM3 As Single
        Dim DB3 As Single
        Dim WB3 As Single
        Dim ACFM4 As Single
        Dim DB4 As Single
        Dim WB4 As Single
        Dim iAltitude As Integer
        Dim MACFM As Single
        Dim mdb As Single
        Dim MWB As Single
    End Structure


    Public Structure SubCooler
        Dim sCoilPatCode As String
        Dim iRD As Integer
        Dim iFPI As Integer
        Dim nFL As Single
        Dim ntubeWallThk As Single
        Dim sRifledTubing As String
        Dim sFinTreat As String
        Dim nFinThk As Single
        Dim sFinMaterial As String
        Dim iCircuitQty As Integer
        Dim sCircuit As String
        Dim iTH As Integer
        Dim nFH As Single
        Dim nAcfm As Single
        Dim nQt As Single
        Dim nQs As Single
        Dim nInletTemp As Single
        Dim nOutletTemp As Single
        Dim nInletQuality As Single
        Dim nOutletQuality As Single
        Dim nLatDB As Single
        Dim nLatWB As Single
        Dim nAirPd As Single
        Dim nFluidPD As Single
        Dim nMass As Single
    End Structure


#Region "Air Cooled Coil Properties"
    ''' <summary>
    ''' Also writes Tavg, VaporPress and the humid-air results into module variables rather than
    ''' returning them.
    ''' </summary>
    Public Sub CC_GetAirproperties(ByVal psfa As Single, ByVal HR As Single, ByVal lbsair As Single, ByRef DP As Single, ByVal Tin As Single, ByVal Tout As Single)

        ' Converts the mean Fahrenheit temperature to Rankine, which the property fits below
        ' expect.
        Tavg = (Tin + Tout) * 0.5 + 460

        ' Inverts the humidity-ratio relation to get vapor pressure from total pressure psfa and
        ' humidity ratio HR.
        VaporPress = (psfa * HR * RV) / (Rg + HR * RV)


        '//determine dewpoint
        If dewpointcool = 0 And dewpointwarm = 0 Then
            ' The dew point is computed only when dewpointcool and dewpointwarm are both zero;
            ' otherwise DP keeps the caller's value, subject to the clamp below.
            Dim iset As Integer

            iset = 2

            PW = VaporPress * 0.01414


            Dim lpw, sat, incr As Single


            ' The low and mid ranges use a quadratic in ln(PW). The branch is chosen by inlet
            ' temperature Tin, not by the resulting dew point.
            lpw = System.Math.Log(PW)
            If Tin < 32 Then
                DP = 71.98 + 24.873 * lpw + 0.8927 * (lpw ^ iset)

            ElseIf Tin <= 150 Then
                DP = 79.047 + 30.597 * lpw + 1.8893 * (lpw ^ iset)
            ElseIf Tin > 150 Then '//generalise hightemperature water vapor dewpoint temp
                ' A three-stage downward search for the temperature where saturation humidity
                ' first falls below HR. It uses steps of 10, then 1, then 0.1, and backs up 11.5
                ' and 1.15 between stages. For a true dew point of 143.37 the stages stop at 140,
                ' then 142.5, then 143.35.
                Tsat = 200
                incr = 10

                Do
                    Tsat = Tsat - incr
                    sat = CC_AirSatPress(Tsat, psfa) 'SR1

                    Wsat = 0.62198 * sat / (psfa - sat)

                Loop Until (Wsat - HR) < 0 'SR3

                Tsat = Tsat + 11.5

                incr = 1
                Do
                    Tsat = Tsat - incr
                    sat = CC_AirSatPress(Tsat, psfa) 'SR1

                    Wsat = 0.62198 * sat / (psfa - sat)

                Loop Until (Wsat - HR) < 0 'SR3

                Tsat = Tsat + 1.15

                incr = 0.1

                Do
                    Tsat = Tsat - incr

                    sat = CC_AirSatPress(Tsat, psfa) 'SR1


                    Wsat = 0.62198 * sat / (psfa - sat)
                Loop Until (Wsat - HR) < 0 'SR3 

                DP = Tsat

            End If

        End If
        ' Clamps the dew point so it never exceeds the inlet temperature.
        If DP > Tin Then DP = Tin


        Dim y, y1, W1, k1, k2, cp1, cp2, vis1, vis2 As Single


        ' Mole fraction of water vapor, used to weight the conductivity and viscosity mixing.
        y = VaporPress / psfa
        'Heat & mass capacity 
        waterrate = lbsair * HR
        ' Total flow of dry air plus the water it carries.
        Gmix = lbsair + waterrate

        'Thermal & trans properties of air
        y1 = lbsair / Gmix
        ' Mass fractions of dry air and water, used to weight specific heat.
        W1 = waterrate / Gmix
        'Dryair-prop
        k1 = 0.000094 * Tavg ^ 0.81
        k2 = 0.000002988 * Tavg ^ 1.301
        vis1 = 0.00000014 * Tavg ^ 0.71
        vis2 = 0.00000001064 * Tavg ^ 1.032
        cp1 = 0.219 + 0.342 * Tavg * 0.0001 - 0.293 * (Tavg ^ 2) * 0.00000001
        cp2 = 1.102 - 33.1 / Tavg ^ 0.5 + 416 / Tavg

        ' Mass-weighted mixture specific heat.
        Cpmix = cp1 * y1 + cp2 * W1
        'kmix
        kmix = ((1 - y) * k1 * 3.0678127559121924 + y * k2 * 2.6182176378662723) / ((1 - y) * 3.0678127559121924 + y * 2.6182176378662723)
        'vis mix 
        vismix = ((1 - y) * vis1 * 5.382378656319156 + y * vis2 * 4.242640687119285) / ((1 - y) * 5.382378656319156 + y * 4.242640687119285)
        'prandtl number
        PrNo = Cpmix * vismix * 3600 / kmix

        ' Ideal-gas density of humid air from total pressure and humidity ratio.
        densmix = (1 + HR) * psfa / (Rg * Tavg * (1 + 1.6078 * HR))
        'step7-reno:
        ReNo = mCG.TubeDiam * (lbsair / TNFA) / (12 * vismix * 3600)

        'step8-HTC : 
        If mCG.sCoilApp = "XFLOW" Then
            ' XFLOW uses a fixed coefficient and skips the correlations.
            H = 10
        ElseIf Left$(mCG.sCoilApp, 3) = "MHP" Then
            ' MHP correlation uses fin spacing (1/iFPI − Ft) over fin height (FDiam − TubeDiam)/2.
            ' The row factor 1 − 0.32·exp(−0.15·iRD²) is 0.725 for one row and 0.971 for four.
            H = kmix / (mCG.TubeDiam / 12) * (0.2067 * ReNo ^ 0.718 * PrNo ^ 0.333 * (((1 / mCG.iFPI - mCG.Ft) / ((mCG.FDiam - mCG.TubeDiam) / 2)) ^ 0.296) * (1 - 0.32 * Math.Exp(-0.15 * mCG.iRD ^ 2)))
        Else

            ' Default correlation adds a 0.988 multiplier and a fin spacing-to-thickness term to
            ' the same row factor.
            H = 0.988 * kmix / (mCG.TubeDiam / 12) * (0.134 * ReNo ^ 0.68 * PrNo ^ 0.333 * ((1 / mCG.iFPI - mCG.Ft) / ((mCG.FDiam - mCG.TubeDiam) / 2)) ^ 0.2 * (1 - 0.32 * Math.Exp(-0.15 * mCG.iRD ^ 2)) * ((1 / mCG.iFPI - mCG.Ft) / mCG.Ft) ^ 0.12)
        End If
        'step5-Cmix
        Cmix = Cpmix * Gmix


    End Sub
#End Region

#Region "Air Cooled Coil Efficiency"
    ''' <summary>
    ''' Sets Uavg, NTU and Eff. Heat-pipe applications also set NTUcf; every other application uses
    ''' NTUcf's existing value.
    ''' </summary>
    Public Sub CC_GetHeatPipeEfficiency()

        Dim gamma As Double
        Dim G12 As Single
        Dim G34 As Single
        Dim G0 As Single
        Dim G1 As Single
        Dim Eff1 As Single
        Dim Eff2 As Single
        ' Kbend stays 1 unless a heat-pipe coil has THP False, and it multiplies the final Eff.
        Dim Kbend As Single = 1
        Dim k1 As Single

        Dim htcwetadst12 As Single
        Dim htcwetadst34 As Single
        Dim hadj As Single

        If Left$(mCG.sCoilApp, 2) = "HP" Or Left$(mCG.sCoilApp, 3) = "WPH" Then
            Dim Kmid As Single

            ' Kmid scales the fixed resistance terms: 0.63 for H134a, and by (TubeDiam/1.12)^1.2
            ' for arrangement "H".
            Kmid = 1
            If mCG.THP = False Then Kbend = 1.03
            If mcp.sRefrigerant = "H134a" Then Kmid = Kmid * 0.63

            If mCG.Arr = "H" Then
                Kmid = Kmid * (mCG.TubeDiam / 1.12) ^ 1.2

            End If

            ' Each side's resistance is its film resistance plus a fixed term, with 800 on the 12
            ' side and 500 on the 34 side.
            htcwetadst12 = 1 / htc12 + 15.8 / (800 * Kmid)
            htcwetadst34 = 1 / htc34 + 15.8 / (500 * Kmid)

            ' The 12-side resistance is weighted by ExhaustLength/(nFL − ExhaustLength); for 24 of
            ' 48 the weight is 1.
            Uavg = 1 / (htcwetadst34 + mCG.ExhaustLength / (mCG.nFL - mCG.ExhaustLength) * htcwetadst12)
            ' Total SCFM of both streams divided by face area in square feet.
            hadj = (mcp.nFluidSCFM + mcp.nscfm) / (mCG.nFL * mCG.iTH * mCG.Quantity * mCG.VerPitch / 144)


            ' Two linear fits in hadj, switching at 500; at hadj 400, NTUcf = 1.2069 − 0.156 =
            ' 1.0509.
            If hadj > 500 Then
                NTUcf = 1.4266 - 0.000812 * hadj
            Else
                NTUcf = 1.2069 - 0.00039 * hadj
            End If
        Else

            ' Series resistances: film, coating, tube wall, coating and film.
            Uavg = 1 / (1 / htc12 + (coating12 / (kcoat * 12)) + mCG.ntubeWallThk / (conductivity * 12) + coating34 / (kcoat * 12) + 1 / htc34)
        End If

        ' Equal capacity rates take the else branch, which gives the same pair.
        If C12mix > C34mix Then
            Cmax = C12mix
            Cmin = C34mix
        Else
            Cmax = C34mix
            Cmin = C12mix
        End If


        ' NTUcf is applied directly to the UA/Cmin ratio.
        NTU = Uavg * SurArea / Cmin * NTUcf
        gamma = Cmin / Cmax

        ' At gamma exactly 1 the counterflow formula becomes 0/0, so gamma is nudged just above 1.
        If gamma = 1 Then gamma = 1.000001
        G12 = 1 - gamma

        G0 = Math.Exp(-NTU * G12)
        G1 = 1 + gamma
        G34 = Math.Exp(-NTU * G1)

        ' Tests the module-level typeflow, not mCG.typeflow used below. For NTU 2 and gamma 0.5
        ' this gives 0.9·(1 − e⁻³)/1.5 ≈ 0.570.
        If typeflow = "parallel" Then

            Eff = 0.9 * (1 - G34) / G1

        Else

            ' RS and RA coils replace the NTU result with lab-fitted lines in percent, driven by
            ' total SCFM over the stack area term lenStack².
            If Left$(mCG.sCoilApp, 2) = "RS" Or Left$(mCG.sCoilApp, 2) = "RA" Then
                'Instead of calculating efficiency use the newly develop correlation from the actual test data in a lab.
                hadj = 1152 * (mcp.nFluidSCFM + mcp.nscfm) / 2 / 3.1415927 / (lenStack ^ 2)
                ' For hadj 300 this gives 82.67 percent.
                If Left$(mCG.sCoilApp, 2) = "RA" Then
                    Eff = 90.667 - (hadj * 0.02667)
                Else
                    ' Compares the number formed by the last three characters of nFluidSCFM's text
                    ' against 17.
                    If Val(Right(mcp.nFluidSCFM, 3)) <= 17 Then
                        Eff = 97.8 - (0.05 * hadj)
                    Else
                        Eff = 98.3 - (0.03 * hadj)

                    End If

                End If


                ' Converts the percent result to a fraction.
                Eff = Eff / 100

            Else

                ' Counterflow: for NTU 2 and gamma 0.5, G0 = e⁻¹ and Eff = 0.632/0.816 ≈ 0.775. A
                ' typeflow matching no branch leaves Eff at its prior value.
                If mCG.typeflow = "counterflow" Then
                    Eff = (1 - G0) / (1 - gamma * G0)

                ElseIf mCG.typeflow = "crossflowunmixed" Then
                    ' Unmixed crossflow uses the exponent factor k1 = NTU^−0.22.
                    k1 = (1 / NTU) ^ 0.22
                    Eff = 1 - Math.Exp((Math.Exp(-NTU * gamma * k1) - 1) * 1 / (gamma * k1))

                ElseIf mCG.typeflow = "crossflowmixed" Then
                    Eff = NTU / (NTU / (1 - Math.Exp(-NTU)) + gamma * NTU / (1 - Math.Exp(-NTU * gamma)) - 1)

                ElseIf mCG.typeflow = "cross5050" Then
                    k1 = (1 / NTU) ^ 0.22


                    Eff2 = 1 - Math.Exp((Math.Exp(-NTU * gamma * k1) - 1) * 1 / (gamma * k1))
                    Eff1 = (NTU / (NTU / (1 - Math.Exp(-NTU)) + gamma * NTU / (1 - Math.Exp(-NTU * gamma)) - 1))

                    Eff = (Eff2 + Eff1) / 2

                End If

            End If

        End If

        ' Applies the bend factor, so non-THP heat-pipe coils get 3 percent more effectiveness.
        Eff = Eff * Kbend

    End Sub
#End Region

End Module
