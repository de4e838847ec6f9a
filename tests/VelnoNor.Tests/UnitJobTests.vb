Imports System.Reflection
Imports VelnoNor

Public Class OptionTests

    <Fact>
    Public Sub Focus_lists_the_choices_of_the_earlier_items_option_and_a_new_size_reloads_the_defaults()
        Using f As frmHDDetail = UnitWindow.Open()
            ' Raising OnGotFocus fills opt3's DataSource with a DataTable whose Option column
            ' lists the sizes.
            Raise(f.opt3, "OnGotFocus", EventArgs.Empty)
            Dim sizes = CType(f.opt3.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Option").ToString)
            ' 10 belongs to series 30, and 08 is not current.
            Assert.Equal({"04", "06"}, sizes)
            ' Size 06 reloads the defaults, taking SCFM_A from 400 to 600 and SCFM_E from 1500 to
            ' 2200.
            Choose(f.opt3, "06")
            Assert.Equal("600", f.SCFM_A.Text)
            Assert.Equal("2200", f.SCFM_E.Text)
        End Using
    End Sub

    <Fact>
    Public Sub A_new_refrigerant_or_voltage_clears_the_runs_and_other_choices_keep_them()
        Using f As frmHDDetail = UnitWindow.Open()
            ' Run returns the number of rows in the runs table after the attempt.
            Assert.Equal(1, Run(f))
            Dim sst410A As Single = CSng(Runs(f).Rows(0)("SST1"))
            Choose(f.opt4, "S")
            ' C is already the voltage, so choosing it again is no change and the run stays.
            Choose(f.opt6, "C")
            Assert.Equal(1, Runs(f).Rows.Count)
            ' Refrigerant B replaces A, which clears the runs and blanks the outputs such as DB_D.
            Choose(f.opt5, "B")
            Assert.Equal(0, Runs(f).Rows.Count)
            Assert.Equal("", f.DB_D.Text)
            Assert.Equal(1, Run(f))
            ' R-22 runs with its own compressor and properties.
            Dim sst22 As Single = CSng(Runs(f).Rows(0)("SST1"))
            Assert.InRange(sst22, 30.0F, 60.0F)
            Assert.NotEqual(sst410A, sst22)
            ' A new voltage, D, clears the runs just as the new refrigerant did.
            Choose(f.opt6, "D")
            Assert.Equal(0, Runs(f).Rows.Count)
        End Using
    End Sub

End Class

Public Class InputTests

    <Fact>
    Public Sub A_new_humidity_unit_converts_the_value_in_its_box()
        Using f As frmHDDetail = UnitWindow.Open()
            f.UoWinput_A.Text = "% RH"
            ' 144 gr/lb at 90 °F is 67% RH; converting back gives 143, not 144, because the
            ' percentage was rounded.
            Assert.Equal("67", f.TempInput_A.Text)
            f.UoWinput_A.Text = "gr/lb"
            Assert.Equal("143", f.TempInput_A.Text)
            f.UoWinput_A.Text = "WB (°F)"
            ' This wet bulb is worked from 143 gr rather than 144, so it shows 80.6, not 80.7.
            Assert.Equal("80.6", f.TempInput_A.Text)
            f.UoWinput_R.Text = "DP (°F)"
            Assert.Equal("48.3", f.tempInput_R.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Same_as_OA_locks_the_reactivation_air_to_the_outside_air_until_unchecked()
        Using f As frmHDDetail = UnitWindow.Open()
            Assert.True(f.chkReact.Checked)
            f.DB_A.Text = "95"
            ' While the box is checked, DB_E follows DB_A, and grain_E takes the outside air's
            ' humidity in gr/lb at the outside dry bulb.
            Assert.Equal("95", f.DB_E.Text)
            f.UoWinput_A.Text = "% RH"
            f.TempInput_A.Text = "50"
            Assert.Equal(CStr(mdlUOMConvertion.ConvertTemp("% RH", 95, 50, "gr/lb", 0)), f.grain_E.Text)
            ' A click on the box, as a user unchecks and checks it.
            Raise(f.chkReact, "OnClick", EventArgs.Empty)
            Assert.False(f.chkReact.Checked)
            Assert.False(f.DB_E.ReadOnly OrElse f.grain_E.ReadOnly)
            f.DB_A.Text = "80"
            ' Unchecked, DB_E keeps 95 after DB_A changes.
            Assert.Equal("95", f.DB_E.Text)
            Raise(f.chkReact, "OnClick", EventArgs.Empty)
            ' Checking the box again copies the current outside air at once, 80 °F, and makes both
            ' boxes read-only.
            Assert.Equal("80", f.DB_E.Text)
            Assert.Equal(CStr(mdlUOMConvertion.ConvertTemp("% RH", 80, 50, "gr/lb", 0)), f.grain_E.Text)
            Assert.True(f.DB_E.ReadOnly AndAlso f.grain_E.ReadOnly)
            ' A run made unlocked, shown again while locked: the outside air's humidity converts at
            ' its own dry bulb.
            Raise(f.chkReact, "OnClick", EventArgs.Empty)
            Type(f.DB_E, "70")
            Run(f)
            Raise(f.chkReact, "OnClick", EventArgs.Empty)
            f.grdResult.CurrentRowIndex = 0
            Raise(f.grdResult, "OnClick", EventArgs.Empty)
            Assert.Equal("70", f.DB_E.Text)
            Type(f.TempInput_A, "60")
            ' DB_E shows the run's 70, but the new 60% RH converts at DB_A's 80, not at 70.
            Assert.Equal(CStr(mdlUOMConvertion.ConvertTemp("% RH", 80, 60, "gr/lb", 0)), f.grain_E.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GetOARAAir_flags_negative_humidity_and_air_off_the_chart()
        Using f As frmHDDetail = UnitWindow.Open()
            Dim inputerror As Boolean = False
            f.GetOARAAir(inputerror)
            Assert.False(inputerror)
            f.UoWinput_R.Text = "WB (°F)"
            ' A return wet bulb of 30 is off the chart, so the call sets the error flag.
            f.tempInput_R.Text = "30"
            f.GetOARAAir(inputerror)
            Assert.True(inputerror)
            ' The flag is cleared by hand here so that the next assertion depends only on the next
            ' call.
            inputerror = False
            f.UoWinput_R.Text = "gr/lb"
            f.tempInput_R.Text = "50"
            ' 400 gr/lb of outside air is above saturation, which is also an error.
            f.TempInput_A.Text = "400"
            f.GetOARAAir(inputerror)
            Assert.True(inputerror)
        End Using
    End Sub

End Class

Public Class RunTests

    <Fact>
    Public Sub Run_shows_the_outputs_and_adds_a_row_the_first_being_the_design_condition()
        Using f As frmHDDetail = UnitWindow.Open()
            Assert.Equal(1, Run(f))
            Dim row As DataRow = Runs(f).Rows(0)
            Assert.True(CBool(row("DesignCondition")))
            ' The mixed air is 400 + 1200 = 1600 SCFM at 79 °F and 74 gr.
            Assert.Equal("1600", f.SCFM_M.Text)
            Assert.Equal("79", f.DB_M.Text)
            Assert.Equal("74", f.grain_M.Text)
            ' Coil: colder and drier; wheel: drier and warmer supply; condenser: hotter.
            Assert.InRange(CSng(f.DB_B.Text), 50.0F, 65.0F)
            Assert.True(CSng(f.grain_B.Text) < 74)
            Assert.True(CSng(f.Grain_D.Text) < CSng(f.grain_B.Text))
            Assert.True(CSng(f.DB_D.Text) > CSng(f.DB_B.Text))
            Assert.True(CSng(f.DB_F.Text) > 90)
            Assert.StartsWith("SST", f.txtSST1.Text)
            Assert.EndsWith("MBH", f.QT_DX.Text)
            Assert.InRange(CSng(row("UnitEER")), 1.0F, 20.0F)
            Assert.True(CSng(row("MoistureRemove_Total")) > 0)
            ' The second run gets row 2 and is not flagged, so only the first run is the design
            ' condition.
            Assert.Equal(2, Run(f))
            Assert.False(CBool(Runs(f).Rows(1)("DesignCondition")))
        End Using
    End Sub

    <Fact>
    Public Sub Airflows_outside_the_range_are_errors_that_block_Run_until_an_input_is_edited()
        Using f As frmHDDetail = UnitWindow.Open()
            f.SCFM_A.Text = "2000"
            ' 2000 + 1200 = 3200 SCFM of supply is above the 2400 limit.
            Assert.Equal(0, Run(f))
            Assert.StartsWith("Error Inputs:", f.Errorbox.Text)
            Assert.Contains("Supply Air Flow Rate Exceed Design Range 1000 - 2400", f.Errorbox.Text)
            f.SCFM_A.Text = "400"
            ' Setting Text back to 400 does not lift the block; the edit through Type below clears
            ' Errorbox.
            Assert.Equal(0, Run(f))
            Type(f.SCFM_E, "100")
            Assert.Equal("", f.Errorbox.Text)
            Assert.Equal(0, Run(f))
            ' Supply is back to 1600, but 100 SCFM of return air is below 900, so only the return
            ' error is listed.
            Assert.Contains("Return Air Flow Rate Exceed Design Range 900 - 2200", f.Errorbox.Text)
            Assert.DoesNotContain("Supply", f.Errorbox.Text)
            Type(f.SCFM_E, "1500")
            ' With 1500 SCFM of return air both flows are in range, and the run adds its row.
            Assert.Equal(1, Run(f))
        End Using
    End Sub

    <Fact>
    Public Sub Humidity_off_the_chart_is_an_error_and_adds_no_row()
        Using f As frmHDDetail = UnitWindow.Open()
            Type(f.TempInput_A, "400")
            ' 400 gr/lb is off the chart, so Run adds no row and sets the error text.
            Assert.Equal(0, Run(f))
            Assert.StartsWith("Error Inputs:", f.Errorbox.Text)
            ' An empty dry bulb reads as 0, so 144 gr are off the chart.
            Type(f.TempInput_A, "144")
            Type(f.DB_A, "")
            Assert.Equal(0, Run(f))
            Assert.StartsWith("Error Inputs:", f.Errorbox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Editing_an_input_clears_the_outputs()
        Using f As frmHDDetail = UnitWindow.Open()
            Run(f)
            Assert.NotEqual("", f.DB_D.Text)
            Type(f.DB_R, "76")
            ' An edit to any input blanks the outputs, such as DB_D and txtSST1.
            Assert.Equal("", f.DB_D.Text)
            Assert.Equal("", f.txtSST1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub The_exhaust_fan_works_against_the_reactivation_sides_drops_only()
        Using f As frmHDDetail = UnitWindow.Open()
            Run(f)
            ' The fields are read into Object variables, so the members used below are bound late.
            Dim u As Object = Field(f, "Unitchk"), flow As Object = Field(f, "Flow"), cond As Object = Field(f, "COND_cp")
            ' The expected pressure is the air drop of the second element of COND_cp, plus the
            ' wheel's reactivation drop, plus the RA filter, damper and louver drop at the airflow
            ' of element 9 of Flow.
            Dim apd As Single = cond(1).nAirPd + u.Wheel_ReactPD + f.FilterDamperLouverPD("RA", flow(9).SCFM)
            ' Both sides are compared at two decimals, since the TSP is held rounded.
            Assert.Equal(Math.Round(apd, 2), CDbl(u.RAFan_TSP), 2)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshDesignCondition_flags_the_first_row_when_none_is_flagged()
        Using f As frmHDDetail = UnitWindow.Open()
            Run(f)
            Run(f)
            Runs(f).Rows(0)("DesignCondition") = False
            ' When no row is flagged, the first row is flagged again and the second row stays
            ' unflagged.
            f.RefreshDesignCondition()
            Assert.True(CBool(Runs(f).Rows(0)("DesignCondition")))
            Assert.False(CBool(Runs(f).Rows(1)("DesignCondition")))
        End Using
    End Sub

End Class

Public Class GridTests

    <Fact>
    Public Sub A_row_click_shows_that_runs_inputs_and_outputs()
        Using f As frmHDDetail = UnitWindow.Open()
            ' Unchecking the box makes grain_E editable, so each run can have its own value.
            Raise(f.chkReact, "OnClick", EventArgs.Empty)
            Type(f.grain_E, "120")
            Run(f)
            Dim supplyDB As String = f.DB_D.Text
            Type(f.SCFM_A, "500")
            Type(f.grain_E, "100")
            Run(f)
            f.grdResult.CurrentRowIndex = 0
            Raise(f.grdResult, "OnClick", EventArgs.Empty)
            ' The click on row 0 restores run 1's inputs, SCFM_A 400 and grain_E 120, and also its
            ' output DB_D.
            Assert.Equal("400", f.SCFM_A.Text)
            Assert.Equal("120", f.grain_E.Text)
            Assert.Equal("50", f.tempInput_R.Text)
            Assert.Equal(supplyDB, f.DB_D.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_Run_removes_the_current_row_and_does_nothing_without_rows()
        Using f As frmHDDetail = UnitWindow.Open()
            ' With no rows, Delete does nothing and raises no error.
            f.btnDelete.PerformClick()
            Run(f)
            Type(f.SCFM_A, "500")
            Run(f)
            f.grdResult.CurrentRowIndex = 0
            f.btnDelete.PerformClick()
            Assert.Equal(1, Runs(f).Rows.Count)
            ' Deleting row 0 leaves only the second run, the one with SCFM_A 500.
            Assert.Equal(500.0, CDbl(Runs(f).Rows(0)("SCFM_A")))
        End Using
    End Sub

End Class
