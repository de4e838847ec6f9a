Imports VelnoNor

Public Class OpenUnitWindowTests

    <Fact>
    Public Sub Opens_with_options_bound_defaults_loaded_and_no_runs()
        ' UnitWindow.Open gives a ready frmHDDetail, and the Using block disposes it after the
        ' checks.
        Using f As frmHDDetail = UnitWindow.Open()
            Assert.Equal("20", f.opt2.Text)
            Assert.Equal("04", f.opt3.Text)
            Assert.Equal("A", f.opt5.Text)
            Assert.Equal("C", f.opt6.Text)
            ' Model 2004: OASCFM 1600 is split a quarter and three quarters; RASCFM 1500.
            Assert.Equal("400", f.SCFM_A.Text)
            Assert.Equal("1200", f.SCFM_R.Text)
            ' SCFM_E holds the model's RASCFM of 1500 unsplit, unlike the outside air above.
            Assert.Equal("1500", f.SCFM_E.Text)
            Assert.Equal("8", f.leakrate.Text)
            Assert.Equal("gr/lb", f.UoWinput_A.Text)
            Assert.Equal("144", f.TempInput_A.Text)
            Assert.Equal("DB (°F)", f.lblDB_A.Text)
            ' A fresh window has no runs and no error text.
            Assert.Equal(0, Runs(f).Rows.Count)
            Assert.Equal("", f.Errorbox.Text)
        End Using
    End Sub

End Class

Public Class HeatSizeCodeTests

    <Fact>
    Public Sub Lists_the_unit_types_codes_each_followed_by_a_semicolon()
        ' The window is opened and disposed before any query here; the asserted values come from
        ' the mdlUnit calls alone.
        UnitWindow.Open().Dispose()
        ' Each code is followed by ";", so two codes give "10;15;" and none gives "" rather than
        ' ";".
        Assert.Equal("10;15;", mdlUnit.GetHeatSizeCode("ERV", "2004", "E", "", ""))
        ' S, L and P look up as G; other heat types as 0.
        Assert.Equal("100;", mdlUnit.GetHeatSizeCode("ERV", "2004", "S", "", ""))
        ' X is not S, L or P, so it looks up as heat type 0.
        Assert.Equal("0;", mdlUnit.GetHeatSizeCode("ERV", "2006", "X", "", ""))
        Assert.Equal("200;250;", mdlUnit.GetHeatSizeCode("EPX", "2006", "L", "", ""))
        Assert.Equal("40;", mdlUnit.GetHeatSizeCode("AWS", "3010", "E", "", ""))
        ' A series with no rows for the unit type gives the empty string, as does an unknown unit
        ' type below.
        Assert.Equal("", mdlUnit.GetHeatSizeCode("ERV", "3010", "E", "", ""))
        Assert.Equal("", mdlUnit.GetHeatSizeCode("XYZ", "2004", "E", "", ""))
    End Sub

    <Fact>
    Public Sub HCU_filters_on_Item7_and_Item9()
        UnitWindow.Open().Dispose()
        ' With both filters empty, both HCU codes come back; "B" with "N" keeps only 20, and "P"
        ' alone keeps only 30.
        Assert.Equal("20;30;", mdlUnit.GetHeatSizeCode("HCU", "2004", "E", "", ""))
        Assert.Equal("20;", mdlUnit.GetHeatSizeCode("HCU", "2004", "E", "B", "N"))
        Assert.Equal("30;", mdlUnit.GetHeatSizeCode("HCU", "2004", "E", "", "P"))
        ' Heat type G with filter B matches no row, so the result is "".
        Assert.Equal("", mdlUnit.GetHeatSizeCode("HCU", "2004", "G", "B", ""))
    End Sub

End Class
