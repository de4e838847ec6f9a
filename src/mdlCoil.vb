' Holds the program's coil-selection state as module-level fields and turns single-character
' option codes into tube, fin and connection dimensions. The public gs_, gn_ and gi_ fields carry
' the chosen coil options. Config_MainfodOD reads gs_ConnectSZ and gs_CoilPat straight from those
' fields, while the other lookup routines take their code as an argument and return results
' through ByRef parameters. Most lookups leave an output exactly as the caller passed it when the
' code is not matched, so callers should preset those outputs; Config_MainfodOD instead falls back
' to a default pair for an unknown size code. Psychrometric values are obtained through functions
' declared from PsyLib32.DLL, and because Option Strict is off, implicit narrowing conversions and
' late binding on Object fields are allowed.
Option Strict Off
Option Explicit On

Partial Module mdlCoil
    Public Mix As MixedAir
    Public gbIsHotCoil As Boolean
    Private mCG As CoilGeometry
    Private mcp As CoilProperty
    Public fds As DeSuperCoil
    Public SC As SubCooler
    ''' <summary>
    ''' These Private fields are module-level, so each has a single copy for the whole program and
    ''' keeps its value between calls instead of being reset on entry to a procedure; any routine
    ''' that reads one depends on whatever the last writer left there.
    ''' </summary>
    Private mi_CircuitCompr As Integer
    Private mbIsDryCoil As Boolean
    Private mnaix As Single
    Private mnHeadDaix As Single
    Private mnHeadCaix As Single
    Private mnAsubO As Single
    Private mncpa As Single
    Private mndg As Single
    Private mnid As Single
    Private mnOd As Single
    Private mnRad As Single
    Private mnRaw As Single
    Private mnRm As Single
    Private mnRmD As Single
    Private mnRmW As Single
    Private mnExtraCFM As Single
    Private mnSrb As Single
    Private mnso As Single
    Private mnTwm As Single
    Private mnTx As Single
    Private mnwa60 As Single
    Private ms_ErrorMes As String
    Private msErrorMess As String
    Private ms_ProcedureLocation As String
    Private mnFPDFactor As Single
    Private mnAPDFactor As Single
    Public gb_ItAddFinArea1 As Boolean
    Public gb_ITAddFInArea2 As Boolean
    Public gi_RD As Integer
    Public gs_coilapp As String
    ''' <summary>
    ''' Config_MainfodOD reads this pattern code only when gs_ConnectSZ is "0", choosing the
    ''' manifold OD from it.
    ''' </summary>
    Public gs_CoilPat As String
    Public gn_FH As Single 'number of rows of tubes
    Public gn_FL As Single 'tubes in length
    Public gs_TubeType1 As String 'type tube i.e.  "a/d/i/p"
    Public gi_TubesHigh As Integer 'number of tubes high
    Public gn_FinDepth As Single
    Public gn_FaceArea As Single 'coil face width
    Public gs_FinThkMat As String 'fin thickness code
    Public gs_FinTreat As String 'fin coating
    Public gi_FPI As Integer '10 - 16 fins/in
    Public gs_TubeType2 As String
    Public gs_CaseGauge As String
    Public gs_CaseMat As String
    Public gs_CaseType As String
    Public gs_CaseCus As String
    Public gs_CaseCoat As String
    Public gs_ConnectType As String
    ''' <summary>
    ''' Config_MainfodOD maps this single-character size code to connection and manifold ODs; a
    ''' value it does not list gets the same pair as code "3".
    ''' </summary>
    Public gs_ConnectSZ As String
    Public gs_Dist As String
    Public gs_Agency As String
    Public gs_circuitry As String
    Public gs_CoilArrange As String
    Public gs_Coating As String
    Public gn_FinThk As Single 'fin thickness (inches)
    Public gs_FinMaterial As String
    Public gn_WallThk As Single 'tube thickness (inches)
    Private DebugMode As Boolean
    Private recall As Integer
    Private filespec As String
    Private t1wb As Single
    Private t3wb As Single
    Private firsttime As Integer
    Private condense As Integer
    Private help As Integer
    Private S81XFexists As Integer
    Private S81CFexists As Integer
    Private firsttimesummer As Integer
    Private firsttimewinter As Integer
    Private dataexists2 As Integer
    Private dewpointcool As Integer
    Private dewpointwarm As Integer
    Private row As Integer
    Private column As Integer
    Private word As String
    Private lenFlow As Single
    Private lenTrans As Single
    Private lenStack As Single
    Private psfa As Single
    Private PrNoexp As Single
    Private hcf As Single
    Private hcf12 As Single
    Private hcf34 As Single
    Private pcf12 As Single
    Private pcf34 As Single
    Private conductivity As Single
    Private Eff As Single
    Private NTU As Single
    Private NTUcf As Single
    Private Uavg As Single
    Private deltaT As Single
    Private coating12 As Single
    Private coating34 As Single
    Private kcoat As Single
    Private Cmix As Single
    Private C12mix As Single
    Private C34mix As Single
    Private NoPlates As Single
    Private SurArea As Single
    Private Space12 As Single
    Private Space34 As Single
    Private HyDia12 As Single
    Private HyDia34 As Single
    Private HyDia As Single
    Private H As Single
    Private htc12 As Single
    Private htc34 As Single
    Private Tavg As Single
    Private T12avg As Single
    Private T34avg As Single
    Private Q12 As Single
    Private Q34 As Single
    Private Cmax As Single
    Private Cmin As Single
    Private Cp12mix As Single
    Private Cp34mix As Single
    Private G12mix As Single
    Private G34mix As Single
    Private Gmix As Single
    Private kmix As Single
    Private Cpmix As Single
    Private vismix As Single
    Private PrNo As Single
    Private ReNo As Single
    Private ReNo12 As Single
    Private ReNo34 As Single
    Private Tx As Single
    Private Wsat As Single
    Private FlowArea As Single
    Private FlowArea12 As Single
    Private FlowArea34 As Single
    Private lbsair As Single
    Private waterrate As Single
    Private waterrate12 As Single
    Private waterrate3 As Single
    Private VaporPress As Single
    Private vaporpress12 As Single
    Private vaporpress34 As Single
    Private PW As Single
    Private lcgeneral As Single
    Private lcdesign As Single
    Private hrlcshear As Single
    Private hrlcbrake As Single
    Private hrlcamada As Single
    Private lcweld As Single
    Private lcfoilmachine As Single
    Private matcost316 As Single
    Private matcost316thn As Single
    Private matcost304 As Single
    Private matcost304thn As Single
    Private matcost403 As Single
    Private matcostalz As Single
    Private matcostalu As Single
    Private matcoststl As Single
    Private matdens As Single
    Private xy As Single
    Private matcost309 As Single
    Private matcost309thn As Single
    Private wtmatrix As Single
    Private ystress As Single
    Private Maxstress As Single
    Private maxy As Single
    Private linearweld As Single
    Private spotweld As Single
    Private wtinsulated As Single
    Private matcost As Single
    Private totalcostnotinsulated As Single
    Private totalcostinsulated As Single
    Private totexpjointcost As Single
    Private lclinearweld As Single
    Private lcamada As Single
    Private lcweldribs As Single
    Private lcshear As Single
    Private lcbrake As Single
    Private laborcosthousing As Single
    Private entexitloss7512 As Single
    Private entexitloss7534 As Single
    Private RatedFlow As Single
    Private maxexphottrans As Single
    Private maxexpaxial As Single
    ''' <summary>
    ''' Declared as Object, so with Option Strict Off any arithmetic or member access on it is
    ''' late-bound and resolved at run time rather than checked at compile time.
    ''' </summary>
    Private Tsat As Object
    Private printprices As Integer
    Private special79flow As Integer
    Private indirectcool As Integer
    Private drybulb As Single
    Private evapfactor As Single
    Private ss As Integer
    Private nochange As Integer
    Private printindirect As Integer
    Private p12spec As Single
    Private p34spec As Single
    Private tspec As Single
    Private typeflow As String
    Private Flow As String
    Private TNFA As Single
    Private TNFAS As Single
    Private TNFAE As Single
    Private TotalTubes As Single
    Private densmix As Single
    Private PrintValue As Boolean
    Private DBCntrl As Single
    Private areapertubefoot As Single
    Private X As String
    Private Size As Integer

    ''' <summary>
    ''' These Declare statements bind to exported functions of the native PsyLib32.DLL; where an
    ''' Alias is given, the export is found under that upper-case name, otherwise under the declared
    ''' name, and every argument is passed by value as a 4-byte Single or Integer.
    ''' </summary>
    Public Declare Function LCDENSITY Lib "PsyLib32.DLL" (ByVal Temp As Single, ByVal grains As Single, ByVal feet As Integer) As Single
    Public Declare Function LCSatVP Lib "PsyLib32.DLL" Alias "LCSATVP" (ByVal Temp As Single) As Single
    Public Declare Function LCSatGrains Lib "PsyLib32.DLL" Alias "LCSATGRAINS" (ByVal Temp As Single, ByVal feet As Integer) As Single
    Public Declare Function LCRH Lib "PsyLib32.DLL" (ByVal Temp As Single, ByVal grains As Single, ByVal feet As Integer) As Single
    Public Declare Function LCRHtoGR Lib "PsyLib32.DLL" Alias "LCRHTOGR" (ByVal Temp As Single, ByVal rh As Single, ByVal feet As Integer) As Single
    Public Declare Function LCDewpoint Lib "PsyLib32.DLL" Alias "LCDEWPOINT" (ByVal grains As Single, ByVal feet As Integer) As Single
    Public Declare Function LCWetBulb Lib "PsyLib32.DLL" Alias "LCWETBULB" (ByVal Temp As Single, ByVal grains As Single, ByVal feet As Integer) As Single
    Public Declare Function LCWBtoGR Lib "PsyLib32.DLL" Alias "LCWBTOGR" (ByVal Temp As Single, ByVal temp_wet As Single, ByVal feet As Integer) As Single
    Public Declare Function LCEnthalpy Lib "PsyLib32.DLL" Alias "LCENTHALPY" (ByVal Temp As Single, ByVal grains As Single) As Single

    Private Rg As Single = 53.352
    Private RV As Single = 85.778
    Private PSTD As Single = 2116.21
    ''' <summary>
    ''' Maps a tube wall code to a wall thickness in inches and reports through sRifledTubing
    ''' whether that code stands for rifled tubing.
    ''' </summary>
    Public Sub AssignWallThickness(ByVal sCoilPatCode As String, ByVal sTubewallcode As String, ByRef ntubeWallThk As Single, ByRef sRifledTubing As String)

        ' Set first so that the plain-wall codes A to G, which exit right after assigning a
        ' thickness, and any unmatched code all report non-rifled tubing; only the rifled cases
        ' overwrite it with "Y".
        sRifledTubing = "N"

        ' An unmatched code leaves ntubeWallThk at whatever value the caller passed in. Example:
        ' code "E" returns 0.025 with "N", and code "J" returns 0.016 with "Y".
        Select Case sTubewallcode
            Case "A"
                ntubeWallThk = 0.012 : Exit Sub
            Case "B"
                ntubeWallThk = 0.014 : Exit Sub
            Case "C"
                ntubeWallThk = 0.017 : Exit Sub
            Case "D"
                ntubeWallThk = 0.018 : Exit Sub
            Case "E"
                ntubeWallThk = 0.025 : Exit Sub
            Case "F"
                ntubeWallThk = 0.035 : Exit Sub
            Case "G"
                ntubeWallThk = 0.049 : Exit Sub
            Case "I", "K"
                ntubeWallThk = 0.012
                sRifledTubing = "Y"
            Case "J", "L"
                ntubeWallThk = 0.016
                sRifledTubing = "Y"
            ' H is the only code whose thickness depends on the coil pattern: pattern "P" gives
            ' 0.016, and any other pattern gives 0.012; both are marked rifled.
            Case "H"
                Select Case sCoilPatCode
                    Case "P"
                        ntubeWallThk = 0.016
                    Case Else
                        ntubeWallThk = 0.012
                End Select
                sRifledTubing = "Y"
            Case "X"
                ntubeWallThk = 0.016
                sRifledTubing = "Y"
        End Select
    End Sub
    ''' <summary>
    ''' Takes no inputs as parameters; it reads gs_ConnectSZ, and for size "0" also gs_CoilPat, so
    ''' those globals must be set before the call. The manifold OD is usually the next listed size
    ''' above the connection OD, for example size "5" gives 1.125 and 1.375, while sizes "A" and "D"
    ''' use the same value for both.
    ''' </summary>
    Public Sub Config_MainfodOD( _
      ByRef n_ODMani As Single, _
      ByRef n_ODConn As Single)

        If gs_ConnectSZ = "3" Then
            n_ODConn = 0.625
            n_ODMani = 0.75
        ElseIf gs_ConnectSZ = "4" Then
            n_ODConn = 0.875
            n_ODMani = 1.125
        ElseIf gs_ConnectSZ = "5" Then
            n_ODConn = 1.125
            n_ODMani = 1.375
        ElseIf gs_ConnectSZ = "6" Then
            n_ODConn = 1.375
            n_ODMani = 1.625
        ElseIf gs_ConnectSZ = "7" Then
            n_ODConn = 1.625
            n_ODMani = 2.125
        ElseIf gs_ConnectSZ = "8" Then
            n_ODConn = 2.125
            n_ODMani = 2.625
        ElseIf gs_ConnectSZ = "9" Then
            n_ODConn = 2.625
            n_ODMani = 3.125
        ElseIf gs_ConnectSZ = "A" Then
            n_ODConn = 3.125
            n_ODMani = 3.125
        ElseIf gs_ConnectSZ = "0" Then
            n_ODConn = 0
            Select Case gs_CoilPat
                Case "6"
                    n_ODMani = 0.375
                Case "3"
                    n_ODMani = 0.5
                Case "P"
                    n_ODMani = 0.625
                Case "5"
                    n_ODMani = 0.75
                Case "7"
                    n_ODMani = 0.276
            End Select

        ElseIf gs_ConnectSZ = "1" Then
            n_ODConn = 0.375
            n_ODMani = 0.5
        ElseIf gs_ConnectSZ = "2" Then
            n_ODConn = 0.5
            n_ODMani = 0.625
        ElseIf gs_ConnectSZ = "B" Then
            n_ODConn = 0.3125
            n_ODMani = 0.375
        ElseIf gs_ConnectSZ = "C" Then
            n_ODConn = 0.75
            n_ODMani = 0.875
        ElseIf gs_ConnectSZ = "D" Then
            n_ODConn = 4.125
            n_ODMani = 4.125
        ElseIf gs_ConnectSZ = "E" Then
            n_ODConn = 0.1875
            n_ODMani = 0.375
        Else
            n_ODConn = 0.625
            n_ODMani = 0.75
        End If

    End Sub
    ''' <summary>
    ''' Besides thickness, this also sets the fin material code. Two separate Select blocks are used
    ''' because thickness and material group the codes differently: "F" shares 0.006 with "B" but
    ''' gets material "C" where "B" gets "A". A code matched by neither block leaves both outputs
    ''' unchanged.
    ''' </summary>
    Public Sub AssignFinThickness(ByVal s_FinThkMat As String, ByRef n_FinThk As Single, ByRef s_FinMaterial As String)
        '************************************************************************************************
        'DESCRIPTION:
        '   This sub will assign the Fin thickness
        '************************************************************************************************

        Select Case s_FinThkMat
            Case "A"
                n_FinThk = 0.0045
            Case "J"
                n_FinThk = 0.0055
            Case "B", "F"
                n_FinThk = 0.006
            Case "C"
                n_FinThk = 0.0075
            Case "D"
                n_FinThk = 0.01
            Case "P"
                n_FinThk = 0.0065
        End Select
        Select Case s_FinThkMat
            Case "A", "B", "C", "D", "P", "J"
                s_FinMaterial = "A"
            Case "F"
                s_FinMaterial = "C"
        End Select
    End Sub
    ''' <summary>
    ''' Maps a connection size code to a connection OD in c, a larger second diameter in d and a
    ''' text label in des. This table differs from Config_MainfodOD for codes "3", "A", "C", "D" and
    ''' "E" (code "3" gives 0.875 here but a 0.75 manifold there), so a change to one table does not
    ''' carry over to the other.
    ''' </summary>
    Public Sub CC_GetConnectionHeader _
      (ByVal X As String, _
       ByRef c As Single, _
       ByRef d As Single, _
       ByRef des As String)
        ' The code is trimmed first, so a padded value such as " 4" still matches. There is no
        ' Case Else, so "0" or any unlisted code leaves c, d and des exactly as the caller passed
        ' them.
        Select Case Trim(X)
            Case "1"
                c = 0.375
                d = 0.5
                des = "3/8 OD"
            Case "2"
                c = 0.5
                d = 0.625
                des = "1/2 OD"
            Case "3"
                c = 0.625
                d = 0.875
                des = "5/8 OD"
            Case "4"
                c = 0.875
                d = 1.125
                des = "7/8 OD"
            Case "5"
                c = 1.125
                d = 1.375
                des = "1 1/8 OD"
            Case "6"
                c = 1.375
                d = 1.625
                des = "1 3/8 OD"
            Case "7"
                c = 1.625
                d = 2.125
                des = "1 5/8 OD"
            Case "8"
                c = 2.125
                d = 2.625
                des = "2 1/8 OD"
            Case "9"
                c = 2.625
                d = 3.125
                des = "2 5/8 OD"
            Case "A"
                c = 3.125
                d = 3.625
                des = "3 1/8 OD"
            Case "B"
                c = 0.3125
                d = 0.375
                des = "5/16 OD"
            Case "C"
                c = 0.75
                d = 1.125
                des = "3/4 OD"
            Case "D"
                c = 4.125
                d = 4.25
                des = "4 1/8 OD"
            Case "E"
                c = 0.1875
                d = 0.3125
                des = "3/16 OD"
        End Select

    End Sub
End Module
