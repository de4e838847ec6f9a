' Windows form that holds arrays of coil, compressor, equipment and option records and a dataset
' for editing unit runs. Its constructor builds the designer controls first and then sets the
' option code of opt(2). It then runs the pricing, label, default-performance, unit-run binding,
' grid-style and model-default steps in that order. Last, it binds grdResult to the UnitRun table
' of EditDS. Dispose releases the designer component container before the base form disposes.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form

    Dim UnitJustLoad As Boolean = True
    ''' <summary>
    ''' In Visual Basic, Dim X(2) sets an upper bound of 2, so each of these coil arrays has three
    ''' slots, indexed 0 to 2.
    ''' </summary>
    Dim Evap_cg(2) As CoilGeometry
    Dim Evap_cp(2) As CoilProperty
    Dim COND_cg(2) As CoilGeometry
    Dim COND_cp(2) As CoilProperty
    Dim ChillWater_cp As CoilProperty
    Dim ChillWater_cg As CoilGeometry
    Dim Postheat_cp As CoilProperty
    Dim postheat_cg As CoilGeometry

    Dim Comp(2) As Compressor

    ''' <summary>
    ''' Upper bound 8 gives nine slots, 0 through 8; in the same way, opt(22) below has 23 slots.
    ''' </summary>
    Dim Flow(8) As Equipment

    Dim opt(22) As UnitOption

    Dim Unitchk As UnitDefaultCheck

    '' constant int for SPAList
    Dim fiSPAList As Integer

    ''' <summary>
    ''' The dataset is created with the form, so it already exists when the constructor binds the
    ''' result grid to it.
    ''' </summary>
    Dim EditDS As New DataSet()
    Dim fsaltitude As Single = 0.0

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This value is assigned before the setup calls that follow, so any of them that read
        ' opt(2) see the code "20".
        opt(2).Optioncode = "20"

        UnitCalculateprice_cbo(99)

        SetUoMRelatedLables()
        SetDefaultPerformanceValue()
        BindUnitRunTable(0L)
        SetResultGridStyle()

        CheckModelDefault()

        ' The grid is bound last, after the unit-run binding and grid-style steps, and the table
        ' name must match a table in EditDS for the binding to resolve.
        grdResult.SetDataBinding(EditDS, "UnitRun")

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True for an explicit Dispose call, and only then is the component container
        ' released; the base Dispose runs in either case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents grdResult As System.Windows.Forms.DataGrid
    Friend WithEvents btnPerformance As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Errorbox As System.Windows.Forms.RichTextBox
    Friend WithEvents lbl_B As System.Windows.Forms.Label
    Friend WithEvents lbl50HZ_A As System.Windows.Forms.Label
    Friend WithEvents grp_B As System.Windows.Forms.GroupBox
    Friend WithEvents lblWB_B As System.Windows.Forms.Label
    Friend WithEvents WB_B As System.Windows.Forms.TextBox
    Friend WithEvents lblDB_B As System.Windows.Forms.Label
    Friend WithEvents lblAPD_B As System.Windows.Forms.Label
    Friend WithEvents DB_B As System.Windows.Forms.TextBox
    Friend WithEvents APD_B As System.Windows.Forms.TextBox
    Friend WithEvents PostStage As System.Windows.Forms.TextBox
    Friend WithEvents PostDT As System.Windows.Forms.TextBox
    Friend WithEvents QT_CondA As System.Windows.Forms.TextBox
    Friend WithEvents txtSST1 As System.Windows.Forms.TextBox
    Friend WithEvents QT_DX As System.Windows.Forms.TextBox
    Friend WithEvents lbl_D As System.Windows.Forms.Label
    Friend WithEvents lbl_A As System.Windows.Forms.Label
    Friend WithEvents txtSCT1 As System.Windows.Forms.TextBox
    Friend WithEvents picCompA As System.Windows.Forms.Label
    Friend WithEvents picPost As System.Windows.Forms.Label
    Friend WithEvents picSAFan As System.Windows.Forms.Label
    Friend WithEvents PicReactFan As System.Windows.Forms.Label
    Friend WithEvents grpsp_C As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
#End Region

End Class
