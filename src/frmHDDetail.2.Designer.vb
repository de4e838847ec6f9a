Partial Class frmHDDetail
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSCFM_R As System.Windows.Forms.Label
    Friend WithEvents tempInput_R As System.Windows.Forms.TextBox
    Friend WithEvents DB_R As System.Windows.Forms.TextBox
    Friend WithEvents SCFM_R As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDB_M As System.Windows.Forms.Label
    Friend WithEvents DB_M As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents grain_M As System.Windows.Forms.TextBox
    Friend WithEvents lblgrain_M As System.Windows.Forms.Label
    Friend WithEvents lblWB_M As System.Windows.Forms.Label
    Friend WithEvents WB_M As System.Windows.Forms.TextBox
    Friend WithEvents lblGrain_E As System.Windows.Forms.Label
    Friend WithEvents SCFM_M As System.Windows.Forms.TextBox
    Friend WithEvents lblSCFM_M As System.Windows.Forms.Label
    Friend WithEvents chkReact As System.Windows.Forms.CheckBox
End Class
