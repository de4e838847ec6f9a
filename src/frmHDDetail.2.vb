' Sets up the unit-dependent parts of this form and the data behind its result grid.
' BindUnitRunTable fills the "UnitRun" table of EditDS through the shared OleDb connection.
' SetResultGridStyle maps its grid style to that same table name. GetMaxRequiredBHP reads that
' table, so it needs BindUnitRunTable to have run first, or Tables("UnitRun") is Nothing and the
' loop fails. The other routines only set control text, list items and visibility, choosing labels
' and defaults from UnitofMeasure ("IP", "SIA" or anything else).
Imports System.Data.OleDb
Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a read-only, unsortable table style for grdResult and adds it to the grid's
    ''' TableStyles. Fifteen columns are added, covering the R, A, D and E groups. Each is 6% of the
    ''' grid's current width, so together they fill 90%. Example: a 1000-pixel grid gives 60-pixel
    ''' columns. Widths are computed once here, so later resizing of the grid does not change them.
    ''' </summary>
    Public Sub SetResultGridStyle()
        Dim ts1 As New DataGridTableStyle

        ' The style is applied only while the grid shows a table whose name matches this
        ' MappingName exactly.
        ts1.MappingName = "UnitRun"

        ts1.AllowSorting = False
        ts1.ReadOnly = True

        Dim ch1 As New DataGridBoolColumn
        ch1.MappingName = "DesignCondition"
        ch1.HeaderText = "Design"
        ' Width is an Integer, so the Double product is rounded. Example: 1234 * 0.06 = 74.04
        ' becomes 74.
        ch1.Width = grdResult.Width * 0.06

        Dim txtNotes As New DataGridTextBoxColumn
        txtNotes.MappingName = "Notes"
        txtNotes.HeaderText = "Notes"
        txtNotes.NullText = ""
        txtNotes.Width = grdResult.Width * 0.25

        Dim txtSCFM_R As New DataGridTextBoxColumn
        txtSCFM_R.MappingName = "SCFM_R"
        txtSCFM_R.Width = grdResult.Width * 0.06

        Dim txtDB_R As New DataGridTextBoxColumn
        txtDB_R.MappingName = "DB_R"
        txtDB_R.HeaderText = "DB_R"
        txtDB_R.Width = grdResult.Width * 0.06

        Dim txtWB_R As New DataGridTextBoxColumn
        txtWB_R.MappingName = "WB_R"
        txtWB_R.HeaderText = "WB_R"
        txtWB_R.Width = grdResult.Width * 0.06

        Dim txtGrain_R As New DataGridTextBoxColumn
        txtGrain_R.MappingName = "Grain_R"
        txtGrain_R.Width = grdResult.Width * 0.06

        Dim txtDB_R_w As New DataGridTextBoxColumn
        txtDB_R_w.MappingName = "DB_R_W"
        txtDB_R_w.HeaderText = "DB_R_W"
        txtDB_R_w.Width = grdResult.Width * 0.06

        Dim txtSCFM_A As New DataGridTextBoxColumn
        txtSCFM_A.MappingName = "SCFM_A"
        txtSCFM_A.Width = grdResult.Width * 0.06

        Dim txtDB_A As New DataGridTextBoxColumn
        txtDB_A.MappingName = "DB_A"
        txtDB_A.HeaderText = "DB_A"
        txtDB_A.Width = grdResult.Width * 0.06

        Dim txtWB_A As New DataGridTextBoxColumn
        txtWB_A.MappingName = "WB_A"
        txtWB_A.HeaderText = "WB_A"
        txtWB_A.Width = grdResult.Width * 0.06

        Dim txtGrain_A As New DataGridTextBoxColumn
        txtGrain_A.MappingName = "Grain_A"
        txtGrain_A.Width = grdResult.Width * 0.06

        Dim txtDB_A_W As New DataGridTextBoxColumn
        txtDB_A_W.MappingName = "DB_A_W"
        txtDB_A_W.HeaderText = "DB_A_W"
        txtDB_A_W.Width = grdResult.Width * 0.06

        Dim txtSCFM_D As New DataGridTextBoxColumn
        txtSCFM_D.MappingName = "SCFM_D"
        txtSCFM_D.Width = grdResult.Width * 0.06

        Dim txtDB_D As New DataGridTextBoxColumn
        txtDB_D.MappingName = "DB_D"
        txtDB_D.HeaderText = "DB_D"
        txtDB_D.Width = grdResult.Width * 0.06

        Dim txtWB_D As New DataGridTextBoxColumn
        txtWB_D.MappingName = "WB_D"
        txtWB_D.HeaderText = "WB_D"
        txtWB_D.Width = grdResult.Width * 0.06

        Dim txtGrain_D As New DataGridTextBoxColumn
        txtGrain_D.MappingName = "Grain_D"
        txtGrain_D.Width = grdResult.Width * 0.06

        Dim txtDB_D_W As New DataGridTextBoxColumn
        txtDB_D_W.MappingName = "DB_D_W"
        txtDB_D_W.HeaderText = "DB_D_W"
        txtDB_D_W.NullText = ""
        txtDB_D_W.Width = grdResult.Width * 0.06

        Dim txtSCFM_E As New DataGridTextBoxColumn
        txtSCFM_E.MappingName = "SCFM_E"
        txtSCFM_E.Width = grdResult.Width * 0.06

        Dim txtDB_E As New DataGridTextBoxColumn
        txtDB_E.MappingName = "DB_E"
        txtDB_E.HeaderText = "DB_E"
        txtDB_E.Width = grdResult.Width * 0.06

        Dim txtWB_E As New DataGridTextBoxColumn
        txtWB_E.MappingName = "WB_E"
        txtWB_E.HeaderText = "WB_E"
        txtWB_E.Width = grdResult.Width * 0.06

        Dim txtGrain_E As New DataGridTextBoxColumn
        txtGrain_E.MappingName = "Grain_E"
        txtGrain_E.Width = grdResult.Width * 0.06


        ' Headers are chosen from UnitofMeasure. "IP" gives gr/lb and SCFM. Any other value gives
        ' g/kg, with "SIA" giving L/s and everything else giving CMH.
        If UnitofMeasure = "IP" Then
            txtGrain_A.HeaderText = "gr/lb_A"
            txtGrain_R.HeaderText = "gr/lb_R"
            txtGrain_D.HeaderText = "gr/lb_D"
            txtGrain_E.HeaderText = "gr/lb_E"

            txtSCFM_A.HeaderText = "SCFM_A"
            txtSCFM_R.HeaderText = "SCFM_R"
            txtSCFM_D.HeaderText = "SCFM_D"
            txtSCFM_E.HeaderText = "SCFM_E"

        Else
            txtGrain_A.HeaderText = "g/kg_A"
            txtGrain_R.HeaderText = "g/kg_R"
            txtGrain_D.HeaderText = "g/kg_D"
            txtGrain_E.HeaderText = "g/kg_E"
            If UnitofMeasure = "SIA" Then
                txtSCFM_A.HeaderText = "L/s_A"
                txtSCFM_R.HeaderText = "L/s_R"
                txtSCFM_D.HeaderText = "L/s_D"
                txtSCFM_E.HeaderText = "L/s_E"
            Else
                txtSCFM_A.HeaderText = "CMH_A"
                txtSCFM_R.HeaderText = "CMH_R"
                txtSCFM_D.HeaderText = "CMH_D"
                txtSCFM_E.HeaderText = "CMH_E"
            End If

        End If


        ' Columns appear in the order they are added here, grouped R, A, D, E. The D group has no
        ' SCFM column in this list.
        ts1.GridColumnStyles.Add(txtSCFM_R)

        ts1.GridColumnStyles.Add(txtDB_R)
        ts1.GridColumnStyles.Add(txtWB_R)
        ts1.GridColumnStyles.Add(txtGrain_R)
        ts1.GridColumnStyles.Add(txtSCFM_A)
        ts1.GridColumnStyles.Add(txtDB_A)
        ts1.GridColumnStyles.Add(txtWB_A)
        ts1.GridColumnStyles.Add(txtGrain_A)
        ts1.GridColumnStyles.Add(txtDB_D)
        ts1.GridColumnStyles.Add(txtWB_D)
        ts1.GridColumnStyles.Add(txtGrain_D)

        ts1.GridColumnStyles.Add(txtSCFM_E)
        ts1.GridColumnStyles.Add(txtDB_E)
        ts1.GridColumnStyles.Add(txtWB_E)
        ts1.GridColumnStyles.Add(txtGrain_E)

        grdResult.TableStyles.Add(ts1)

    End Sub

    ''' <summary>
    ''' Appends four moisture-input choices to each of UoWinput_A and UoWinput_R and sets the unit
    ''' captions on the labels. Items are added without clearing, so each call appends another four
    ''' entries to both lists.
    ''' </summary>
    Public Sub SetUoMRelatedLables()
        If UnitofMeasure = "IP" Then

            Me.UoWinput_A.Items.Add("gr/lb")
            Me.UoWinput_A.Items.Add("% RH")
            Me.UoWinput_A.Items.Add("WB (°F)")
            Me.UoWinput_A.Items.Add("DP (°F)")
            Me.UoWinput_R.Items.Add("gr/lb")
            Me.UoWinput_R.Items.Add("% RH")
            Me.UoWinput_R.Items.Add("WB (°F)")
            Me.UoWinput_R.Items.Add("DP (°F)")

            Me.grpsp_CTop.Text = "in. WC"
            Me.grpsp_C.Text = "in. WC"
            Me.lblDB_A.Text = "DB (°F)"
            Me.lblDB_R.Text = "DB (°F)"
            Me.lblDB_M.Text = "DB (°F)"
            Me.lblDB_B.Text = "DB (°F)"
            Me.lblDB_D.Text = "DB (°F)"
            Me.lblDB_E.Text = "DB (°F)"
            Me.lblDB_F.Text = "DB (°F)"

            Me.lblWB_M.Text = "WB (°F)"
            Me.lblWB_B.Text = "WB (°F)"
            Me.lblWB_D.Text = "WB (°F)"
            Me.lblWB_F.Text = "WB (°F)"


            Me.lblgrain_M.Text = "gr/lb"
            Me.lblGrain_B.Text = "gr/lb"
            Me.lblgrain_D.Text = "gr/lb"
            Me.lblGrain_E.Text = "gr/lb"
            Me.lblGrain_F.Text = "gr/lb"

            Me.lblSCFM_E.Text = "SCFM"
            Me.lblSCFM_A.Text = "SCFM"
            Me.lblSCFM_R.Text = "SCFM"
            Me.lblSCFM_M.Text = "SCFM"
            Me.lblAPD_B.Text = "in. WC"
            Me.lblAPD_F.Text = "in. WC"
        Else

            Me.UoWinput_A.Items.Add("g/kg")
            Me.UoWinput_A.Items.Add("% RH")
            Me.UoWinput_A.Items.Add("WB (°C)")
            Me.UoWinput_A.Items.Add("DP (°C)")
            Me.UoWinput_R.Items.Add("g/kg")
            Me.UoWinput_R.Items.Add("% RH")
            Me.UoWinput_R.Items.Add("WB (°C)")
            Me.UoWinput_R.Items.Add("DP (°C)")

            Me.grpsp_CTop.Text = "Pa"
            Me.grpsp_C.Text = "Pa"
            Me.lblDB_A.Text = "DB (°C)"
            Me.lblDB_R.Text = "DB (°C)"
            Me.lblDB_M.Text = "DB (°C)"
            Me.lblDB_B.Text = "DB (°C)"
            Me.lblDB_D.Text = "DB (°C)"
            Me.lblDB_E.Text = "DB (°C)"
            Me.lblDB_F.Text = "DB (°C)"

            Me.lblWB_M.Text = "WB (°C)"
            Me.lblWB_B.Text = "WB (°C)"
            Me.lblWB_D.Text = "WB (°C)"
            Me.lblWB_F.Text = "WB (°C)"


            Me.lblgrain_M.Text = "g/kg"
            Me.lblGrain_B.Text = "g/kg"
            Me.lblgrain_D.Text = "g/kg"
            Me.lblGrain_E.Text = "g/kg"
            Me.lblGrain_F.Text = "g/kg"

            ' Only the airflow captions differ between the two non-IP systems. Pressure,
            ' temperature and moisture captions are shared by both.
            If UnitofMeasure = "SIA" Then
                Me.lblSCFM_E.Text = "L/s"
                Me.lblSCFM_A.Text = "L/s"
                Me.lblSCFM_R.Text = "L/s"
                Me.lblSCFM_M.Text = "L/s"
            Else
                Me.lblSCFM_E.Text = "CMH"
                Me.lblSCFM_A.Text = "CMH"
                Me.lblSCFM_R.Text = "CMH"
                Me.lblSCFM_M.Text = "CMH"
            End If
            Me.lblAPD_B.Text = "Pa"
            Me.lblAPD_F.Text = "Pa"
        End If

    End Sub

    ''' <summary>
    ''' Loads the UnitRun rows for one unit into EditDS.Tables("UnitRun"), replacing whatever rows
    ''' the table held before.
    ''' </summary>
    Public Sub BindUnitRunTable(ByVal UnitID As Long)
        Dim mycommand As New OleDbCommand
        Dim myadapter As New OleDbDataAdapter
        ' Fill adds rows into an existing table, so clearing first keeps rows from an earlier unit
        ' out of the result.
        If EditDS.Tables.Contains("UnitRun") Then
            EditDS.Tables("UnitRun").Clear()
        End If

        ' An ID of 0 becomes -1. The query then reads "UnitID = -1 or UnitID = -1" and returns
        ' only the rows stored under -1. Any other ID returns its own rows plus those -1 rows.
        If UnitID = 0 Then
            UnitID = -1
        End If
        mycommand.Connection = oledbCustConn

        ' Open sits outside the Try, so a connection failure propagates to the caller. A Fill
        ' failure is only shown in a message box, after which the connection is still closed.
        oledbCustConn.Open()
        mycommand.CommandText = "Select * from [UnitRun] Where [UnitID]= @UnitID or [UnitID]=-1"

        mycommand.Parameters.Add(New OleDbParameter("@UnitID", OleDbType.Integer, 11))
        mycommand.Parameters("@UnitID").Value = UnitID
        myadapter.SelectCommand = mycommand
        Try
            myadapter.Fill(EditDS, "UnitRun")

        Catch myexception As Exception
            MsgBox(myexception.Message)
        End Try
        oledbCustConn.Close()
    End Sub

    ''' <summary>
    ''' Scans every loaded UnitRun row for the largest supply-fan and return-fan BHP and stores them
    ''' in Unitchk.MaxBHP and Unitchk.MaxBHP_RA.
    ''' </summary>
    Public Sub GetMaxRequiredBHP()
        Dim MyRow As DataRow
        ' Both maxima are reset first, so an empty table leaves them at 0 rather than at a
        ' previous unit's value.
        Unitchk.MaxBHP = 0
        Unitchk.MaxBHP_RA = 0
        If EditDS.Tables("UnitRun").Rows.Count = 0 Then
            Exit Sub
        End If

        For Each MyRow In EditDS.Tables("UnitRun").Rows
            ' Prefixing "" turns DBNull into an empty string, which Val reads as 0. Text is read
            ' up to its first non-numeric character. Example: rows of 5.2, null and "7.5 hp" give
            ' MaxBHP = 7.5. Because the start value is 0, negative values never replace it.
            If Unitchk.MaxBHP < Val("" & MyRow("SPFan_BHP_BL")) Then
                Unitchk.MaxBHP = Val("" & MyRow("SPFan_BHP_BL"))
            End If

            If Unitchk.MaxBHP_RA < Val("" & MyRow("RAFan_BHP_BL")) Then
                Unitchk.MaxBHP_RA = Val("" & MyRow("RAFan_BHP_BL"))
            End If

        Next

    End Sub
    ''' <summary>
    ''' Shows or hides both text boxes together according to the flag gb_DisplayOption.
    ''' </summary>
    Public Sub RefreshLayout()
        Me.txtSCT1.Visible = gb_DisplayOption
        Me.txtSST1.Visible = gb_DisplayOption
    End Sub

    ''' <summary>
    ''' Fills default inputs only when DB_A is empty and the unit system is "IP". In every other
    ''' case nothing is changed, so values already entered are kept.
    ''' </summary>
    Public Sub SetDefaultPerformanceValue()
        ''****************Default value for performance input
        If DB_A.Text = "" Then
            If UnitofMeasure = "IP" Then
                Me.DB_A.Text = "90"
                Me.UoWinput_A.Text = "gr/lb"
                ' Tag is given the same string as Text for both moisture-unit selectors.
                Me.UoWinput_A.Tag = "gr/lb"
                Me.TempInput_A.Text = "144"

                ' The E inputs get the same dry-bulb and moisture numbers as the A inputs, 90 and
                ' 144.
                Me.DB_E.Text = "90"
                Me.grain_E.Text = "144"

                Me.DB_R.Text = "75"
                Me.UoWinput_R.Text = "gr/lb"
                Me.UoWinput_R.Tag = "gr/lb"
                Me.tempInput_R.Text = "50"

            End If
        End If
    End Sub

End Class
