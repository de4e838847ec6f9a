Imports VelnoNor

' The module calculations that need neither database nor psychrometric library.
Public Class FanCurveTests

    <Fact>
    Public Sub ScfmTsp_curves_give_BHP_and_RPM_and_an_unlisted_model_gives_0()
        ' Model G10 FC at 1600 SCFM and 1.5 TSP gives 0.79 BHP and 1186 RPM; a model without a
        ' curve gives 0 for both.
        Assert.Equal(0.79F, mdlUnit.FanScfmTsp_BHP("G10 FC", 1600, 1.5, 0))
        Assert.Equal(1186.0F, mdlUnit.FanScfmTsp_RPM("G10 FC", 1600, 1.5, 0))
        Assert.Equal(0.0F, mdlUnit.FanScfmTsp_BHP("NO FAN", 1600, 1.5, 0))
        Assert.Equal(0.0F, mdlUnit.FanScfmTsp_RPM("NO FAN", 1600, 1.5, 0))
    End Sub

    <Fact>
    Public Sub TspBhp_Scfm_uses_the_models_equation_form()
        ' "313": ln(BHP) in the ten-term cubic; "1127": the rational form; "310": the plain cubic.
        Assert.Equal(1587.0F, mdlUnit.FanTspBhp_Scfm("G10 FC", 1.5, 0.79, 0))
        Assert.Equal(4874.0F, mdlUnit.FanTspBhp_Scfm("ATLI 15-11", 2, 3, 0))
        Assert.Equal(4320.0F, mdlUnit.FanTspBhp_Scfm("EPF 165", 2, 3, 0))
        Assert.Equal(0.0F, mdlUnit.FanTspBhp_Scfm("NO FAN", 2, 3, 0))
    End Sub

    <Fact>
    Public Sub BHP_BeltLoss_adds_the_loss_percentage()
        ' A belt loss of 9.027% at 1 BHP but only 4.976% at 10 BHP shows that the percentage falls
        ' as the power rises.
        Assert.Equal(1.09027F, mdlUnit.BHP_BeltLoss(1), 4)
        Assert.Equal(10.4976F, mdlUnit.BHP_BeltLoss(10), 3)
    End Sub

End Class

Public Class EnthalpyWheelTests

    <Fact>
    Public Sub PressureDrop_has_curves_for_depths_4_and_6_only()
        Dim pd As Single = -1
        ' The pressure drop comes back through the ByRef argument pd.
        mdlUnit.EnthalpyWheelPressureDrop(4, 10, 5000, pd)
        Assert.Equal(0.8802F, pd, 3)
        mdlUnit.EnthalpyWheelPressureDrop(6, 10, 5000, pd)
        Assert.Equal(0.7097F, pd, 3)
        ' pd is set to -1 again because depth 5 has no curve and leaves the argument untouched, so
        ' the caller must give it a starting value.
        pd = -1
        mdlUnit.EnthalpyWheelPressureDrop(5, 10, 5000, pd)
        Assert.Equal(-1.0F, pd)
    End Sub

    <Fact>
    Public Sub Effectiveness_has_curves_for_depths_4_and_6_and_0_otherwise()
        ' At 10 and 5000, depth 6 gives the higher value of both Es and El, and depth 5 gives 0
        ' for both.
        Assert.Equal(0.7277F, mdlUnit.EnthalpyWheelEs(4, 10, 5000, 1), 3)
        Assert.Equal(0.7447F, mdlUnit.EnthalpyWheelEs(6, 10, 5000, 1), 3)
        Assert.Equal(0.0F, mdlUnit.EnthalpyWheelEs(5, 10, 5000, 1))
        Assert.Equal(0.6846F, mdlUnit.EnthalpyWheelEl(4, 10, 5000, 1), 3)
        Assert.Equal(0.7051F, mdlUnit.EnthalpyWheelEl(6, 10, 5000, 1), 3)
        Assert.Equal(0.0F, mdlUnit.EnthalpyWheelEl(5, 10, 5000, 1))
    End Sub

End Class

Public Class ConversionTests

    <Fact>
    Public Sub IP_to_SI_and_back()
        ' (90 - 32) × 5 / 9 = 32.22, rounded to one decimal; a difference converts without the
        ' offset, so 10 gives 5.6.
        Assert.Equal(32.2F, mdlUOMConvertion.convertTemperature(90, "DB", "IP", "SIA"))
        Assert.Equal(90.0F, mdlUOMConvertion.convertTemperature(32.2, "DB", "SIA", "IP"))
        Assert.Equal(5.6F, mdlUOMConvertion.convertTempDifference(10, "IP", "SIA"))
        Assert.Equal(373.0F, mdlUOMConvertion.convertPressure(1.5, "IP", "SIA"))
        Assert.Equal(1.5F, mdlUOMConvertion.convertPressure(373, "SIA", "IP"))
        ' 70 gr/lb ÷ 7 = 10 g/kg, since a pound holds 7000 grains.
        Assert.Equal(10.0F, mdlUOMConvertion.convertHumidityRatio(70, "IP", "SIA"))
        Assert.Equal(70.0F, mdlUOMConvertion.convertHumidityRatio(10, "SIA", "IP"))
        Assert.Equal(29.3F, mdlUOMConvertion.convertCapacity(100, "IP", "SIA"))
        Assert.Equal(305.0F, mdlUOMConvertion.convertAltitude(1000, "IP", "SIA"))
        ' 10 hp is about 7.46 kW and shows as 7.5; 1000 ft as 305 m and 100 MBH as 29.3 kW are
        ' rounded the same way.
        Assert.Equal(7.5F, mdlUOMConvertion.convertHP_KW(10, "IP", "SIA"))
        Assert.Equal("WB (°C)", mdlUOMConvertion.convertTempUOM("WB (°F)", "IP", "SIA"))
        Assert.Equal("gr/lb", mdlUOMConvertion.convertTempUOM("g/kg", "SIA", "IP"))
    End Sub

    <Fact>
    Public Sub Pairs_without_IP_pass_the_value_through_rounded()
        ' Without IP on either side the value only rounds, with a different precision for each
        ' quantity: 90.04 gives 90.0, 1000.4 gives 1000, 12.345 gives 12.35 and 12.34 gives 12.3.
        Assert.Equal(90.0F, mdlUOMConvertion.convertTemperature(90.04, "DB", "SIA", "SIE"))
        Assert.Equal(1000.0F, mdlUOMConvertion.convertAltitude(1000.4, "SIA", "SIE"))
        Assert.Equal(12.35F, mdlUOMConvertion.convertPressure(12.345, "IP", "IP"), 2)
        Assert.Equal(12.3F, mdlUOMConvertion.convertCapacity(12.34, "SIA", "SIE"))
    End Sub

    <Fact>
    Public Sub ConvertVFR_between_its_three_systems()
        ' 1000 IP gives 472 and 1699, which fits L/s and m³/h, and SIA to SIE is the factor 3.6
        ' (1000 ↔ 3600); a system it doesn't know gives 0.
        Assert.Equal(472.0F, mdlUOMConvertion.ConvertVFR(1000, "IP", "SIA"))
        Assert.Equal(1699.0F, mdlUOMConvertion.ConvertVFR(1000, "IP", "SIE"))
        Assert.Equal(1000.0F, mdlUOMConvertion.ConvertVFR(472, "SIA", "IP"), 0)
        Assert.Equal(1000.0F, mdlUOMConvertion.ConvertVFR(1699, "SIE", "IP"), 0)
        Assert.Equal(1000.0F, mdlUOMConvertion.ConvertVFR(3600, "SIE", "SIA"))
        Assert.Equal(3600.0F, mdlUOMConvertion.ConvertVFR(1000, "SIA", "SIE"))
        Assert.Equal(0.0F, mdlUOMConvertion.ConvertVFR(1000, "IP", "XX"))
    End Sub

End Class
