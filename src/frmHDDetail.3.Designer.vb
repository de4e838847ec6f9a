Partial Class frmHDDetail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnPerformance = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnExit = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.SCFM_M = New System.Windows.Forms.TextBox
        Me.lblSCFM_M = New System.Windows.Forms.Label
        Me.grain_M = New System.Windows.Forms.TextBox
        Me.lblgrain_M = New System.Windows.Forms.Label
        Me.lblWB_M = New System.Windows.Forms.Label
        Me.WB_M = New System.Windows.Forms.TextBox
        Me.lblDB_M = New System.Windows.Forms.Label
        Me.DB_M = New System.Windows.Forms.TextBox
        Me.grp_R = New System.Windows.Forms.GroupBox
        Me.UoWinput_R = New System.Windows.Forms.ComboBox
        Me.lblDB_R = New System.Windows.Forms.Label
        Me.lblSCFM_R = New System.Windows.Forms.Label
        Me.tempInput_R = New System.Windows.Forms.TextBox
        Me.DB_R = New System.Windows.Forms.TextBox
        Me.SCFM_R = New System.Windows.Forms.TextBox
        Me.btnXLS = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.GRP_F = New System.Windows.Forms.GroupBox
        Me.Grain_F = New System.Windows.Forms.TextBox
        Me.lblGrain_F = New System.Windows.Forms.Label
        Me.lblWB_F = New System.Windows.Forms.Label
        Me.WB_F = New System.Windows.Forms.TextBox
        Me.lblDB_F = New System.Windows.Forms.Label
        Me.lblAPD_F = New System.Windows.Forms.Label
        Me.DB_F = New System.Windows.Forms.TextBox
        Me.APD_F = New System.Windows.Forms.TextBox
        Me.leakrate = New System.Windows.Forms.TextBox
        Me.PostLWT = New System.Windows.Forms.TextBox
        Me.WPD_cw = New System.Windows.Forms.TextBox
        Me.grpsp_CTop = New System.Windows.Forms.GroupBox
        Me.lblWheelTopSp = New System.Windows.Forms.Label
        Me.sp_CTop = New System.Windows.Forms.TextBox
        Me.QT_DX = New System.Windows.Forms.TextBox
        Me.txtSST1 = New System.Windows.Forms.TextBox
        Me.lbl_D = New System.Windows.Forms.Label
        Me.grp_D = New System.Windows.Forms.GroupBox
        Me.lblgrain_D = New System.Windows.Forms.Label
        Me.Grain_D = New System.Windows.Forms.TextBox
        Me.lblWB_D = New System.Windows.Forms.Label
        Me.lblDB_D = New System.Windows.Forms.Label
        Me.WB_D = New System.Windows.Forms.TextBox
        Me.DB_D = New System.Windows.Forms.TextBox
        Me.lbl_R = New System.Windows.Forms.Label
        Me.grp_E = New System.Windows.Forms.GroupBox
        Me.chkReact = New System.Windows.Forms.CheckBox
        Me.lblGrain_E = New System.Windows.Forms.Label
        Me.grain_E = New System.Windows.Forms.TextBox
        Me.lblDB_E = New System.Windows.Forms.Label
        Me.lblSCFM_E = New System.Windows.Forms.Label
        Me.DB_E = New System.Windows.Forms.TextBox
        Me.SCFM_E = New System.Windows.Forms.TextBox
        Me.Errorbox = New System.Windows.Forms.RichTextBox
        Me.lbl_B = New System.Windows.Forms.Label
        Me.lbl50HZ_A = New System.Windows.Forms.Label
        Me.grp_B = New System.Windows.Forms.GroupBox
        Me.grain_B = New System.Windows.Forms.TextBox
        Me.lblGrain_B = New System.Windows.Forms.Label
        Me.lblWB_B = New System.Windows.Forms.Label
        Me.WB_B = New System.Windows.Forms.TextBox
        Me.lblDB_B = New System.Windows.Forms.Label
        Me.lblAPD_B = New System.Windows.Forms.Label
        Me.DB_B = New System.Windows.Forms.TextBox
        Me.APD_B = New System.Windows.Forms.TextBox
        Me.PostStage = New System.Windows.Forms.TextBox
        Me.PostDT = New System.Windows.Forms.TextBox
        Me.QT_CondA = New System.Windows.Forms.TextBox
        Me.lbl_A = New System.Windows.Forms.Label
        Me.txtSCT1 = New System.Windows.Forms.TextBox
        Me.picCompA = New System.Windows.Forms.Label
        Me.picPost = New System.Windows.Forms.Label
        Me.picSAFan = New System.Windows.Forms.Label
        Me.PicReactFan = New System.Windows.Forms.Label
        Me.grpsp_C = New System.Windows.Forms.GroupBox
        Me.sp_C = New System.Windows.Forms.TextBox
        Me.Grp_A = New System.Windows.Forms.GroupBox
        Me.UoWinput_A = New System.Windows.Forms.ComboBox
        Me.lblDB_A = New System.Windows.Forms.Label
        Me.lblSCFM_A = New System.Windows.Forms.Label
        Me.TempInput_A = New System.Windows.Forms.TextBox
        Me.DB_A = New System.Windows.Forms.TextBox
        Me.SCFM_A = New System.Windows.Forms.TextBox
        Me.picCondA = New System.Windows.Forms.Label
        Me.ReactLT = New System.Windows.Forms.Label
        Me.picWheel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.picCoil = New System.Windows.Forms.Label
        Me.ReactLB = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ReactLL = New System.Windows.Forms.Label
        Me.ReactLR = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.grpOptionCbo = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.opt6 = New System.Windows.Forms.ComboBox
        Me.opt5 = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.opt3 = New System.Windows.Forms.ComboBox
        Me.opt2 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.opt4 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grdResult = New System.Windows.Forms.DataGrid
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grp_R.SuspendLayout()
        Me.GRP_F.SuspendLayout()
        Me.grpsp_CTop.SuspendLayout()
        Me.grp_D.SuspendLayout()
        Me.grp_E.SuspendLayout()
        Me.grp_B.SuspendLayout()
        Me.grpsp_C.SuspendLayout()
        Me.Grp_A.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.grpOptionCbo.SuspendLayout()
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPerformance
        '
        Me.btnPerformance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPerformance.Location = New System.Drawing.Point(846, 336)
        Me.btnPerformance.Name = "btnPerformance"
        Me.btnPerformance.Size = New System.Drawing.Size(80, 23)
        Me.btnPerformance.TabIndex = 42
        Me.btnPerformance.TabStop = False
        Me.btnPerformance.Text = "Run"
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(846, 377)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(80, 23)
        Me.btnExit.TabIndex = 61
        Me.btnExit.TabStop = False
        Me.btnExit.Text = "Exit"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.grp_R)
        Me.Panel1.Controls.Add(Me.btnXLS)
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.GRP_F)
        Me.Panel1.Controls.Add(Me.leakrate)
        Me.Panel1.Controls.Add(Me.PostLWT)
        Me.Panel1.Controls.Add(Me.WPD_cw)
        Me.Panel1.Controls.Add(Me.grpsp_CTop)
        Me.Panel1.Controls.Add(Me.QT_DX)
        Me.Panel1.Controls.Add(Me.txtSST1)
        Me.Panel1.Controls.Add(Me.lbl_D)
        Me.Panel1.Controls.Add(Me.grp_D)
        Me.Panel1.Controls.Add(Me.lbl_R)
        Me.Panel1.Controls.Add(Me.grp_E)
        Me.Panel1.Controls.Add(Me.btnPerformance)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Controls.Add(Me.Errorbox)
        Me.Panel1.Controls.Add(Me.lbl_B)
        Me.Panel1.Controls.Add(Me.lbl50HZ_A)
        Me.Panel1.Controls.Add(Me.grp_B)
        Me.Panel1.Controls.Add(Me.PostStage)
        Me.Panel1.Controls.Add(Me.PostDT)
        Me.Panel1.Controls.Add(Me.QT_CondA)
        Me.Panel1.Controls.Add(Me.lbl_A)
        Me.Panel1.Controls.Add(Me.txtSCT1)
        Me.Panel1.Controls.Add(Me.picCompA)
        Me.Panel1.Controls.Add(Me.picPost)
        Me.Panel1.Controls.Add(Me.picSAFan)
        Me.Panel1.Controls.Add(Me.PicReactFan)
        Me.Panel1.Controls.Add(Me.grpsp_C)
        Me.Panel1.Controls.Add(Me.Grp_A)
        Me.Panel1.Controls.Add(Me.picCondA)
        Me.Panel1.Controls.Add(Me.ReactLT)
        Me.Panel1.Controls.Add(Me.picWheel)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.picCoil)
        Me.Panel1.Controls.Add(Me.ReactLB)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ReactLL)
        Me.Panel1.Controls.Add(Me.ReactLR)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(960, 412)
        Me.Panel1.TabIndex = 69
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.Location = New System.Drawing.Point(134, 268)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 23)
        Me.Label18.TabIndex = 192
        Me.Label18.Text = "R"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.Location = New System.Drawing.Point(297, 202)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 23)
        Me.Label17.TabIndex = 190
        Me.Label17.Text = "M"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(92, 34)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(85, 16)
        Me.Label15.TabIndex = 189
        Me.Label15.Text = "Exhaust Air"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(179, 187)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(3, 128)
        Me.Label12.TabIndex = 186
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label13.Location = New System.Drawing.Point(155, 187)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 3)
        Me.Label13.TabIndex = 187
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label14.Location = New System.Drawing.Point(155, 315)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 3)
        Me.Label14.TabIndex = 188
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.SCFM_M)
        Me.GroupBox2.Controls.Add(Me.lblSCFM_M)
        Me.GroupBox2.Controls.Add(Me.grain_M)
        Me.GroupBox2.Controls.Add(Me.lblgrain_M)
        Me.GroupBox2.Controls.Add(Me.lblWB_M)
        Me.GroupBox2.Controls.Add(Me.WB_M)
        Me.GroupBox2.Controls.Add(Me.lblDB_M)
        Me.GroupBox2.Controls.Add(Me.DB_M)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(192, 207)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(127, 114)
        Me.GroupBox2.TabIndex = 185
        Me.GroupBox2.TabStop = False
        '
        'SCFM_M
        '
        Me.SCFM_M.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SCFM_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCFM_M.Location = New System.Drawing.Point(64, 18)
        Me.SCFM_M.Name = "SCFM_M"
        Me.SCFM_M.ReadOnly = True
        Me.SCFM_M.Size = New System.Drawing.Size(55, 20)
        Me.SCFM_M.TabIndex = 53
        '
        'lblSCFM_M
        '
        Me.lblSCFM_M.AutoSize = True
        Me.lblSCFM_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCFM_M.Location = New System.Drawing.Point(21, 22)
        Me.lblSCFM_M.Name = "lblSCFM_M"
        Me.lblSCFM_M.Size = New System.Drawing.Size(36, 13)
        Me.lblSCFM_M.TabIndex = 52
        Me.lblSCFM_M.Text = "SCFM"
        '
        'grain_M
        '
        Me.grain_M.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grain_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grain_M.Location = New System.Drawing.Point(64, 87)
        Me.grain_M.Name = "grain_M"
        Me.grain_M.ReadOnly = True
        Me.grain_M.Size = New System.Drawing.Size(55, 20)
        Me.grain_M.TabIndex = 51
        '
        'lblgrain_M
        '
        Me.lblgrain_M.AutoSize = True
        Me.lblgrain_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblgrain_M.Location = New System.Drawing.Point(28, 91)
        Me.lblgrain_M.Name = "lblgrain_M"
        Me.lblgrain_M.Size = New System.Drawing.Size(29, 13)
        Me.lblgrain_M.TabIndex = 50
        Me.lblgrain_M.Text = "gr/lb"
        '
        'lblWB_M
        '
        Me.lblWB_M.AutoSize = True
        Me.lblWB_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB_M.Location = New System.Drawing.Point(13, 68)
        Me.lblWB_M.Name = "lblWB_M"
        Me.lblWB_M.Size = New System.Drawing.Size(44, 13)
        Me.lblWB_M.TabIndex = 20
        Me.lblWB_M.Text = "WB (°F)"
        '
        'WB_M
        '
        Me.WB_M.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WB_M.Location = New System.Drawing.Point(64, 64)
        Me.WB_M.Name = "WB_M"
        Me.WB_M.ReadOnly = True
        Me.WB_M.Size = New System.Drawing.Size(55, 20)
        Me.WB_M.TabIndex = 19
        '
        'lblDB_M
        '
        Me.lblDB_M.AutoSize = True
        Me.lblDB_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_M.Location = New System.Drawing.Point(16, 45)
        Me.lblDB_M.Name = "lblDB_M"
        Me.lblDB_M.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_M.TabIndex = 4
        Me.lblDB_M.Text = "DB (°F)"
        '
        'DB_M
        '
        Me.DB_M.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DB_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DB_M.Location = New System.Drawing.Point(64, 41)
        Me.DB_M.Name = "DB_M"
        Me.DB_M.ReadOnly = True
        Me.DB_M.Size = New System.Drawing.Size(55, 20)
        Me.DB_M.TabIndex = 1
        '
        'grp_R
        '
        Me.grp_R.BackColor = System.Drawing.SystemColors.Control
        Me.grp_R.Controls.Add(Me.UoWinput_R)
        Me.grp_R.Controls.Add(Me.lblDB_R)
        Me.grp_R.Controls.Add(Me.lblSCFM_R)
        Me.grp_R.Controls.Add(Me.tempInput_R)
        Me.grp_R.Controls.Add(Me.DB_R)
        Me.grp_R.Controls.Add(Me.SCFM_R)
        Me.grp_R.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grp_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_R.Location = New System.Drawing.Point(31, 277)
        Me.grp_R.Name = "grp_R"
        Me.grp_R.Size = New System.Drawing.Size(127, 114)
        Me.grp_R.TabIndex = 184
        Me.grp_R.TabStop = False
        Me.grp_R.Text = "Return Air "
        '
        'UoWinput_R
        '
        Me.UoWinput_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UoWinput_R.Location = New System.Drawing.Point(2, 66)
        Me.UoWinput_R.Name = "UoWinput_R"
        Me.UoWinput_R.Size = New System.Drawing.Size(59, 21)
        Me.UoWinput_R.TabIndex = 40
        Me.UoWinput_R.Tag = ""
        '
        'lblDB_R
        '
        Me.lblDB_R.AutoSize = True
        Me.lblDB_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_R.Location = New System.Drawing.Point(16, 46)
        Me.lblDB_R.Name = "lblDB_R"
        Me.lblDB_R.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_R.TabIndex = 4
        Me.lblDB_R.Text = "DB (°F)"
        '
        'lblSCFM_R
        '
        Me.lblSCFM_R.AutoSize = True
        Me.lblSCFM_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCFM_R.Location = New System.Drawing.Point(21, 22)
        Me.lblSCFM_R.Name = "lblSCFM_R"
        Me.lblSCFM_R.Size = New System.Drawing.Size(36, 13)
        Me.lblSCFM_R.TabIndex = 3
        Me.lblSCFM_R.Text = "SCFM"
        '
        'tempInput_R
        '
        Me.tempInput_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tempInput_R.Location = New System.Drawing.Point(64, 66)
        Me.tempInput_R.Name = "tempInput_R"
        Me.tempInput_R.Size = New System.Drawing.Size(55, 20)
        Me.tempInput_R.TabIndex = 2
        Me.tempInput_R.Tag = "WB (°F)"
        '
        'DB_R
        '
        Me.DB_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DB_R.Location = New System.Drawing.Point(64, 42)
        Me.DB_R.Name = "DB_R"
        Me.DB_R.Size = New System.Drawing.Size(55, 20)
        Me.DB_R.TabIndex = 1
        '
        'SCFM_R
        '
        Me.SCFM_R.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCFM_R.Location = New System.Drawing.Point(64, 18)
        Me.SCFM_R.Name = "SCFM_R"
        Me.SCFM_R.Size = New System.Drawing.Size(55, 20)
        Me.SCFM_R.TabIndex = 0
        '
        'btnXLS
        '
        Me.btnXLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXLS.Location = New System.Drawing.Point(742, 377)
        Me.btnXLS.Name = "btnXLS"
        Me.btnXLS.Size = New System.Drawing.Size(93, 23)
        Me.btnXLS.TabIndex = 183
        Me.btnXLS.TabStop = False
        Me.btnXLS.Text = "Save XLS"
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(742, 337)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(93, 23)
        Me.btnDelete.TabIndex = 182
        Me.btnDelete.TabStop = False
        Me.btnDelete.Text = "Delete Run"
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.Location = New System.Drawing.Point(668, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 23)
        Me.Label16.TabIndex = 181
        Me.Label16.Text = "F"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GRP_F
        '
        Me.GRP_F.Controls.Add(Me.Grain_F)
        Me.GRP_F.Controls.Add(Me.lblGrain_F)
        Me.GRP_F.Controls.Add(Me.lblWB_F)
        Me.GRP_F.Controls.Add(Me.WB_F)
        Me.GRP_F.Controls.Add(Me.lblDB_F)
        Me.GRP_F.Controls.Add(Me.lblAPD_F)
        Me.GRP_F.Controls.Add(Me.DB_F)
        Me.GRP_F.Controls.Add(Me.APD_F)
        Me.GRP_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRP_F.Location = New System.Drawing.Point(565, 13)
        Me.GRP_F.Name = "GRP_F"
        Me.GRP_F.Size = New System.Drawing.Size(127, 114)
        Me.GRP_F.TabIndex = 180
        Me.GRP_F.TabStop = False
        Me.GRP_F.Text = "Coil Lvg. Air"
        '
        'Grain_F
        '
        Me.Grain_F.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Grain_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grain_F.Location = New System.Drawing.Point(64, 87)
        Me.Grain_F.Name = "Grain_F"
        Me.Grain_F.ReadOnly = True
        Me.Grain_F.Size = New System.Drawing.Size(55, 20)
        Me.Grain_F.TabIndex = 49
        '
        'lblGrain_F
        '
        Me.lblGrain_F.AutoSize = True
        Me.lblGrain_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrain_F.Location = New System.Drawing.Point(28, 91)
        Me.lblGrain_F.Name = "lblGrain_F"
        Me.lblGrain_F.Size = New System.Drawing.Size(29, 13)
        Me.lblGrain_F.TabIndex = 48
        Me.lblGrain_F.Text = "gr/lb"
        '
        'lblWB_F
        '
        Me.lblWB_F.AutoSize = True
        Me.lblWB_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB_F.Location = New System.Drawing.Point(13, 68)
        Me.lblWB_F.Name = "lblWB_F"
        Me.lblWB_F.Size = New System.Drawing.Size(44, 13)
        Me.lblWB_F.TabIndex = 18
        Me.lblWB_F.Text = "WB (°F)"
        '
        'WB_F
        '
        Me.WB_F.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WB_F.Location = New System.Drawing.Point(64, 64)
        Me.WB_F.Name = "WB_F"
        Me.WB_F.ReadOnly = True
        Me.WB_F.Size = New System.Drawing.Size(55, 20)
        Me.WB_F.TabIndex = 17
        '
        'lblDB_F
        '
        Me.lblDB_F.AutoSize = True
        Me.lblDB_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_F.Location = New System.Drawing.Point(16, 45)
        Me.lblDB_F.Name = "lblDB_F"
        Me.lblDB_F.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_F.TabIndex = 16
        Me.lblDB_F.Text = "DB (°F)"
        '
        'lblAPD_F
        '
        Me.lblAPD_F.AutoSize = True
        Me.lblAPD_F.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAPD_F.Location = New System.Drawing.Point(18, 22)
        Me.lblAPD_F.Name = "lblAPD_F"
        Me.lblAPD_F.Size = New System.Drawing.Size(39, 13)
        Me.lblAPD_F.TabIndex = 15
        Me.lblAPD_F.Text = "in. WC"
        '
        'DB_F
        '
        Me.DB_F.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DB_F.Location = New System.Drawing.Point(64, 41)
        Me.DB_F.Name = "DB_F"
        Me.DB_F.ReadOnly = True
        Me.DB_F.Size = New System.Drawing.Size(55, 20)
        Me.DB_F.TabIndex = 13
        '
        'APD_F
        '
        Me.APD_F.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.APD_F.Location = New System.Drawing.Point(64, 18)
        Me.APD_F.Name = "APD_F"
        Me.APD_F.ReadOnly = True
        Me.APD_F.Size = New System.Drawing.Size(55, 20)
        Me.APD_F.TabIndex = 12
        '
        'leakrate
        '
        Me.leakrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.leakrate.Location = New System.Drawing.Point(513, 147)
        Me.leakrate.Name = "leakrate"
        Me.leakrate.Size = New System.Drawing.Size(36, 20)
        Me.leakrate.TabIndex = 179
        Me.leakrate.Text = "8"
        Me.leakrate.Visible = False
        '
        'PostLWT
        '
        Me.PostLWT.BackColor = System.Drawing.Color.Red
        Me.PostLWT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PostLWT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PostLWT.Location = New System.Drawing.Point(618, 214)
        Me.PostLWT.Multiline = True
        Me.PostLWT.Name = "PostLWT"
        Me.PostLWT.ReadOnly = True
        Me.PostLWT.Size = New System.Drawing.Size(40, 31)
        Me.PostLWT.TabIndex = 175
        Me.PostLWT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PostLWT.Visible = False
        '
        'WPD_cw
        '
        Me.WPD_cw.BackColor = System.Drawing.Color.RoyalBlue
        Me.WPD_cw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.WPD_cw.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WPD_cw.Location = New System.Drawing.Point(327, 243)
        Me.WPD_cw.Multiline = True
        Me.WPD_cw.Name = "WPD_cw"
        Me.WPD_cw.ReadOnly = True
        Me.WPD_cw.Size = New System.Drawing.Size(38, 20)
        Me.WPD_cw.TabIndex = 169
        Me.WPD_cw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpsp_CTop
        '
        Me.grpsp_CTop.BackColor = System.Drawing.Color.SpringGreen
        Me.grpsp_CTop.Controls.Add(Me.lblWheelTopSp)
        Me.grpsp_CTop.Controls.Add(Me.sp_CTop)
        Me.grpsp_CTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpsp_CTop.Location = New System.Drawing.Point(509, 69)
        Me.grpsp_CTop.Name = "grpsp_CTop"
        Me.grpsp_CTop.Size = New System.Drawing.Size(45, 57)
        Me.grpsp_CTop.TabIndex = 58
        Me.grpsp_CTop.TabStop = False
        Me.grpsp_CTop.Text = "in. WC"
        '
        'lblWheelTopSp
        '
        Me.lblWheelTopSp.AutoSize = True
        Me.lblWheelTopSp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWheelTopSp.Location = New System.Drawing.Point(2, 53)
        Me.lblWheelTopSp.Name = "lblWheelTopSp"
        Me.lblWheelTopSp.Size = New System.Drawing.Size(0, 13)
        Me.lblWheelTopSp.TabIndex = 41
        '
        'sp_CTop
        '
        Me.sp_CTop.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.sp_CTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sp_CTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sp_CTop.Location = New System.Drawing.Point(4, 28)
        Me.sp_CTop.Name = "sp_CTop"
        Me.sp_CTop.ReadOnly = True
        Me.sp_CTop.Size = New System.Drawing.Size(36, 22)
        Me.sp_CTop.TabIndex = 40
        '
        'QT_DX
        '
        Me.QT_DX.BackColor = System.Drawing.Color.RoyalBlue
        Me.QT_DX.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.QT_DX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QT_DX.Location = New System.Drawing.Point(327, 273)
        Me.QT_DX.MaxLength = 10
        Me.QT_DX.Multiline = True
        Me.QT_DX.Name = "QT_DX"
        Me.QT_DX.ReadOnly = True
        Me.QT_DX.Size = New System.Drawing.Size(38, 30)
        Me.QT_DX.TabIndex = 121
        Me.QT_DX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSST1
        '
        Me.txtSST1.BackColor = System.Drawing.Color.RoyalBlue
        Me.txtSST1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSST1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSST1.Location = New System.Drawing.Point(327, 202)
        Me.txtSST1.Multiline = True
        Me.txtSST1.Name = "txtSST1"
        Me.txtSST1.ReadOnly = True
        Me.txtSST1.Size = New System.Drawing.Size(38, 31)
        Me.txtSST1.TabIndex = 97
        Me.txtSST1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSST1.Visible = False
        '
        'lbl_D
        '
        Me.lbl_D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_D.Location = New System.Drawing.Point(918, 202)
        Me.lbl_D.Name = "lbl_D"
        Me.lbl_D.Size = New System.Drawing.Size(24, 23)
        Me.lbl_D.TabIndex = 105
        Me.lbl_D.Text = "D"
        Me.lbl_D.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grp_D
        '
        Me.grp_D.Controls.Add(Me.lblgrain_D)
        Me.grp_D.Controls.Add(Me.Grain_D)
        Me.grp_D.Controls.Add(Me.lblWB_D)
        Me.grp_D.Controls.Add(Me.lblDB_D)
        Me.grp_D.Controls.Add(Me.WB_D)
        Me.grp_D.Controls.Add(Me.DB_D)
        Me.grp_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_D.Location = New System.Drawing.Point(794, 207)
        Me.grp_D.Name = "grp_D"
        Me.grp_D.Size = New System.Drawing.Size(138, 114)
        Me.grp_D.TabIndex = 3
        Me.grp_D.TabStop = False
        Me.grp_D.Text = "Supply Air"
        '
        'lblgrain_D
        '
        Me.lblgrain_D.AutoSize = True
        Me.lblgrain_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblgrain_D.Location = New System.Drawing.Point(28, 68)
        Me.lblgrain_D.Name = "lblgrain_D"
        Me.lblgrain_D.Size = New System.Drawing.Size(29, 13)
        Me.lblgrain_D.TabIndex = 46
        Me.lblgrain_D.Text = "gr/lb"
        '
        'Grain_D
        '
        Me.Grain_D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Grain_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grain_D.Location = New System.Drawing.Point(64, 64)
        Me.Grain_D.Name = "Grain_D"
        Me.Grain_D.ReadOnly = True
        Me.Grain_D.Size = New System.Drawing.Size(55, 20)
        Me.Grain_D.TabIndex = 45
        '
        'lblWB_D
        '
        Me.lblWB_D.AutoSize = True
        Me.lblWB_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB_D.Location = New System.Drawing.Point(13, 45)
        Me.lblWB_D.Name = "lblWB_D"
        Me.lblWB_D.Size = New System.Drawing.Size(44, 13)
        Me.lblWB_D.TabIndex = 11
        Me.lblWB_D.Text = "WB (°F)"
        '
        'lblDB_D
        '
        Me.lblDB_D.AutoSize = True
        Me.lblDB_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_D.Location = New System.Drawing.Point(16, 22)
        Me.lblDB_D.Name = "lblDB_D"
        Me.lblDB_D.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_D.TabIndex = 10
        Me.lblDB_D.Text = "DB (°F)"
        '
        'WB_D
        '
        Me.WB_D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WB_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WB_D.Location = New System.Drawing.Point(64, 41)
        Me.WB_D.Name = "WB_D"
        Me.WB_D.ReadOnly = True
        Me.WB_D.Size = New System.Drawing.Size(55, 20)
        Me.WB_D.TabIndex = 8
        '
        'DB_D
        '
        Me.DB_D.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DB_D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DB_D.Location = New System.Drawing.Point(64, 18)
        Me.DB_D.Name = "DB_D"
        Me.DB_D.ReadOnly = True
        Me.DB_D.Size = New System.Drawing.Size(55, 20)
        Me.DB_D.TabIndex = 7
        '
        'lbl_R
        '
        Me.lbl_R.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_R.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_R.Location = New System.Drawing.Point(918, 9)
        Me.lbl_R.Name = "lbl_R"
        Me.lbl_R.Size = New System.Drawing.Size(24, 23)
        Me.lbl_R.TabIndex = 162
        Me.lbl_R.Text = "E"
        Me.lbl_R.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grp_E
        '
        Me.grp_E.Controls.Add(Me.chkReact)
        Me.grp_E.Controls.Add(Me.lblGrain_E)
        Me.grp_E.Controls.Add(Me.grain_E)
        Me.grp_E.Controls.Add(Me.lblDB_E)
        Me.grp_E.Controls.Add(Me.lblSCFM_E)
        Me.grp_E.Controls.Add(Me.DB_E)
        Me.grp_E.Controls.Add(Me.SCFM_E)
        Me.grp_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_E.Location = New System.Drawing.Point(794, 16)
        Me.grp_E.Name = "grp_E"
        Me.grp_E.Size = New System.Drawing.Size(138, 114)
        Me.grp_E.TabIndex = 1
        Me.grp_E.TabStop = False
        Me.grp_E.Text = "Reactivation Air "
        '
        'chkReact
        '
        Me.chkReact.AutoSize = True
        Me.chkReact.Checked = True
        Me.chkReact.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReact.Location = New System.Drawing.Point(2, 88)
        Me.chkReact.Name = "chkReact"
        Me.chkReact.Size = New System.Drawing.Size(129, 17)
        Me.chkReact.TabIndex = 48
        Me.chkReact.Text = "same as OA condition"
        Me.chkReact.UseVisualStyleBackColor = True
        '
        'lblGrain_E
        '
        Me.lblGrain_E.AutoSize = True
        Me.lblGrain_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrain_E.Location = New System.Drawing.Point(28, 68)
        Me.lblGrain_E.Name = "lblGrain_E"
        Me.lblGrain_E.Size = New System.Drawing.Size(29, 13)
        Me.lblGrain_E.TabIndex = 47
        Me.lblGrain_E.Text = "gr/lb"
        '
        'grain_E
        '
        Me.grain_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grain_E.Location = New System.Drawing.Point(64, 64)
        Me.grain_E.Name = "grain_E"
        Me.grain_E.Size = New System.Drawing.Size(55, 20)
        Me.grain_E.TabIndex = 46
        Me.grain_E.Tag = "WB (°F)"
        '
        'lblDB_E
        '
        Me.lblDB_E.AutoSize = True
        Me.lblDB_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_E.Location = New System.Drawing.Point(16, 45)
        Me.lblDB_E.Name = "lblDB_E"
        Me.lblDB_E.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_E.TabIndex = 4
        Me.lblDB_E.Text = "DB (°F)"
        '
        'lblSCFM_E
        '
        Me.lblSCFM_E.AutoSize = True
        Me.lblSCFM_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCFM_E.Location = New System.Drawing.Point(21, 22)
        Me.lblSCFM_E.Name = "lblSCFM_E"
        Me.lblSCFM_E.Size = New System.Drawing.Size(36, 13)
        Me.lblSCFM_E.TabIndex = 3
        Me.lblSCFM_E.Text = "SCFM"
        '
        'DB_E
        '
        Me.DB_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DB_E.Location = New System.Drawing.Point(64, 41)
        Me.DB_E.Name = "DB_E"
        Me.DB_E.Size = New System.Drawing.Size(55, 20)
        Me.DB_E.TabIndex = 1
        '
        'SCFM_E
        '
        Me.SCFM_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCFM_E.Location = New System.Drawing.Point(64, 18)
        Me.SCFM_E.Name = "SCFM_E"
        Me.SCFM_E.Size = New System.Drawing.Size(55, 20)
        Me.SCFM_E.TabIndex = 0
        '
        'Errorbox
        '
        Me.Errorbox.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Errorbox.AutoSize = True
        Me.Errorbox.BackColor = System.Drawing.SystemColors.Control
        Me.Errorbox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Errorbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Errorbox.ForeColor = System.Drawing.Color.Red
        Me.Errorbox.Location = New System.Drawing.Point(261, 334)
        Me.Errorbox.Name = "Errorbox"
        Me.Errorbox.ReadOnly = True
        Me.Errorbox.Size = New System.Drawing.Size(415, 71)
        Me.Errorbox.TabIndex = 158
        Me.Errorbox.Text = ""
        '
        'lbl_B
        '
        Me.lbl_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_B.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_B.Location = New System.Drawing.Point(472, 202)
        Me.lbl_B.Name = "lbl_B"
        Me.lbl_B.Size = New System.Drawing.Size(24, 23)
        Me.lbl_B.TabIndex = 152
        Me.lbl_B.Text = "B"
        Me.lbl_B.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl50HZ_A
        '
        Me.lbl50HZ_A.AutoSize = True
        Me.lbl50HZ_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl50HZ_A.Location = New System.Drawing.Point(678, 162)
        Me.lbl50HZ_A.Name = "lbl50HZ_A"
        Me.lbl50HZ_A.Size = New System.Drawing.Size(79, 13)
        Me.lbl50HZ_A.TabIndex = 146
        Me.lbl50HZ_A.Text = "50 Hz Power"
        Me.lbl50HZ_A.Visible = False
        '
        'grp_B
        '
        Me.grp_B.Controls.Add(Me.grain_B)
        Me.grp_B.Controls.Add(Me.lblGrain_B)
        Me.grp_B.Controls.Add(Me.lblWB_B)
        Me.grp_B.Controls.Add(Me.WB_B)
        Me.grp_B.Controls.Add(Me.lblDB_B)
        Me.grp_B.Controls.Add(Me.lblAPD_B)
        Me.grp_B.Controls.Add(Me.DB_B)
        Me.grp_B.Controls.Add(Me.APD_B)
        Me.grp_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_B.Location = New System.Drawing.Point(369, 207)
        Me.grp_B.Name = "grp_B"
        Me.grp_B.Size = New System.Drawing.Size(127, 114)
        Me.grp_B.TabIndex = 141
        Me.grp_B.TabStop = False
        Me.grp_B.Text = "Coil Lvg. Air"
        '
        'grain_B
        '
        Me.grain_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.grain_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grain_B.Location = New System.Drawing.Point(64, 87)
        Me.grain_B.Name = "grain_B"
        Me.grain_B.ReadOnly = True
        Me.grain_B.Size = New System.Drawing.Size(55, 20)
        Me.grain_B.TabIndex = 49
        '
        'lblGrain_B
        '
        Me.lblGrain_B.AutoSize = True
        Me.lblGrain_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrain_B.Location = New System.Drawing.Point(28, 91)
        Me.lblGrain_B.Name = "lblGrain_B"
        Me.lblGrain_B.Size = New System.Drawing.Size(29, 13)
        Me.lblGrain_B.TabIndex = 48
        Me.lblGrain_B.Text = "gr/lb"
        '
        'lblWB_B
        '
        Me.lblWB_B.AutoSize = True
        Me.lblWB_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWB_B.Location = New System.Drawing.Point(13, 68)
        Me.lblWB_B.Name = "lblWB_B"
        Me.lblWB_B.Size = New System.Drawing.Size(44, 13)
        Me.lblWB_B.TabIndex = 18
        Me.lblWB_B.Text = "WB (°F)"
        '
        'WB_B
        '
        Me.WB_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WB_B.Location = New System.Drawing.Point(64, 64)
        Me.WB_B.Name = "WB_B"
        Me.WB_B.ReadOnly = True
        Me.WB_B.Size = New System.Drawing.Size(55, 20)
        Me.WB_B.TabIndex = 17
        '
        'lblDB_B
        '
        Me.lblDB_B.AutoSize = True
        Me.lblDB_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_B.Location = New System.Drawing.Point(16, 45)
        Me.lblDB_B.Name = "lblDB_B"
        Me.lblDB_B.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_B.TabIndex = 16
        Me.lblDB_B.Text = "DB (°F)"
        '
        'lblAPD_B
        '
        Me.lblAPD_B.AutoSize = True
        Me.lblAPD_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAPD_B.Location = New System.Drawing.Point(18, 22)
        Me.lblAPD_B.Name = "lblAPD_B"
        Me.lblAPD_B.Size = New System.Drawing.Size(39, 13)
        Me.lblAPD_B.TabIndex = 15
        Me.lblAPD_B.Text = "in. WC"
        '
        'DB_B
        '
        Me.DB_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DB_B.Location = New System.Drawing.Point(64, 41)
        Me.DB_B.Name = "DB_B"
        Me.DB_B.ReadOnly = True
        Me.DB_B.Size = New System.Drawing.Size(55, 20)
        Me.DB_B.TabIndex = 13
        '
        'APD_B
        '
        Me.APD_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.APD_B.Location = New System.Drawing.Point(64, 18)
        Me.APD_B.Name = "APD_B"
        Me.APD_B.ReadOnly = True
        Me.APD_B.Size = New System.Drawing.Size(55, 20)
        Me.APD_B.TabIndex = 12
        '
        'PostStage
        '
        Me.PostStage.BackColor = System.Drawing.Color.Red
        Me.PostStage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PostStage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PostStage.Location = New System.Drawing.Point(615, 285)
        Me.PostStage.MaxLength = 10
        Me.PostStage.Multiline = True
        Me.PostStage.Name = "PostStage"
        Me.PostStage.ReadOnly = True
        Me.PostStage.Size = New System.Drawing.Size(47, 30)
        Me.PostStage.TabIndex = 136
        Me.PostStage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PostStage.Visible = False
        '
        'PostDT
        '
        Me.PostDT.BackColor = System.Drawing.Color.Red
        Me.PostDT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PostDT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PostDT.Location = New System.Drawing.Point(618, 255)
        Me.PostDT.Name = "PostDT"
        Me.PostDT.ReadOnly = True
        Me.PostDT.Size = New System.Drawing.Size(40, 13)
        Me.PostDT.TabIndex = 135
        Me.PostDT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PostDT.Visible = False
        '
        'QT_CondA
        '
        Me.QT_CondA.BackColor = System.Drawing.Color.Red
        Me.QT_CondA.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.QT_CondA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QT_CondA.Location = New System.Drawing.Point(698, 73)
        Me.QT_CondA.Multiline = True
        Me.QT_CondA.Name = "QT_CondA"
        Me.QT_CondA.ReadOnly = True
        Me.QT_CondA.Size = New System.Drawing.Size(38, 30)
        Me.QT_CondA.TabIndex = 122
        Me.QT_CondA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_A
        '
        Me.lbl_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_A.Location = New System.Drawing.Point(134, 116)
        Me.lbl_A.Name = "lbl_A"
        Me.lbl_A.Size = New System.Drawing.Size(24, 23)
        Me.lbl_A.TabIndex = 101
        Me.lbl_A.Text = "A"
        Me.lbl_A.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSCT1
        '
        Me.txtSCT1.BackColor = System.Drawing.Color.Red
        Me.txtSCT1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSCT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSCT1.Location = New System.Drawing.Point(698, 36)
        Me.txtSCT1.Multiline = True
        Me.txtSCT1.Name = "txtSCT1"
        Me.txtSCT1.ReadOnly = True
        Me.txtSCT1.Size = New System.Drawing.Size(38, 32)
        Me.txtSCT1.TabIndex = 95
        Me.txtSCT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSCT1.Visible = False
        '
        'picCompA
        '
        Me.picCompA.BackColor = System.Drawing.SystemColors.Window
        Me.picCompA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCompA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCompA.Location = New System.Drawing.Point(691, 138)
        Me.picCompA.Name = "picCompA"
        Me.picCompA.Size = New System.Drawing.Size(59, 24)
        Me.picCompA.TabIndex = 86
        Me.picCompA.Text = "Comp."
        Me.picCompA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picPost
        '
        Me.picPost.BackColor = System.Drawing.Color.Red
        Me.picPost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPost.Location = New System.Drawing.Point(613, 195)
        Me.picPost.Name = "picPost"
        Me.picPost.Size = New System.Drawing.Size(50, 120)
        Me.picPost.TabIndex = 82
        Me.picPost.Text = "Post H"
        Me.picPost.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.picPost.Visible = False
        '
        'picSAFan
        '
        Me.picSAFan.BackColor = System.Drawing.SystemColors.Window
        Me.picSAFan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSAFan.Location = New System.Drawing.Point(750, 220)
        Me.picSAFan.Name = "picSAFan"
        Me.picSAFan.Size = New System.Drawing.Size(16, 80)
        Me.picSAFan.TabIndex = 81
        Me.picSAFan.Text = "FAN"
        Me.picSAFan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicReactFan
        '
        Me.PicReactFan.BackColor = System.Drawing.SystemColors.Window
        Me.PicReactFan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicReactFan.Location = New System.Drawing.Point(257, 23)
        Me.PicReactFan.Name = "PicReactFan"
        Me.PicReactFan.Size = New System.Drawing.Size(16, 80)
        Me.PicReactFan.TabIndex = 80
        Me.PicReactFan.Text = "FAN"
        Me.PicReactFan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpsp_C
        '
        Me.grpsp_C.BackColor = System.Drawing.Color.SpringGreen
        Me.grpsp_C.Controls.Add(Me.sp_C)
        Me.grpsp_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpsp_C.Location = New System.Drawing.Point(509, 217)
        Me.grpsp_C.Name = "grpsp_C"
        Me.grpsp_C.Size = New System.Drawing.Size(45, 57)
        Me.grpsp_C.TabIndex = 59
        Me.grpsp_C.TabStop = False
        Me.grpsp_C.Text = "in. WC"
        '
        'sp_C
        '
        Me.sp_C.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.sp_C.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sp_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sp_C.Location = New System.Drawing.Point(4, 30)
        Me.sp_C.Name = "sp_C"
        Me.sp_C.ReadOnly = True
        Me.sp_C.Size = New System.Drawing.Size(36, 22)
        Me.sp_C.TabIndex = 40
        '
        'Grp_A
        '
        Me.Grp_A.BackColor = System.Drawing.SystemColors.Control
        Me.Grp_A.Controls.Add(Me.UoWinput_A)
        Me.Grp_A.Controls.Add(Me.lblDB_A)
        Me.Grp_A.Controls.Add(Me.lblSCFM_A)
        Me.Grp_A.Controls.Add(Me.TempInput_A)
        Me.Grp_A.Controls.Add(Me.DB_A)
        Me.Grp_A.Controls.Add(Me.SCFM_A)
        Me.Grp_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Grp_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grp_A.Location = New System.Drawing.Point(31, 121)
        Me.Grp_A.Name = "Grp_A"
        Me.Grp_A.Size = New System.Drawing.Size(127, 114)
        Me.Grp_A.TabIndex = 25
        Me.Grp_A.TabStop = False
        Me.Grp_A.Text = "Outside Air "
        '
        'UoWinput_A
        '
        Me.UoWinput_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UoWinput_A.Location = New System.Drawing.Point(2, 66)
        Me.UoWinput_A.Name = "UoWinput_A"
        Me.UoWinput_A.Size = New System.Drawing.Size(59, 21)
        Me.UoWinput_A.TabIndex = 40
        Me.UoWinput_A.Tag = ""
        '
        'lblDB_A
        '
        Me.lblDB_A.AutoSize = True
        Me.lblDB_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDB_A.Location = New System.Drawing.Point(16, 46)
        Me.lblDB_A.Name = "lblDB_A"
        Me.lblDB_A.Size = New System.Drawing.Size(41, 13)
        Me.lblDB_A.TabIndex = 4
        Me.lblDB_A.Text = "DB (°F)"
        '
        'lblSCFM_A
        '
        Me.lblSCFM_A.AutoSize = True
        Me.lblSCFM_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCFM_A.Location = New System.Drawing.Point(21, 22)
        Me.lblSCFM_A.Name = "lblSCFM_A"
        Me.lblSCFM_A.Size = New System.Drawing.Size(36, 13)
        Me.lblSCFM_A.TabIndex = 3
        Me.lblSCFM_A.Text = "SCFM"
        '
        'TempInput_A
        '
        Me.TempInput_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TempInput_A.Location = New System.Drawing.Point(64, 66)
        Me.TempInput_A.Name = "TempInput_A"
        Me.TempInput_A.Size = New System.Drawing.Size(55, 20)
        Me.TempInput_A.TabIndex = 2
        Me.TempInput_A.Tag = "WB (°F)"
        '
        'DB_A
        '
        Me.DB_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DB_A.Location = New System.Drawing.Point(64, 42)
        Me.DB_A.Name = "DB_A"
        Me.DB_A.Size = New System.Drawing.Size(55, 20)
        Me.DB_A.TabIndex = 1
        '
        'SCFM_A
        '
        Me.SCFM_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCFM_A.Location = New System.Drawing.Point(64, 18)
        Me.SCFM_A.Name = "SCFM_A"
        Me.SCFM_A.Size = New System.Drawing.Size(55, 20)
        Me.SCFM_A.TabIndex = 0
        '
        'picCondA
        '
        Me.picCondA.BackColor = System.Drawing.Color.Red
        Me.picCondA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCondA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCondA.Location = New System.Drawing.Point(696, 13)
        Me.picCondA.Name = "picCondA"
        Me.picCondA.Size = New System.Drawing.Size(43, 97)
        Me.picCondA.TabIndex = 84
        Me.picCondA.Text = "Cond"
        Me.picCondA.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ReactLT
        '
        Me.ReactLT.BackColor = System.Drawing.Color.RoyalBlue
        Me.ReactLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReactLT.ForeColor = System.Drawing.Color.Black
        Me.ReactLT.Location = New System.Drawing.Point(342, 9)
        Me.ReactLT.Name = "ReactLT"
        Me.ReactLT.Size = New System.Drawing.Size(380, 1)
        Me.ReactLT.TabIndex = 11
        Me.ReactLT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picWheel
        '
        Me.picWheel.BackColor = System.Drawing.Color.SpringGreen
        Me.picWheel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picWheel.Location = New System.Drawing.Point(501, 13)
        Me.picWheel.Name = "picWheel"
        Me.picWheel.Size = New System.Drawing.Size(60, 289)
        Me.picWheel.TabIndex = 79
        Me.picWheel.Text = "Wheel"
        Me.picWheel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(179, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(642, 6)
        Me.Label2.TabIndex = 116
        '
        'picCoil
        '
        Me.picCoil.BackColor = System.Drawing.Color.RoyalBlue
        Me.picCoil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCoil.Location = New System.Drawing.Point(326, 184)
        Me.picCoil.Name = "picCoil"
        Me.picCoil.Size = New System.Drawing.Size(41, 120)
        Me.picCoil.TabIndex = 77
        Me.picCoil.Text = "Coil"
        Me.picCoil.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ReactLB
        '
        Me.ReactLB.BackColor = System.Drawing.Color.RoyalBlue
        Me.ReactLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReactLB.ForeColor = System.Drawing.Color.Black
        Me.ReactLB.Location = New System.Drawing.Point(342, 327)
        Me.ReactLB.Name = "ReactLB"
        Me.ReactLB.Size = New System.Drawing.Size(380, 1)
        Me.ReactLB.TabIndex = 9
        Me.ReactLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(179, 253)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(642, 6)
        Me.Label1.TabIndex = 145
        '
        'ReactLL
        '
        Me.ReactLL.BackColor = System.Drawing.Color.RoyalBlue
        Me.ReactLL.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReactLL.Location = New System.Drawing.Point(342, 9)
        Me.ReactLL.Name = "ReactLL"
        Me.ReactLL.Size = New System.Drawing.Size(1, 318)
        Me.ReactLL.TabIndex = 12
        Me.ReactLL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ReactLR
        '
        Me.ReactLR.BackColor = System.Drawing.Color.RoyalBlue
        Me.ReactLR.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReactLR.Location = New System.Drawing.Point(721, 9)
        Me.ReactLR.Name = "ReactLR"
        Me.ReactLR.Size = New System.Drawing.Size(1, 318)
        Me.ReactLR.TabIndex = 10
        Me.ReactLR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdResult)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(960, 573)
        Me.SplitContainer1.SplitterDistance = 456
        Me.SplitContainer1.TabIndex = 72
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.grpOptionCbo)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Size = New System.Drawing.Size(960, 456)
        Me.SplitContainer2.SplitterDistance = 40
        Me.SplitContainer2.TabIndex = 0
        '
        'grpOptionCbo
        '
        Me.grpOptionCbo.Controls.Add(Me.Label11)
        Me.grpOptionCbo.Controls.Add(Me.opt6)
        Me.grpOptionCbo.Controls.Add(Me.opt5)
        Me.grpOptionCbo.Controls.Add(Me.Label8)
        Me.grpOptionCbo.Controls.Add(Me.Label7)
        Me.grpOptionCbo.Controls.Add(Me.opt3)
        Me.grpOptionCbo.Controls.Add(Me.opt2)
        Me.grpOptionCbo.Controls.Add(Me.Label5)
        Me.grpOptionCbo.Controls.Add(Me.opt4)
        Me.grpOptionCbo.Controls.Add(Me.Label4)
        Me.grpOptionCbo.Location = New System.Drawing.Point(0, 0)
        Me.grpOptionCbo.Name = "grpOptionCbo"
        Me.grpOptionCbo.Size = New System.Drawing.Size(1048, 51)
        Me.grpOptionCbo.TabIndex = 115
        Me.grpOptionCbo.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(31, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 13)
        Me.Label11.TabIndex = 129
        Me.Label11.Text = "Compressor"
        '
        'opt6
        '
        Me.opt6.DropDownWidth = 120
        Me.opt6.Location = New System.Drawing.Point(113, 15)
        Me.opt6.Name = "opt6"
        Me.opt6.Size = New System.Drawing.Size(120, 21)
        Me.opt6.TabIndex = 6
        '
        'opt5
        '
        Me.opt5.DropDownWidth = 200
        Me.opt5.Location = New System.Drawing.Point(330, 44)
        Me.opt5.Name = "opt5"
        Me.opt5.Size = New System.Drawing.Size(93, 21)
        Me.opt5.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(241, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 122
        Me.Label8.Text = "5- Refrigerant"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 121
        Me.Label7.Text = "3- Tonnage (Seq No)"
        '
        'opt3
        '
        Me.opt3.DropDownWidth = 200
        Me.opt3.Location = New System.Drawing.Point(129, 71)
        Me.opt3.Name = "opt3"
        Me.opt3.Size = New System.Drawing.Size(93, 21)
        Me.opt3.TabIndex = 3
        '
        'opt2
        '
        Me.opt2.DropDownWidth = 200
        Me.opt2.Location = New System.Drawing.Point(129, 44)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(93, 21)
        Me.opt2.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 118
        Me.Label5.Text = "2- Unit Size"
        '
        'opt4
        '
        Me.opt4.DropDownWidth = 200
        Me.opt4.Location = New System.Drawing.Point(465, 13)
        Me.opt4.Name = "opt4"
        Me.opt4.Size = New System.Drawing.Size(93, 21)
        Me.opt4.TabIndex = 4
        Me.opt4.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(366, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 116
        Me.Label4.Text = "4- System Type"
        Me.Label4.Visible = False
        '
        'grdResult
        '
        Me.grdResult.AllowNavigation = False
        Me.grdResult.AllowSorting = False
        Me.grdResult.AlternatingBackColor = System.Drawing.SystemColors.ControlLight
        Me.grdResult.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.grdResult.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResult.CaptionForeColor = System.Drawing.SystemColors.WindowText
        Me.grdResult.CaptionText = "Unit Run Details"
        Me.grdResult.DataMember = ""
        Me.grdResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResult.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResult.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdResult.Location = New System.Drawing.Point(0, 0)
        Me.grdResult.Name = "grdResult"
        Me.grdResult.Size = New System.Drawing.Size(960, 113)
        Me.grdResult.TabIndex = 107
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(284, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 37)
        Me.Label3.TabIndex = 193
        Me.Label3.Text = "<"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(678, 236)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 37)
        Me.Label6.TabIndex = 194
        Me.Label6.Text = ">"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmHDDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(960, 573)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmHDDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Quavelio HD"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grp_R.ResumeLayout(False)
        Me.grp_R.PerformLayout()
        Me.GRP_F.ResumeLayout(False)
        Me.GRP_F.PerformLayout()
        Me.grpsp_CTop.ResumeLayout(False)
        Me.grpsp_CTop.PerformLayout()
        Me.grp_D.ResumeLayout(False)
        Me.grp_D.PerformLayout()
        Me.grp_E.ResumeLayout(False)
        Me.grp_E.PerformLayout()
        Me.grp_B.ResumeLayout(False)
        Me.grp_B.PerformLayout()
        Me.grpsp_C.ResumeLayout(False)
        Me.grpsp_C.PerformLayout()
        Me.Grp_A.ResumeLayout(False)
        Me.Grp_A.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.grpOptionCbo.ResumeLayout(False)
        Me.grpOptionCbo.PerformLayout()
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
