' Estimates a coil's total weight as the sum of four parts: the fins, the inner tubes with their
' return bends, the brackets and a side-sheet group made of headers, distributor tubes and
' connections. Tube geometry comes from the coil pattern code. Fin depth and tube count are
' written into the shared mcp structure and then read back from it. Bracket area depends on both
' the s_casetype argument and the globals gs_CaseType and gn_FL. Most weights are shell or sheet
' volumes in inches multiplied by 0.323, or by 0.098 for non-"C" fins.
Partial Module mdlCoil

    ''' <summary>
    ''' Has a side effect: it overwrites mcp.iTubeQty and mcp.nFD, so any other code reading mcp
    ''' afterwards sees this coil's values.
    ''' </summary>
    Public Function CC_nCoilWeight(ByVal sCoilPat As String, _
                                   ByVal iRD As Integer, _
                                   ByVal iFPI As Integer, _
                                   ByVal iTH As Integer, _
                                   ByVal nFH As Single, _
                                   ByVal nFL As Single, _
                                   ByVal sFinMat As String, _
                                   ByVal nFinThk As Single, _
                                   ByVal nWallThk As Single, _
                                   ByVal iCktQty As Integer, _
                                   ByVal nConnSZ As Single, _
                                   ByVal s_casetype As String, _
                                   ByVal s_BracketMat As String, _
                                   ByVal s_BracketGauge As String _
                                   ) As Single
        Dim nTubeDia As Single
        Dim nTubeInsideArea As Single
        Dim nReturnBandWeight As Single
        Dim nTubeOD As Single
        Dim nHDDsLD As Single

        Dim nFinQty As Single
        Dim nFinDensity As Single
        Dim nFinWeight As Single
        Dim nITubeWeight As Single

        Dim iBDStW As Integer
        Dim nKw As Single
        Dim nBDStedge As Single
        Dim nSideShW As Single
        Dim nActDowFire As Single

        Dim iBendingQtyHot_Total As Single

        Dim iBendingQtyHot_Downfire As Integer
        Dim nKw_Downfire As Single
        Dim nBDStedge_Downfire As Single

        Dim nBHWb As Single 'bracket height width base  (in)
        Dim nBHWh As Single 'bracket height width  (in)
        Dim dInsideArea3 As Single

        Dim nBrackethh As Single
        Dim nBracketb As Single
        Dim nhrw_BracketWeight As Single

        Dim iHeaderQty As Integer
        Dim nHeaderLen As Single
        Dim nHeaderWeight As Single
        Dim nDistTubeOD As Single
        Dim nDistTubeThk As Single
        Dim iDistTubeQty As Integer
        Dim nDistTubeLen As Single
        Dim nDistributorTWeight As Single
        Dim nConnDia As Single
        Dim iConnQty As Integer
        Dim nConnLen As Single
        Dim nConnWeight As Single
        Dim nSideSheetWeight As Single

        ' An unlisted pattern leaves all four values at 0. That makes nFD zero, so the fin weight,
        ' tube shell weight and distributor weight all drop to 0.
        Select Case sCoilPat
            Case "6"
                nTubeDia = 0.625
                nTubeInsideArea = 0.05227924
                nReturnBandWeight = 0.011272
                nTubeOD = 0.312
            Case "3"
                nTubeDia = 0.866
                nTubeInsideArea = 0.07743712
                nReturnBandWeight = 0.014149
                nTubeOD = 0.375
            Case "P"
                nTubeDia = 1.0825
                nTubeInsideArea = 0.1499867
                nReturnBandWeight = 0.027941
                nTubeOD = 0.5
            Case "5"
                nTubeDia = 1.299
                nTubeInsideArea = 0.20252343
                nReturnBandWeight = 0.043788
                nTubeOD = 0.625
            Case "1"
                nTubeDia = 1.5
                nTubeInsideArea = 0.20252343
                nReturnBandWeight = 0.08
                nTubeOD = 1
            Case "7"
                nTubeDia = 0.472
                nTubeInsideArea = 0.05227924
                nReturnBandWeight = 0.011272
                nTubeOD = 0.2857143
        End Select
        ' This block must run before the fin and tube weights, which read these mcp fields.
        ' Example: iTH=20 and iRD=4 with pattern "5" give 80 tubes and nFD = 4 × 1.299 = 5.196.
        With mcp
            .iTubeQty = iTH * iRD
            .nFD = iRD * nTubeDia
        End With

        nFinQty = nFL * iFPI
        If sFinMat = "C" Then
            nFinDensity = 0.323
        Else
            nFinDensity = 0.098
        End If
        ' Fin volume is height × depth × fin count × thickness. Example: nFL=48 at 12 FPI gives
        ' 576 fins.
        nFinWeight = nFH * mcp.nFD * nFinQty * nFinThk * nFinDensity    'fin weight

        ' Stops the return-bend division from dividing by zero, so a zero circuit count is treated
        ' as one circuit.
        If iCktQty = 0 Then iCktQty = 1
        ' Each tube is nFL + 1.5 long, and its wall volume is π·OD·wall per inch. The bend count
        ' is tubes per circuit minus one, and the division is floating point. Example: 80 tubes
        ' over 4 circuits gives 19 bend weights.
        nITubeWeight = (nFL + 1.5) * mcp.iTubeQty * (3.1415 * nTubeOD * nWallThk) * 0.323 + nReturnBandWeight * (mcp.iTubeQty / iCktQty - 1)   'inner tube weight

        ' Row counts missing from the table fall back to fin depth plus 1. Example: 5 rows of
        ' pattern "5" gives 6.495 + 1 = 7.495.
        Select Case iRD
            Case 1
                nHDDsLD = 3.75
            Case 2
                nHDDsLD = 5.0
            Case 3
                nHDDsLD = 6.25
            Case 4
                nHDDsLD = 7.5
            Case 6
                nHDDsLD = 10
            Case 8
                nHDDsLD = 12.75
            Case 10
                nHDDsLD = 15.5
            Case Else
                nHDDsLD = mcp.nFD + 1
        End Select

        ' Stays 0 for fin lengths under 60.
        iBDStW = 0 'Initialize iBDStW
        Dim nDW_cal = nFL + 3
        ' Example: nFL=60 gives nDW_cal=63, so iBDStW = Int(2 - 1) = 1.
        If nFL >= 60 And nDW_cal <= 120 Then
            iBDStW = Int(nFL / 30 - 1)
        End If
        ' Example: nFL=150 gives 153/120 = 1.275, so 1 and then 1+1+1 = 3. Example: nFL=250 gives
        ' 2.108, so Int is 2, which is bumped to 3 and then becomes 3+1+3 = 7.
        If nDW_cal > 120 Then
            Dim ndw = nDW_cal / 120
            If Int(ndw) > 1 Then
                iBDStW = Int(ndw) + 1
            Else
                iBDStW = Int(ndw)
            End If
            iBDStW = iBDStW + 1 + iBDStW
        End If

        nKw = nFH + 3

        ' A case type of "0" zeroes every factor of the downfire term, so that term contributes
        ' nothing to the area.
        Select Case s_casetype
            Case "0"
                nKw_Downfire = 0.0
                nBDStedge_Downfire = 0.0
                iBendingQtyHot_Downfire = 0
            Case Else
                nKw_Downfire = nKw + 3.0
                nBDStedge_Downfire = nHDDsLD + 3.0
                iBendingQtyHot_Downfire = 2
        End Select

        ' This reads the global gs_CaseType, not s_casetype. The first branch and the Else branch
        ' use the global gn_FL instead of nFL. Select Case takes the first matching branch, so "A"
        ' gets the first branch's values.
        Select Case gs_CaseType
            Case "1", "2", "4", "6", "7", "A", "E", "F"
                nBDStedge = gn_FL + 3 '(end bends Hot Side)
                nSideShW = nHDDsLD + 3.0
                nActDowFire = 2
            Case "3", "5", "A", "0"
                nBDStedge = 0.0 '(end bends Hot Side)
                nSideShW = 0.0
                nActDowFire = 0.0
            Case "C"
                nBDStedge = nFL + 3.0 '(end bends Hot Side)
                nSideShW = nHDDsLD + 3.0
                nActDowFire = 1
            Case "D"
                nBDStedge = nFL + 3.0 '(end bends Hot Side)
                nSideShW = nHDDsLD + 3.0
                nActDowFire = 3
            Case Else
                nBDStedge = gn_FL + 3 '(end bends Hot Side)
                nSideShW = nHDDsLD + 3.0
                nActDowFire = 2
        End Select
        ' This is a sum of rectangle areas in square inches. The downfire areas are counted once
        ' for each downfire bend plus each iBDStW, and the hot-side areas are counted nActDowFire
        ' times.
        iBendingQtyHot_Total = (nKw_Downfire * nBDStedge_Downfire * (iBendingQtyHot_Downfire + iBDStW)) + (nBDStedge * nSideShW * nActDowFire)

        ' 2.44 is kept when the material is neither "C" nor "A" and the gauge code is unlisted.
        nBHWb = 2.44
        If s_BracketMat = "C" Then
            nBHWb = 2.91
        ElseIf s_BracketMat = "A" Then
            If s_BracketGauge = "5" Then
                dInsideArea3 = 0.05
            ElseIf s_BracketGauge = "3" Then
                dInsideArea3 = 0.063
            ElseIf s_BracketGauge = "9" Then
                dInsideArea3 = 0.09
            End If
            ' Scales by thickness relative to 0.05. Example: gauge "3" gives 0.063/0.05 × 0.75 =
            ' 0.945. An unlisted gauge leaves dInsideArea3 at 0, which makes the bracket weight 0.
            nBHWb = dInsideArea3 / 0.05 * 0.75
        Else
            If s_BracketGauge = "A" Then
                nBHWb = 4.522
            ElseIf s_BracketGauge = "4" Then
                nBHWb = 3.269
            ElseIf s_BracketGauge = "6" Then
                nBHWb = 2.656
            ElseIf s_BracketGauge = "8" Then
                nBHWb = 2.156
            ElseIf s_BracketGauge = "2" Then
                nBHWb = 1.656
            ElseIf s_BracketGauge = "B" Then
                nBHWb = 1.397
            ElseIf s_BracketGauge = "C" Then
                nBHWb = 1.152
            End If
        End If
        ' Dividing by 144 turns square inches into square feet before applying the per-square-foot
        ' factor nBHWb.
        nhrw_BracketWeight = iBendingQtyHot_Total / 144 * nBHWb

        ' The match on a Single is exact, so a size such as 0.6251 falls to the Else branch and
        ' gets the 0.375 values.
        Select Case nConnSZ
            Case 0.375
                nBrackethh = 0.035  'in
                nBHWh = 0.5 'in
                nBracketb = 0.035 'in
            Case 0.5
                nBrackethh = 0.035 'in
                nBHWh = 0.625 'in
                nBracketb = 0.04 'in
            Case 0.625
                nBrackethh = 0.04 'in
                nBHWh = 0.75 'in
                nBracketb = 0.042 'in
            Case 0.75
                nBrackethh = 0.042 'in
                nBHWh = 0.875 'in
                nBracketb = 0.045 'in
            Case 0.875
                nBrackethh = 0.045 'in
                nBHWh = 1.125 'in
                nBracketb = 0.05  'in
            Case 1.125
                nBrackethh = 0.05 'in
                nBHWh = 1.375 'in
                nBracketb = 0.055 'in
            Case 1.375
                nBrackethh = 0.055 'in
                nBHWh = 1.625 'in
                nBracketb = 0.06 'in
            Case 1.625
                nBrackethh = 0.06 'in
                nBHWh = 2.125 'in
                nBracketb = 0.07 'in
            Case 2.125
                nBrackethh = 0.07 'in
                nBHWh = 2.625 'in
                nBracketb = 0.08 'in
            Case 2.625
                nBrackethh = 0.08 'in
                nBHWh = 3.125 'in
                nBracketb = 0.09 'in
            Case 3.125, 4.125
                nBrackethh = 0.09 'in
                nBHWh = 4.125  'in
                nBracketb = 0.11 ' in
            Case Else
                nBrackethh = 0.035 'in
                nBHWh = 0.5 'in
                nBracketb = 0.035 'in
        End Select

        iHeaderQty = 2
        nHeaderLen = nFH
        ' There are two headers, each nFH long, each weighed as a shell with diameter nBHWh and
        ' wall nBracketb.
        nHeaderWeight = 3.1415 * nBHWh * nBracketb * nHeaderLen * 0.323 * iHeaderQty
        nDistTubeOD = nTubeOD
        nDistTubeThk = nWallThk
        ' Uses iCktQty after the zero guard, giving two 3.375-inch distributor tubes per circuit
        ' sized like the coil tubes.
        iDistTubeQty = iCktQty * iHeaderQty
        nDistTubeLen = 3.375
        nDistributorTWeight = 3.1415 * nDistTubeOD * nDistTubeThk * nDistTubeLen * 0.323 * iDistTubeQty
        nConnDia = nConnSZ
        iConnQty = 2
        nConnLen = 3
        ' There are two 3-inch connection stubs, with diameter nConnSZ and wall nBrackethh.
        nConnWeight = 3.1415 * nConnDia * nBrackethh * nConnLen * 0.323 * iConnQty
        nSideSheetWeight = nHeaderWeight + nDistributorTWeight + nConnWeight

        ' Only these four totals are returned. The intermediate values are not kept anywhere
        ' except the mcp fields set earlier.
        Return nFinWeight + nITubeWeight + nhrw_BracketWeight + nSideSheetWeight
    End Function

End Module
