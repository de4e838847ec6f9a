' Holds the shared state and fitted engineering formulas behind the unit selection screens. It
' keeps three OLE DB connections whose connection strings are filled in at startup, several
' module-wide settings, and curve-fit functions for enthalpy wheels and fans. Main must assign the
' connection strings before any form runs, and GetHeatSizeCode depends on that as it opens and
' closes the main connection around its own query. The wheel and fan routines are pure
' calculations. Each picks a coefficient set from a depth or fan model and evaluates a fixed
' formula, giving 0 or an unchanged output when the key matches nothing. The structures at the end
' are plain value records for component results, unit defaults and priced options.
Imports System.Data.OleDb
Module mdlUnit
    'for connect to main database
    Public oledbQuaveLioConn As New OleDbConnection
    ''' <summary>
    ''' Connection to the separate pricing database. Main configures it with the same provider and
    ''' the same kind of password entry as the main connection.
    ''' </summary>
    Public oledbPriceConn As New OleDbConnection
    ''' <summary>
    ''' Customer database connection. Unlike the other two, its connection string in Main carries no
    ''' password entry.
    ''' </summary>
    Public oledbCustConn As New OleDbConnection
    'variable
    Public UnitofMeasure As String = "IP"
    Public gsaltitude As Integer = 0
    Public AccessLevel As Integer = 0
    Public gb_DisplayOption As Boolean = True

    ''' <summary>
    ''' Startup entry point. It fills in the three connection strings, builds the window title from
    ''' the product version, and then hands control to the about form's message loop. The program
    ''' ends when that form closes.
    ''' </summary>
    Sub Main()
        ' Each database file is looked up in a Database folder beside the executable. The path
        ' therefore follows the install location rather than the current working directory.
        oledbQuaveLioConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Application.StartupPath & "\Database\JalberaHCUc.mdb; Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        oledbPriceConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Application.StartupPath & "\Database\JalberaHCUcPrice.mdb; Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        oledbCustConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Application.StartupPath & "\Database\JalberaCustomer_HCUc.mdb"
        Dim fAbout As New frmAbout()
        ' The title takes Application.ProductVersion, so it tracks the assembly's product version
        ' without any change to this code.
        fAbout.Text = "Jalbera QuaveLio Products - HD Module - " + Application.ProductVersion
        Application.Run(fAbout)
    End Sub

    ''' <summary>
    ''' Looks up the heat size codes recorded for a unit size and heat type. The unit type selects
    ''' the table. It returns every matching HeatSizeCode joined with a semicolon after each one:
    ''' two rows X and Y give "X;Y;", and no rows give an empty string. Item7 and Item9 are used
    ''' only for HCU units.
    ''' </summary>
    Function GetHeatSizeCode(ByVal unittype As String, ByVal unitsize As String, ByVal HeatType As String, ByVal Item7 As String, ByVal Item9 As String) As String
        Dim rs As OleDbDataReader
        Dim cmd As New OleDbCommand()
        Dim str As String = ""
        ' Collapses the heat type to the key stored in the tables. E stays E; G, S, L and P all
        ' become G; anything else, including an empty string, becomes 0. For example, an input of
        ' S is queried as HeatType G.
        Select Case HeatType
            Case "E"
                HeatType = "E"
            Case "G", "S", "L", "P"
                HeatType = "G"
            Case Else
                HeatType = "0"
        End Select
        ' Open is called on the shared connection before the Try. The connection must therefore be
        ' closed on entry, because an already open connection makes Open throw before any query
        ' runs, and that error is not caught here.
        cmd.Connection = oledbQuaveLioConn
        cmd.Connection.Open()
        Try
            ' The unit type chooses the lookup table, and only HCU adds the Item7 and Item9
            ' filters. A unit type that matches no case leaves the command without text.
            ' ExecuteReader then raises an error, the Catch absorbs it, and the function returns
            ' an empty string.
            Select Case unittype
                Case "ERV"
                    cmd.CommandText = "Select [HeatSizeCode] from [ERVProcessMinSCFM] Where [UnitSize]= ? And [HeatType] = ?"
                    ' OLE DB parameters here are positional. The order of the AddWithValue calls
                    ' must match the order of the ? markers, and the names given are only labels.
                    ' A unit size of Nothing is sent as an empty string.
                    cmd.Parameters.AddWithValue("@UnitSize", If(unitsize, ""))
                    cmd.Parameters.AddWithValue("@HeatType", HeatType)
                Case "HCU"
                    ' The query text is two literals joined with &, giving four positional markers
                    ' that the four parameters below fill in order.
                    cmd.CommandText = "Select [HeatSizeCode] from [HCUProcessMinSCFM] Where [UnitSize]= ? And [HeatType] = ? " & " and [Item7] like ? and [Item9] like ?"
                    cmd.Parameters.AddWithValue("@UnitSize", If(unitsize, ""))
                    cmd.Parameters.AddWithValue("@HeatType", HeatType)
                    ' Item7 and Item9 are wrapped in percent wildcards for LIKE. A stored value
                    ' therefore matches whenever it contains the given text anywhere, and an empty
                    ' input matches every non-null value.
                    cmd.Parameters.AddWithValue("@Item7", "%" & Item7 & "%")
                    cmd.Parameters.AddWithValue("@Item9", "%" & Item9 & "%")
                Case "EPX"
                    cmd.CommandText = "Select [HeatSizeCode] from [EPXProcessMinSCFM] Where [UnitSize]= ? And [HeatType] = ?"
                    cmd.Parameters.AddWithValue("@UnitSize", If(unitsize, ""))
                    cmd.Parameters.AddWithValue("@HeatType", HeatType)
                ' These six unit types share one table and use the same two-parameter lookup as
                ' ERV and EPX.
                Case "ABS", "ABT", "AWS", "AWT", "AWB", "AWC"
                    cmd.CommandText = "Select [HeatSizeCode] from [ACSProcessMinSCFM] Where [UnitSize]= ? And [HeatType] = ?"
                    cmd.Parameters.AddWithValue("@UnitSize", If(unitsize, ""))
                    cmd.Parameters.AddWithValue("@HeatType", HeatType)
            End Select
            ' Rows are read to the end. Once any row is found, the result string always finishes
            ' with a semicolon.
            rs = cmd.ExecuteReader
            While rs.Read
                ' rs(0) reads the first column by position, which is HeatSizeCode in every query
                ' above.
                str = str & rs(0) & ";"
            End While
            rs.Close()
        Catch ex As Exception

        End Try
        ' This line is reached whether or not the query inside the Try failed, because the Catch
        ' takes every exception. The connection is therefore closed again for the next caller.
        cmd.Connection.Close()
        Return str
    End Function

    ''' <summary>
    ''' Computes the pressure drop across an enthalpy wheel from its face velocity, SCFM divided by
    ''' face area. Each supported depth has its own fitted curve, and the result is written into PD
    ''' by reference. Only depths 4 and 6 are handled, so any other depth leaves the caller's PD
    ''' unchanged.
    ''' </summary>
    Sub EnthalpyWheelPressureDrop(ByVal depth As Single, ByVal facearea As Single, ByVal SCFM As Single, ByRef PD As Single)
        Dim aa As Double
        Dim bb As Double
        Dim cc As Double
        Dim dd As Single
        ' Depth 4 uses a reciprocal fit. For 2000 SCFM over a face area of 4, dd is 500 and the
        ' bracket is about -0.0466 + 0.9757 + 0.2070 = 1.1361, so PD is about 0.880. Face area
        ' must be nonzero, and dd must be positive for Math.Log.
        If depth = 4 Then
            aa = -0.0466092
            bb = 78.49853911
            cc = 2314.473781
            dd = SCFM / facearea
            PD = 1 / (aa + bb * Math.Log(dd) / dd + cc / dd ^ 1.5)
        ElseIf depth = 6 Then
            aa = 0.018972236
            bb = 0.001394992
            cc = -1681.83124
            dd = SCFM / facearea
            PD = aa + bb * dd + cc / dd ^ 2
        End If
    End Sub
    ''' <summary>
    ''' Returns the Es value for an enthalpy wheel as a fraction. It uses a rational fit in face
    ''' velocity (cfm per face area) and a flow ratio, with one coefficient set for each supported
    ''' depth.
    ''' </summary>
    Function EnthalpyWheelEs(ByVal ew_depth As Single, ByVal ew_facearea As Single, ByVal cfm As Single, ByVal ratio As Single) As Single
        Dim aa, bb, cc, dd, f, g, h, i, j, k, l As Double
        ' cfmper and rat are Single while the coefficients are Double. The expression is therefore
        ' evaluated in Double and narrowed to Single when it is stored in value.
        Dim cfmper, rat, value As Single
        ' Depths other than 4 and 6 leave every coefficient at zero. The numerator is then 0 and
        ' the denominator 1, so the function returns 0.
        If ew_depth = 4 Then
            aa = 64.49514406
            bb = -0.00054916
            cc = 0.014529662
            dd = -1.21553698
            f = -23.2113878
            g = 3.27131E-07
            h = 0.00000504965
            i = 1.00458745
            j = 37.80446499
            k = 0.000838727
            l = -0.02740853
        ElseIf ew_depth = 6 Then
            aa = 89.66086368
            bb = -0.00074893
            cc = -0.05748546
            dd = -1.02383319
            f = -63.2796008
            g = 0.000000186891
            h = 0.0000141055
            i = 0.598728595
            j = 29.93691031
            k = 0.000647745
            l = 0.022847759
        End If

        ' Face area must be nonzero. Both numerator and denominator are quadratic in face velocity
        ' and ratio, each with one cross term.
        cfmper = cfm / ew_facearea
        rat = ratio
        ' Worked case at depth 4 with cfmper 500 and rat 1. The numerator is about 64.50 + 7.26 -
        ' 23.21 + 1.26 + 37.80 - 13.70 = 73.91. The denominator is about 1 - 0.27 - 1.22 + 0.08 +
        ' 1.00 + 0.42 = 1.016. That gives a value of about 72.8.
        value = (aa + cc * cfmper + f * rat + h * cfmper ^ 2 + j * rat ^ 2 + l * cfmper * rat) / (1 + _
           bb * cfmper + dd * rat + g * cfmper ^ 2 + i * rat ^ 2 + k * cfmper * rat)

        ' Dividing by 100 gives the fraction that callers receive. The example above returns about
        ' 0.728.
        EnthalpyWheelEs = value / 100
    End Function

    ''' <summary>
    ''' Returns the El value for an enthalpy wheel as a fraction. It uses a cubic fit in the flow
    ''' ratio and in the reciprocal of face velocity, with coefficients chosen by depth.
    ''' </summary>
    Function EnthalpyWheelEl(ByVal ew_depth As Single, ByVal ew_facearea As Single, ByVal cfm As Single, ByVal ratio As Single) As Single
        Dim aa, bb, cc, dd, f, g, h, i, j, k As Double
        Dim cfmper, rat, value As Single
        ' Depths 4 and 6 each have a full ten-coefficient set. There is no denominator here, so
        ' any other depth sums zero terms and returns 0.
        If ew_depth = 4 Then
            aa = 101.2013356
            bb = 47564.61988
            cc = -192.043005
            dd = -25500000
            f = 68.51954787
            g = 77106.31361
            h = 2679260000
            i = 12.90388335
            j = -50478.7841
            k = 2515580
        ElseIf ew_depth = 6 Then
            aa = 76.50897571
            bb = 62186.06641
            cc = -105.196089
            dd = -32713000
            f = -30.6585222
            g = 63998.54444
            h = 4020020000
            i = 48.46836681
            j = -41207.0936
            k = 2532190
        End If

        ' Face velocity appears only as a divisor. Both face area and cfm must be nonzero for the
        ' result to be finite.
        cfmper = cfm / ew_facearea
        rat = ratio
        ' Worked case at depth 4 with cfmper 500 and rat 1: 101.20 + 95.13 - 192.04 - 102.00 +
        ' 68.52 + 154.21 + 21.43 + 12.90 - 100.96 + 10.06 is about 68.45. The function therefore
        ' returns about 0.685.
        value = (aa + bb / cfmper + cc * rat + dd / cfmper ^ 2 + f * rat ^ 2 + g * rat _
            / cfmper + h / cfmper ^ 3 + i * rat ^ 3 + j * rat ^ 2 / cfmper + k * rat / _
            cfmper ^ 2)

        EnthalpyWheelEl = value / 100
    End Function
    'bhp_beltloss
    Function BHP_BeltLoss(ByVal BHP As Single) As Single
        Dim a As Single = 9.027
        Dim b As Single = -3.351
        Dim c As Single = 1.032
        Dim d As Single = -0.178
        Dim E As Single = 0.01303
        Dim loss As Single
        Dim lnX As Single
        lnX = Math.Log(BHP)
        loss = a + b * lnX + c * lnX ^ 2 + d * lnX ^ 3 + E * lnX ^ 4
        Return BHP * (1 + loss / 100)
    End Function

    ''' <summary>
    ''' Estimates fan brake horsepower for a named fan model. It uses a ten-term cubic surface in
    ''' airflow x = SCFM and static pressure y = TSP, made of constant, linear, squared, cross and
    ''' cubic terms. An unknown model leaves all coefficients at zero and returns 0. The result is
    ''' rounded to two decimals.
    ''' </summary>
    Function FanScfmTsp_BHP(ByVal FanModel As String, ByVal SCFM As Single, ByVal TSP As Single, ByVal Altitude As Single) As Single
        Dim value As Single
        ' The coefficients are declared Single, so any literal with more than about seven
        ' significant digits is rounded to Single precision when it is assigned.
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim E As Single
        Dim f As Single
        Dim g As Single
        Dim h As Single
        Dim i As Single
        Dim j As Single
        Dim x As Single = SCFM
        Dim y As Single = TSP
        ' Model names are compared as whole strings. A name with extra or missing spaces falls
        ' through every case and leaves the coefficients at zero.
        Select Case FanModel
            Case "G10 FC"
                a = -0.02718315
                b = -0.000024566
                c = 0.12247165
                d = 1.21984E-08
                E = 0.023861278
                f = 0.000212503
                g = 0.0000000000272099
                h = -0.00033303
                i = 0.00000566693
                j = -0.000000013120000000000001
            Case "G12-9 FC"
                a = 0.007366363
                b = -0.000035911
                c = 0.051135663
                d = 0.0000000376838
                E = 0.041125473
                f = 0.000120428
                g = 0.0000000000122079
                h = -0.00182436
                i = -0.0000049666
                j = 0.0000000142307
            Case "G12 FC"
                a = -0.03201695
                b = 0.0000369895
                c = 0.111246035
                d = -0.00000005823
                E = 0.033682913
                f = 0.000232145
                g = 0.0000000000269041
                h = -0.00087449
                i = 0.0000023308
                j = -0.000000020260000000000001
            Case "ATLI 15-11"
                a = -0.10341776
                b = 0.0000253494
                c = 0.20692883
                d = -0.0000000038743
                E = 0.06574815
                f = 0.0000823818
                g = 0.0000000000135823
                h = -0.00114886
                i = -0.0000027084
                j = 0.00000000252523
            Case "ATLI 18-18"
                a = -0.24567693
                b = 0.0000976606
                c = 0.34982648
                d = -0.000000020155
                E = 0.1264051
                f = 0.0000849036
                g = 0.00000000000569113
                h = -0.00441714
                i = 0.000000016702200000000002
                j = -0.00000000036190000000000004
            Case "ATLI 18-13"
                a = -0.11016822
                b = 0.0000135235
                c = 0.32396734
                d = -0.0000000039855
                E = 0.10723938
                f = 0.0000772909
                g = 0.000000000007042599999999999
                h = -0.00324431
                i = -0.00000042881
                j = -0.0000000002679
            Case "MVP 30"
                a = -0.6659092
                b = 0.0000766964
                c = 0.79825974
                d = -0.00000000035414
                E = 0.14687638
                f = 0.0000409271
                g = 0.0000000000009721069999999999
                h = -0.00222237
                i = -0.0000028967
                j = 0.0000000038032599999999995
            Case "MVP 33"
                a = 0.24378003
                b = -0.00013441
                c = 0.6013371
                d = 0.0000000212459
                E = 0.28555027
                f = 0.0000322275
                g = -.000000000000436290
                h = 0.00149137
                i = -0.00001584
                j = 0.00000000738441
            Case "MVP 27"
                a = 0.1652421
                b = -0.00015116
                c = 0.43580586
                d = 0.0000000214073
                E = 0.076085635
                f = 0.000105514
                g = 0.0000000000005693139999999999
                h = -0.0009518
                i = -0.0000018032
                j = 0.0000000023808399999999997
            Case "ATZAF 12-12"
                a = -0.04439018
                b = 0.00000805613
                c = 0.104888156
                d = 0.00000000783068
                E = 0.025369504
                f = 0.00011257
                g = 0.0000000000206526
                h = -0.00103451
                i = 0.00000102005
                j = 0.000000001209910000000001
            Case "ATZAF 15-15"
                a = 0.274315
                b = -0.00030343
                c = 0.067719676
                d = 0.0000000628457
                E = 0.007703275
                f = 0.000219975
                g = 0.0000000000085527799999999996
                h = 0.00011727
                i = 0.0000010166999999999999
                j = -0.000000011188000000000001
            Case "ATZAF 18-18"
                a = -0.19795008
                b = 0.0000302848
                c = 0.31436917
                d = 0.00000000136574
                E = 0.029866355
                f = 0.0000888638
                g = 0.00000000000573319
                h = 0.00055272
                i = -0.0000004131
                j = 0.000000001919310000000001
            Case "ATZAF 20-20"
                a = -0.15851253
                b = 0.00000781989
                c = 0.4178131
                d = 0.00000000327867
                E = 0.1161683
                f = 0.0000538365
                g = 0.00000000000267808
                h = -0.00090993
                i = -0.0000049595
                j = 0.00000000322784
            Case "ATLI 15-15"
                a = -0.10065447
                b = -0.00006001499999999999
                c = 0.47295535
                d = 0.0000000138352
                E = 0.09630324
                f = 0.0000523763
                g = 0.0000000000057782
                h = 0.004298275
                i = -0.00001202
                j = 0.00000000695052
            Case "ATLI 10-10"
                a = -0.07045418
                b = -0.000035445
                c = 0.27780193
                d = 0.000000023426
                E = 0.0772408
                f = -0.000013612
                g = 0.0000000000367315
                h = -0.00053646
                i = -0.0000075381
                j = 0.000000011788800000000001
            Case "EPF 122"
                a = 10.611218
                b = -0.00952742
                c = -2.629417
                d = 0.00000284301
                E = 0.23241615
                f = 0.001784239
                g = -.00000000024317
                h = -0.00565293
                i = -0.000067311
                j = -0.0000002379
            Case "EPF 165"
                a = 11.701949
                b = -0.00607437
                c = -2.7617502
                d = 0.00000104525
                E = 0.24475522
                f = 0.001156819
                g = -.000000000044834
                h = -0.00650884
                i = -0.000037192
                j = -0.00000008363
            Case "EPF 182"
                a = 16.403843
                b = -0.00533979
                c = -3.796003
                d = 0.00000057750200000000005
                E = 0.3626232
                f = 0.000972175
                g = -.00000000001470
                h = -0.0085536
                i = -0.000037162
                j = -0.000000040960000000000005
            Case "EPF 222"
                a = -3.040206
                b = 0.000627337
                c = 0.87705326
                d = -.000000043861
                E = 0.017388765
                f = 0.0000405163
                g = 0.00000000000337379
                h = -0.000020464
                i = 0.0000005109389999999999
                j = 0.0000000051539
            Case "EPF 245"
                a = 8.619788
                b = -0.00156225
                c = -2.1470628
                d = 0.0000000932271
                E = 0.20233272
                f = 0.00044751
                g = -.000000000000055979
                h = -0.00634582
                i = -0.0000085123
                j = -0.0000000094549
            Case "EPF 270"
                a = -2.269309
                b = 0.000335435
                c = 0.97089136
                d = -.000000015659
                E = 0.019306423
                f = 0.0000630228
                g = 0.00000000000135493
                h = 0.005532596
                i = -0.0000027727
                j = 0.00000000381329
            Case "EPF 300"
                a = 19.699661
                b = -0.00238178
                c = -4.963051
                d = 0.000000096323
                E = 0.56744677
                f = 0.000553326
                g = -.00000000000058016
                h = -0.0108433
                i = -0.000022301
                j = -0.0000000071917
        End Select
        ' For G10 FC at SCFM 2000 and TSP 1, the ten terms are about -0.027 - 0.049 + 0.122 +
        ' 0.049 + 0.024 + 0.425 + 0.218 - 0.0003 + 0.011 - 0.052. They sum to about 0.72, which is
        ' returned as 0.72.
        value = a + b * x + c * y + d * x ^ 2 + E * y ^ 2 + f * x * y _
                + g * x ^ 3 + h * y ^ 3 + i * x * y ^ 2 + j * x ^ 2 * y
        Return Math.Round(value, 2)
    End Function

    ''' <summary>
    ''' Estimates fan speed for a named model with exactly the same ten-term cubic in SCFM and TSP
    ''' as FanScfmTsp_BHP, using its own coefficient table. The result is rounded to a whole number,
    ''' and an unknown model returns 0.
    ''' </summary>
    Function FanScfmTsp_RPM(ByVal FanModel As String, ByVal SCFM As Single, ByVal TSP As Single, ByVal Altitude As Single) As Single
        Dim value As Single
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim E As Single
        Dim f As Single
        Dim g As Single
        Dim h As Single
        Dim i As Single
        Dim j As Single
        Dim x As Single = SCFM
        Dim y As Single = TSP
        ' The model names here must stay in step with those in FanScfmTsp_BHP and FanTspBhp_Scfm.
        ' A model added to one table but not another yields 0 from the function that lacks it.
        Select Case FanModel
            Case "G10 FC"
                a = 379.3849
                b = 0.16086127
                c = 526.73035
                d = -0.000071923
                E = -63.37263
                f = 0.020578684
                g = 0.0000000132743
                h = 3.5821853
                i = 0.002949805
                j = -0.000010493
            Case "G12-9 FC"
                a = 324.21808
                b = 0.14238493
                c = 486.1415
                d = -0.000073665
                E = -59.950172
                f = 0.016199894
                g = 0.0000000126555
                h = 3.4227123
                i = 0.002866164
                j = -0.000008541400000000001
            Case "G12 FC"
                a = 329.20755
                b = 0.17610434
                c = 475.84348
                d = -0.000093729
                E = -57.876274
                f = 0.022371013
                g = 0.0000000147937
                h = 3.3045356
                i = 0.002505101
                j = -0.000008637800000000001
            Case "ATLI 15-11"
                a = 870.1113
                b = -0.3665327
                c = 369.52747
                d = 0.0000737336
                E = -31.412165
                f = -0.0063785
                g = -0.0000000029242
                h = 0.57977206
                i = 0.0036616
                j = -0.0000039898
            Case "ATLI 18-18"
                a = 377.31247
                b = -0.05859575
                c = 356.20792
                d = 0.00000908516
                E = -34.006813
                f = -0.00422486
                g = -0.000000000023630000000000004
                h = 0.8799363
                i = 0.0024898
                j = -0.0000017561
            Case "ATLI 18-13"
                a = 419.45532
                b = -0.09335794
                c = 356.199
                d = 0.0000177185
                E = -29.757004
                f = -0.01017409
                g = -0.00000000037334
                h = 0.6601199
                i = 0.0025913930000000003
                j = -0.0000017398999999999998
            Case "MVP 30"
                a = 353.04312
                b = -0.02304747
                c = 344.04074
                d = 0.00000862299
                E = -6.90392
                f = -0.02733806
                g = -0.00000000020409
                h = -0.08513354
                i = 0.0007134519999999999
                j = 0.0000004998349999999999
            Case "MVP 33"
                a = 304.2428
                b = -0.0115312
                c = 304.5216
                d = 0.00000479195
                E = -3.5590744
                f = -0.02035053
                g = -0.00000000010862
                h = 0.09867468500000001
                i = 0.0000985484
                j = 0.000000452419
            Case "MVP 27"
                a = 391.1379
                b = -0.00459863
                c = 302.82324
                d = 0.00000969016
                E = -5.6844883
                f = -0.02335994
                g = -0.000000000289390000000000
                h = 0.16051205
                i = 0.000105437
                j = 0.00000068753399999999996
            Case "ATZAF 12-12"
                a = 607.0539
                b = 0.10922633
                c = 585.0718
                d = 0.0000748738
                E = -36.566032
                f = -0.06837541
                g = -0.0000000042065
                h = 1.0523094
                i = 0.004123827
                j = 0.0000006994419999999999
            Case "ATZAF 15-15"
                a = 591.0801
                b = -0.0331136
                c = 423.08383
                d = 0.0000501533
                E = -28.136055
                f = -0.01706265
                g = -0.0000000023801
                h = 0.747723
                i = 0.0022762940000000003
                j = -0.0000024492
            Case "ATZAF 18-18"
                a = 420.09274
                b = 0.06827667000000001
                c = 397.05188
                d = 0.00000933878
                E = -20.407593
                f = -0.03191523
                g = -0.00000000016254
                h = 0.37989345
                i = 0.001917127
                j = 0.00000040473800000000007
            Case "ATZAF 20-20"
                a = 416.0853
                b = -0.00133112
                c = 445.07782
                d = 0.0000104616
                E = -25.986204
                f = -0.03163638
                g = -0.00000000027465
                h = 0.87260836
                i = 0.001281395
                j = 0.000000632119
            Case "ATLI 15-15"
                a = 372.8622
                b = -0.02441319
                c = 373.15298
                d = 0.00000589338
                E = -32.056103
                f = -0.00825369
                g = 0.00000000005070020000000001
                h = 0.9929865
                i = 0.001968179
                j = -0.0000011557
            Case "ATLI 10-10"
                a = 568.61707
                b = -0.09960985
                c = 528.07495
                d = 0.0000689748
                E = -33.613438
                f = -0.05752018
                g = -0.000000002583
                h = 0.8369089
                i = 0.0051280930000000005
                j = -0.0000028756
            Case "EPF 122"
                a = 5321.3896
                b = -3.5656974
                c = -617.3071
                d = 0.001349422
                E = 67.90942
                f = 0.57463026
                g = -0.00000013043
                h = -1.5487602
                i = -0.02485226
                j = -0.000091712
            Case "EPF 165"
                a = 79.37386
                b = 0.48353428
                c = 515.3634
                d = 0.00000722019
                E = -27.083796
                f = -0.08051255
                g = -0.00000000043492
                h = 0.78881276
                i = 0.0026913380000000004
                j = 0.000004545930000000001
            Case "EPF 182"
                a = 1364.3481
                b = -0.15714984
                c = 186.436
                d = 0.0000468474
                E = 3.299466
                f = -0.00096108
                g = -0.0000000016729
                h = 0.06852757
                i = -0.00113142
                j = -0.00000019095000000000003
            Case "EPF 222"
                a = 166.47565
                b = 0.1089087
                c = 345.10608
                d = 0.00000292628
                E = -14.00131
                f = -0.02399165
                g = -0.000000000075913
                h = 0.49096608
                i = 0.00038785099999999994
                j = 0.000000679976
            Case "EPF 245"
                a = 246.12851
                b = 0.07084298
                c = 284.936
                d = 0.00000252857
                E = -13.58909
                f = -0.01483318
                g = -0.000000000048238
                h = 0.3909895
                i = 0.000504899
                j = 0.00000026346699999999994
            Case "EPF 270"
                a = -1551.2882
                b = 0.32303584
                c = 712.8317
                d = -0.000012042
                E = -47.70974
                f = -0.05708049
                g = 0.000000000201117
                h = 1.6186664000000002
                i = 0.0018682880000000003
                j = 0.0000013788200000000001
            Case "EPF 300"
                a = 2430.7644
                b = -0.2362492
                c = -306.3159
                d = 0.000012112
                E = 33.49429
                f = 0.03550089
                g = -0.00000000016371
                h = -0.7778552
                i = -0.00156914
                j = -0.0000007613
        End Select
        ' For G10 FC at SCFM 2000 and TSP 1, the terms are about 379.4 + 321.7 + 526.7 - 287.7 -
        ' 63.4 + 41.2 + 106.2 + 3.6 + 5.9 - 42.0. That gives about 991.6, returned as 992.
        value = a + b * x + c * y + d * x ^ 2 + E * y ^ 2 + f * x * y _
                + g * x ^ 3 + h * y ^ 3 + i * x * y ^ 2 + j * x ^ 2 * y
        Return Math.Round(value, 0)
    End Function
    ''' <summary>
    ''' Works the fan curve in reverse, estimating SCFM from static pressure and brake horsepower.
    ''' Each model sets its ten coefficients plus an equation tag that picks one of three formula
    ''' shapes to evaluate. The result is rounded to a whole number.
    ''' </summary>
    Function FanTspBhp_Scfm(ByVal FanModel As String, ByVal TSP As Single, ByVal BHP As Single, ByVal Altitude As Single) As Single

        Dim a, b, c As Single
        ' The tag selects the formula below. It stays empty for an unknown model, so no branch
        ' runs, value keeps its default of 0, and the function returns 0.
        Dim _equationNo As String = ""
        Dim d, E, f, g, h, i, j As Single
        ' Here x is TSP and y is BHP. These roles differ from the forward fan functions, where x
        ' is airflow and y is pressure.
        Dim x As Single = TSP
        Dim y As Single = BHP
        Dim value As Single
        Select Case FanModel
            Case "G10 FC"
                a = 3647.3118
                b = -1254.2238
                c = 1258.9911
                d = 79.47571
                E = -21.175272
                f = 388.9367
                g = 3.939292
                h = -31.284037
                i = 160.0246
                j = -96.056625
                _equationNo = "313"
            Case "G12-9 FC"
                a = 3677.2678
                b = -904.496
                c = 1412.8845
                d = 41.087067
                E = 212.08377
                f = 138.32706
                g = -2.2194264
                h = 13.786702
                i = -14.362935
                j = 2.3058355
                _equationNo = "313"
            Case "G12 FC"
                a = 4566.962
                b = -1627.9003
                c = 1402.4728
                d = 61.454464
                E = -338.17584
                f = 753.8283
                g = 15.031568
                h = -106.71787
                i = 385.61267
                j = -203.11237
                _equationNo = "313"
            Case "ATLI 15-11"
                a = 4346.3413
                b = -1874.433
                c = 162.98093
                d = -7.7951455
                E = 2072.949
                f = 354.53888
                g = -0.23127934
                h = 0.026424376
                i = -0.00138635
                j = 0.1516399
                _equationNo = "1127"
            Case "ATLI 18-18"
                a = 6363.1553
                b = -4058.5708
                c = 441.7945
                d = -24.685438
                E = 3220.9907
                f = 564.6794
                g = -0.36956325
                h = 0.053095866
                i = -0.00326223
                j = 0.20547718
                _equationNo = "1127"
            Case "ATLI 18-13"
                a = 5617.0674
                b = -3167.6516
                c = 285.0199
                d = -14.255861
                E = 2922.699
                f = 591.5857
                g = -0.32338828
                h = 0.04002462
                i = -0.00224578
                j = 0.2294251
                _equationNo = "1127"
            Case "MVP 30"
                a = 11044.183
                b = -6199.891
                c = 2324.1626
                d = -556.0457
                E = -92.79154
                f = 3688.4758
                g = -14.837888
                h = 391.73502
                i = -852.04626
                j = 249.11699
                _equationNo = "313"
            Case "MVP 33"
                a = 11885.066
                b = -7677.8975
                c = 4311.5195
                d = -715.14935
                E = -995.03174
                f = 4176.9507
                g = -78.12604
                h = 1011.0626
                i = -1554.3918
                j = 641.15045
                _equationNo = "313"
            Case "MVP 27"
                a = 6400.923
                b = -3821.646
                c = 6762.7554
                d = 1088.1893
                E = 1333.9958
                f = -2729.572
                g = 46.41948
                h = -809.1166
                i = 1621.0919
                j = -623.4471
                _equationNo = "313"
            Case "ATZAF 12-12"
                a = 3632.0728
                b = -740.1169
                c = 1183.1736
                d = -14.133926
                E = 175.3749
                f = 297.4666
                g = 1.25953
                h = 26.641968
                i = -26.545961
                j = -5.1172934
                _equationNo = "313"
            Case "ATZAF 15-15"
                a = 4469.5986
                b = -1274.1567
                c = 1695.443
                d = 43.70573
                E = 144.18797
                f = 302.15158
                g = 2.7718852
                h = 0.15925144
                i = 71.45554
                j = -44.28494
                _equationNo = "313"
            Case "ATZAF 18-18"
                a = 5741.386
                b = -1749.5088
                c = 1661.1459
                d = -76.02425
                E = 252.07379
                f = 822.2961
                g = -0.9374735
                h = 81.262886
                i = -151.76854
                j = 29.279657
                _equationNo = "313"
            Case "ATZAF 20-20"
                a = 7783.558
                b = -2846.832
                c = 1634.1661
                d = -426.8987
                E = 115.08212
                f = 2077.943
                g = -10.867386
                h = 237.14279
                i = -553.311
                j = 195.42836
                _equationNo = "313"
            Case "ATLI 15-15"
                a = 6133.3647
                b = -1531.5214
                c = 172.95271
                d = -703.78455
                E = 262.4506
                f = 2293.3354
                g = -27.961138
                h = 329.1826
                i = -951.1338
                j = 406.20392
                _equationNo = "313"
            Case "ATLI 10-10"
                a = 2867.1736
                b = 177.27452
                c = -18.885921
                d = -353.85742
                E = 555.3147
                f = 718.1565
                g = -15.465748
                h = 192.71669
                i = -653.70483
                j = 277.53925
                _equationNo = "313"
            Case "EPF 122"
                a = 2952.4448
                b = -799.5806
                c = 29.927416
                d = 5.4910336
                E = 464.68277
                f = -12.439101
                g = -0.07755288
                h = -0.02421962
                i = 0.004710836
                j = -0.18007103
                _equationNo = "1127"
            Case "EPF 165"
                a = 3150.0144
                b = -964.2187
                c = 1139.9169
                d = 25.899824
                E = -70.82263
                f = 31.322739
                g = 5.4556475
                h = -1.868663
                i = 12.172047
                j = -15.641677
                _equationNo = "310"
            Case "EPF 182"
                a = 2382.3198
                b = -2073.6003
                c = 7998.759
                d = -22.705332
                E = -3738.2222
                f = 993.17316
                g = -2.3038685
                h = 913.76044
                i = -233.10948
                j = 26.864897
                _equationNo = "313"
            Case "EPF 222"
                a = 7543.3867
                b = -2330.7385
                c = 1283.0638
                d = 45.32277
                E = -44.004143
                f = 74.15666
                g = 2.581848
                h = 0.19989914
                i = 1.0385039
                j = -5.8596773
                _equationNo = "310"
            Case "EPF 245"
                a = 8048.537
                b = -2713.8057
                c = 1446.0038
                d = 70.5127
                E = -49.223347
                f = 67.95888
                g = 15.098799
                h = 0.24755013
                i = 3.7368908
                j = -16.855383
                _equationNo = "310"
            Case "EPF 270"
                a = -2293.3345
                b = -6418.2373
                c = 20224.629
                d = 41.079636
                E = -7527.0376
                f = 2593.705
                g = -9.09963
                h = 1338.2688
                i = -435.1483
                j = 33.386192
                _equationNo = "313"
            Case "EPF 300"
                a = 17088.088
                b = -5627.877
                c = -3325.1782
                d = 80.15349
                E = 3232.251
                f = 1078.9594
                g = -6.6285934
                h = -214.34528
                i = -50.6436
                j = 2.867226
                _equationNo = "313"
        End Select
        ' Tag 313 is a cubic surface in TSP and the natural log of BHP. For G10 FC at TSP 1 and
        ' BHP 1, ln 1 is 0, so only a + b + d + g remain: 3647.31 - 1254.22 + 79.48 + 3.94 =
        ' 2476.50, returned as 2477. BHP must be positive here.
        If _equationNo = "313" Then
            value = a + b * x + c * Math.Log(y) + d * x ^ 2 + E * Math.Log(y) ^ 2 + f * x * Math.Log(y) _
            + g * x ^ 3 + h * Math.Log(y) ^ 3 + i * x * Math.Log(y) ^ 2 + j * x ^ 2 * Math.Log(y)
        ElseIf _equationNo = "1127" Then
            ' Tag 1127 is a rational form with log BHP terms in both parts. For ATLI 15-11 at TSP
            ' 1 and BHP 1, the numerator is 4346.34 - 1874.43 + 162.98 - 7.80 = 2627.09. The
            ' denominator is 1 - 0.2313 + 0.0264 - 0.0014 = 0.7938. That gives about 3309.7,
            ' returned as 3310. BHP must be positive.
            value = (a + b * x + c * x ^ 2 + d * x ^ 3 + E * Math.Log(y) + f * Math.Log(y) ^ 2) _
            / (1 + g * x + h * x ^ 2 + i * x ^ 3 + j * Math.Log(y))
        ElseIf _equationNo = "310" Then
            ' Tag 310 uses BHP directly rather than its log. It follows the same ten-term cubic
            ' layout as FanScfmTsp_BHP, with x and y now standing for TSP and BHP, so a BHP of
            ' zero is accepted.
            value = a + b * x + c * y + d * x ^ 2 + E * y ^ 2 + f * x * y _
                    + g * x ^ 3 + h * y ^ 3 + i * x * y ^ 2 + j * x ^ 2 * y
        End If
        ' Math.Round without a midpoint mode rounds exact halves to the even integer. An exact
        ' 2476.5 would therefore give 2476, while 2476.503 gives 2477.
        Return Math.Round(value, 0)
    End Function

    ''' <summary>
    ''' Value-type record for one compressor's rating results. The four RT_ arrays are Nothing in a
    ''' new instance and must be sized with ReDim before use. Copying the structure copies the array
    ''' references, not the array contents.
    ''' </summary>
    Public Structure Compressor
        Dim Model As String
        Dim Massflow As Single
        Dim Capacity As Single          'compressor Capacity
        Dim AMPs As Single
        Dim Watts As Single
        Dim TRH As Single                     ' total refrigerant head
        Dim RT_C() As Single
        Dim RT_W() As Single
        Dim RT_A() As Single
        Dim RT_M() As Single
        Dim RLA As Single
        Dim TestVoltage As Single
        Dim PercentCap As Single
        Dim DXscfm As Single
        Dim DXdb As Single
        Dim DXwb As Single
        Dim DXgrain As Single
        Dim DXpd As Single
        Dim DXfluidpd As Single
        Dim DXqt As Single
        Dim DXqs As Single
        Dim DXFinHeight As Single
        Dim Condqt As Single
        Dim CondFluidPD As Single
        Dim CrankCase As Single
        Dim Shutdown As Boolean
    End Structure
    ''' <summary>
    ''' Value-type record for one component's entering and leaving air and fluid conditions and its
    ''' capacity results. The fields ending in _W form a second set alongside the unsuffixed ones.
    ''' String fields start as Nothing rather than empty.
    ''' </summary>
    Public Structure Equipment
        Dim Type As String                 'type
        Dim Model As String                'Model
        Dim Circuits As Integer            'No. ckts
        Dim Description As String
        Dim LoadProp As Boolean            ' true if los all data properly
        Dim EntSCFM As Single              ' Entering state conditions
        Dim LvgSCFM As Single              ' Leaving state conditions
        Dim EntDB As Single
        Dim EntWB As Single
        Dim EntGrain As Single
        Dim LvgDB As Single
        Dim LvgWB As Single
        Dim LvgGrain As Single
        Dim LvgDewPoint As Single
        Dim EntDB_W As Single
        Dim EntWB_W As Single
        Dim EntGrain_W As Single
        Dim LvgDB_W As Single
        Dim LvgWB_W As Single
        Dim LvgGrain_W As Single
        Dim QT_W As Single
        Dim GPM_W As Single
        Dim EntFluidTemp_W As Single
        Dim LvgFluidTemp_W As Single
        Dim QT As Single                  'total heat
        Dim QS As Single                  'sensible heat
        Dim PD As Single                  'Pressure drop dry coil
        Dim GPM As Single
        Dim EntFluidTemp As Single
        Dim LvgFluidTemp As Single
        Dim FluidPD As Single             ' coil fluid pressure drop
        Dim CondT As Single               'condensing temp - comp heat
        Dim EvapT As Single
        Dim Point As String
        Dim SCFM As Single
        Dim DB As Single
        Dim WB As Single
        Dim Grain As Single
        Dim Dewpoint As Single
        Dim Enthalpy As Single
        Dim DB_W As Single
        Dim Grain_W As Single
        Dim RH_W As Single
        Dim WheelSFPM As Single
    End Structure
    ''' <summary>
    ''' Record of one unit's defaults and selected values. It covers two fan sets (SPFan_ and RAFan_
    ''' prefixes), wheel, filter and airflow limits, price and cost figures, and totals. Because it
    ''' is a structure, assigning it to another variable copies every field, so changes to the copy
    ''' do not reach the original.
    ''' </summary>
    Public Structure UnitDefaultCheck
        Dim Designation As String
        Dim SizeTon As String
        Dim SystemType As String
        Dim Refrigerant As String
        Dim Voltage As String
        Dim PostHeat As String
        Dim Winter As Boolean
        Dim STMotor As Single
        Dim FirstUpMotor As Single
        Dim SecondMotor As Single
        Dim STMotor_RA As Single
        Dim FirstUpMotor_RA As Single
        Dim SecondMotor_RA As Single
        Dim SPFan_BHP As Single
        Dim SPFan_BHP_BL As Single    ' BHP_BEltLOSS
        Dim SPFan_Type As String
        Dim SPFan_Eff As Single
        Dim SPFan_TSP As Single
        Dim SPFan_RPM As Single
        Dim SPFan_Model As String
        Dim Wheel_Depth As Single
        Dim Wheel_FaceArea As Single
        Dim Wheel_ReactPD As Single
        Dim Wheel_ProcPD As Single
        Dim Wheel_Model As String
        Dim Wheel_Motor As Single
        Dim Wheel_RPH As Single
        Dim Filter As String
        Dim Filter_FaceArea As Single
        Dim Filter_A1 As Single
        Dim Filter_A2 As Single
        Dim Filter_A3 As Single
        Dim MinProcessSCFM As Single
        Dim MaxProcessSCFM As Single
        Dim DefaultReactSCFM As Single
        Dim DefaultSupplySCFM As Single
        Dim MaxRASCFM As Single
        Dim MinRASCFM As Single
        Dim Config As String
        Dim RunSeq As Integer
        Dim runcellclick As Boolean
        Dim MaxBHP As Single
        Dim MaxBHP_RA As Single
        Dim Freedry_DXModel As String
        Dim Freedry_DXSCFM As Single
        Dim MaxGPM As Single
        ''' <summary>
        ''' The Price_ and COGS_ fields come in pairs with matching suffixes, nine pairs in all.
        ''' COGS_Unit is the one extra cost field with no Price_ partner.
        ''' </summary>
        Dim Price_RCF0 As Single
        Dim Price_RCS0 As Single
        Dim Price_RCFH As Single
        Dim Price_RCSH As Single
        Dim Price_SDS As Single
        Dim Price_SDR As Single
        Dim Price_SDB As Single
        Dim Price_ThermoC As Single
        Dim Price_TerminalC As Single
        Dim COGS_RCF0 As Single
        Dim COGS_RCS0 As Single
        Dim COGS_RCFH As Single
        Dim COGS_RCSH As Single
        Dim COGS_SDS As Single
        Dim COGS_SDR As Single
        Dim COGS_SDB As Single
        Dim COGS_ThermoC As Single
        Dim COGS_TerminalC As Single
        Dim COGS_Unit As Single
        Dim Weight As String
        Dim Dimension As String
        Dim Length As Single
        Dim Item79 As String
        Dim EW_Motor As Single
        Dim EW_Effs As Single
        Dim EW_Effl As Single
        Dim Ew_ReactPD As Single
        Dim Ew_ProcPD As Single
        Dim Ew_Depth As Single
        Dim Ew_FaceArea As Single
        Dim EW_PurgeCFM As Single
        Dim EW_MotorFLA As Single
        Dim DXFH As Single
        Dim DXCircuitQty As Integer
        Dim EER As Single
        Dim MRE As Single
        Dim TMoisture As Single
        Dim TCapacity As Single
        Dim TKW As Single
        Dim DefaultReactSCT As Single
        Dim RAFan_BHP As Single
        Dim RAFan_BHP_BL As Single    ' BHP_BEltLOSS
        Dim RAFan_Type As String
        Dim RAFan_Eff As Single
        Dim RAFan_TSP As Single
        Dim RAFan_RPM As Single
        Dim RAFan_Model As String
        Dim Crossflow_Effs As Single
    End Structure

    ''' <summary>
    ''' One priced option line: an item number and description, the option code and its description,
    ''' and the list price and cost stored as Single.
    ''' </summary>
    Public Structure UnitOption
        Dim item As Integer
        Dim itemDesc As String
        Dim Optioncode As String
        Dim OptionDesc As String
        Dim Listprice As Single
        Dim COGS As Single
    End Structure
End Module
