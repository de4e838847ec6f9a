Imports VelnoNor

' The moist-air conversions and coil calculations, through the program's calls of PsyLib32.DLL.
Public Class PsychrometricTests

    <Fact>
    Public Sub ConvertTemp_converts_between_the_humidity_units_and_back()
        Assert.Equal(67.0F, mdlUOMConvertion.ConvertTemp("gr/lb", 90, 144, "% RH", 0))
        Assert.Equal(143.0F, mdlUOMConvertion.ConvertTemp("% RH", 90, 67, "gr/lb", 0))
        Assert.Equal(80.7F, mdlUOMConvertion.ConvertTemp("gr/lb", 90, 144, "WB (°F)", 0))
        Assert.Equal(144.0F, mdlUOMConvertion.ConvertTemp("WB (°F)", 90, 80.7, "gr/lb", 0))
        Assert.Equal(77.7F, mdlUOMConvertion.ConvertTemp("gr/lb", 90, 144, "DP (°F)", 0))
        Assert.Equal(144.0F, mdlUOMConvertion.ConvertTemp("DP (°F)", 90, 77.7, "gr/lb", 0))
        Assert.Equal(67.0F, mdlUOMConvertion.ConvertTemp("WB (°F)", 90, 80.7, "% RH", 0))
        Assert.Equal(47.7F, mdlUOMConvertion.ConvertTemp("% RH", 75, 38, "DP (°F)", 0))
        ' Altitude lowers the pressure, so the same wet bulb holds more water.
        Assert.True(mdlUOMConvertion.ConvertTemp("WB (°F)", 90, 80.7, "gr/lb", 5000) > 150)
    End Sub

    <Fact>
    Public Sub ConvertTemp_off_the_chart_and_negative_humidity()
        ' A wet bulb above the dry bulb and grains above saturation are off the chart.
        Assert.Equal(-9999.0F, mdlUOMConvertion.ConvertTemp("WB (°F)", 80, 85, "gr/lb", 0))
        Assert.Equal(-9999.0F, mdlUOMConvertion.ConvertTemp("gr/lb", 70, 200, "% RH", 0))
        ' A very low wet bulb gives a negative humidity ratio; a negative ratio gives the dry bulb
        ' as wet bulb.
        Assert.True(mdlUOMConvertion.ConvertTemp("WB (°F)", 100, 40, "gr/lb", 0) < 0)
        Assert.Equal(90.0F, mdlUOMConvertion.ConvertTemp("gr/lb", 90, -10, "WB (°F)", 0))
    End Sub

    <Fact>
    Public Sub CalculateMixAir_weights_by_flow_and_caps_at_saturation()
        Dim scfm, db, wb, gr As Single
        mdlUOMConvertion.CalculateMixAir(0, 1000, 80, 100, 500, 50, 40, scfm, db, wb, gr)
        Assert.Equal(1500.0F, scfm)
        Assert.Equal(70.0F, db, 3)
        Assert.Equal(80.0F, gr, 3)
        Assert.Equal(mdlCoil.LCWetBulb(70, 80, 0), wb)
        ' 100 F at 280 gr with 40 F at 36 gr would give 158 gr at 70 F, above saturation.
        mdlUOMConvertion.CalculateMixAir(0, 1000, 100, 280, 1000, 40, 36, scfm, db, wb, gr)
        Assert.Equal(mdlCoil.LCSatGrains(70, 0), gr)
        Assert.Equal(70.0F, wb, 1)
    End Sub

    <Fact>
    Public Sub R22_saturation_pressure_and_temperature_take_absolute_temperature_in_Rankine()
        ' R-22 boils at 40 F under 83.2 psia.
        Assert.Equal(83.2, mdlCoil.CC_R22SatPressure("R-22", 40), 1)
        Assert.Equal(40.0, mdlCoil.CC_R22SatTemp("R-22", 83.2), 0)
    End Sub

    ' A coil of the geometry that frmHDDetail.LoadCoilProperty builds from an MHDCoils row.
    Private Shared Function Geometry(app As String, th As Integer, fh As Single, fl As Single, rows As Integer, fed As Integer) As mdlCoil.CoilGeometry
        Dim cg As New mdlCoil.CoilGeometry
        cg.sCoilApp = app : cg.sCoilPatCode = "P" : cg.iFPI = 12 : cg.iRD = rows
        cg.nFH = fh : cg.iTH = th : cg.nFL = fl : cg.nSplitRatio = 1
        cg.ntubeWallThk = 0.016 : cg.sRifledTubing = "N" : cg.sFinTreat = "S"
        cg.sFinMaterial = "A" : cg.nFinThk = 0.006 : cg.iCircuitQty = fed
        Return cg
    End Function

    <Fact>
    Public Sub Evaporator_coil_cools_and_dries_and_condenser_coil_heats()
        Dim cg As mdlCoil.CoilGeometry = Geometry("E", 16, 20, 30, 4, 8)
        Dim cp As New mdlCoil.CoilProperty
        cp.nscfm = 1600 : cp.nEatDb = 79 : cp.nEatWb = 65.7 : cp.sRefrigerant = "R-410A"
        cp.nEvapTemp = 45 : cp.nCondensingTemp = 120 : cp.iEvapSuperHeat = 10 : cp.nCondsubcool = 10
        mdlCoil.CC_DoCoilCalculations(cg, cp)
        Assert.InRange(cp.nLatDB, 45.0F, 70.0F)
        Assert.True(cp.nLatGrain < mdlCoil.LCWBtoGR(79, 65.7, 0))
        Assert.True(cp.nQt > cp.nQs AndAlso cp.nQs > 0)

        Dim cn As mdlCoil.CoilGeometry = Geometry("CN", 20, 25, 36, 3, 10)
        Dim cnp As New mdlCoil.CoilProperty
        cnp.nscfm = 1500 : cnp.nEatDb = 90 : cnp.nEatWb = 80.7 : cnp.sRefrigerant = "R-410A"
        cnp.nEvapTemp = 45 : cnp.nCondensingTemp = 130 : cnp.nDischargeTemp = 180
        cnp.iEvapSuperHeat = 10 : cnp.nCondsubcool = 10
        mdlCoil.CC_DoCoilCalculations(cn, cnp)
        Assert.InRange(cnp.nLatDB, 95.0F, 130.0F)
        Assert.True(cnp.nQt > 0)
    End Sub

End Class
