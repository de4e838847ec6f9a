''' <summary>
''' Converts engineering quantities between the IP system and other systems named by unit codes,
''' rounding each result to a fixed number of decimals chosen per quantity. Most converters test
''' only whether each side equals "IP", so any other code counts as the same non-IP system, and a
''' call with both sides non-IP returns the value merely rounded. ConvertTemp routes every humidity
''' conversion through an IP grains value. It brings dry bulb, altitude and the given reading into
''' IP using the shared mdlUnit.UnitofMeasure setting, calls the mdlCoil routines, then converts the
''' result back. CalculateMixAir blends two air streams, and ConvertStr adapts a formatted number to
''' the current culture's decimal separator.
''' </summary>
Module mdlUOMConvertion
    ''' <summary>
    ''' IP to non-IP multiplies by 0.3048, the reverse divides, and any other pair passes the value
    ''' through. The result is always rounded to whole units, so 1000 IP becomes 304.8 and then 305.
    ''' </summary>
    Public Function convertAltitude(ByVal Altitude As Single, ByVal OldUOM As String, ByVal NewUOM As String) As Single
        If OldUOM = "IP" And NewUOM <> "IP" Then
            convertAltitude = Altitude * 0.3048
        ElseIf OldUOM <> "IP" And NewUOM = "IP" Then
            convertAltitude = Altitude / 0.3048
        Else
            convertAltitude = Altitude
        End If
        ' Math.Round uses the default to-even rule at midpoints, so an exact .5 goes to the
        ' nearest even whole number; 2.5 gives 2.
        convertAltitude = Math.Round(convertAltitude, 0)
    End Function
    ''' <summary>
    ''' Same direction test as convertAltitude with factor 248.84, but the precision depends on the
    ''' target, not the source.
    ''' </summary>
    Public Function convertPressure(ByVal Pressure As Single, ByVal OldUOM As String, ByVal NewUOM As String) As Single
        Dim decimalplace As Integer
        If OldUOM = "IP" And NewUOM <> "IP" Then
            convertPressure = Val(Pressure) * 248.84
        ElseIf OldUOM <> "IP" And NewUOM = "IP" Then
            convertPressure = Val(Pressure) / 248.84
        Else
            convertPressure = Val(Pressure)
        End If
        ' IP results keep 2 decimals and every other target becomes a whole number. So 1.0 IP
        ' gives 248.84 and then 249, while 249 back to IP gives 1.00.
        If NewUOM = "IP" Then
            decimalplace = 2
        Else
            decimalplace = 0
        End If
        convertPressure = Math.Round(convertPressure, decimalplace)
    End Function
    ''' <summary>
    ''' Multiplies by 2.98608 going away from IP and divides coming back. Every outcome,
    ''' pass-through included, is rounded to one decimal, so 10 IP gives 29.8608, shown as 29.9.
    ''' </summary>
    Public Function convertFluidPressure(ByVal FluidPressure As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        Dim decimalplace As Integer
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertFluidPressure = FluidPressure * 2.98608
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertFluidPressure = FluidPressure / 2.98608
        Else
            convertFluidPressure = Val(FluidPressure)
        End If
        decimalplace = 1
        convertFluidPressure = Math.Round(convertFluidPressure, decimalplace)
    End Function
    ''' <summary>
    ''' Same one-decimal pattern with factor 6.894757: 100 IP yields 689.4757, rounded to 689.5.
    ''' </summary>
    Public Function convertCondenserPressure(ByVal CondenserPressure As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        Dim decimalplace As Integer
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertCondenserPressure = CondenserPressure * 6.894757
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertCondenserPressure = CondenserPressure / 6.894757
        Else
            convertCondenserPressure = Val(CondenserPressure)
        End If
        decimalplace = 1
        convertCondenserPressure = Math.Round(convertCondenserPressure, decimalplace)
    End Function
    ''' <summary>
    ''' Type only affects rounding: an IP target with Type "DB" is rounded to whole degrees, and
    ''' everything else keeps one decimal. For example, 21.1 converted to IP gives 69.98, which
    ''' becomes 70 for "DB". Callers in this module pass "WB", so their results keep one decimal.
    ''' </summary>
    Public Function convertTemperature(ByVal Temperature As Single, ByVal Type As String, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertTemperature = (Temperature - 32) * 5 / 9
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertTemperature = Temperature * 9 / 5 + 32
        Else
            convertTemperature = Temperature
        End If
        If NewUOM = "IP" And Type = "DB" Then
            convertTemperature = Math.Round(Val(convertTemperature), 0)
        Else
            convertTemperature = Math.Round(Val(convertTemperature), 1)
        End If
    End Function
    ''' <summary>
    ''' Scales by 5/9 or 9/5 without the 32-degree offset because the input is a difference of
    ''' temperatures. 10 IP gives 5.6, and 10 non-IP gives 18 as a whole number for IP.
    ''' </summary>
    Public Function convertTempDifference(ByVal Temperature As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertTempDifference = Temperature * 5 / 9
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertTempDifference = Temperature * 9 / 5
        Else
            convertTempDifference = Temperature
        End If
        If NewUOM = "IP" Then
            convertTempDifference = Math.Round(Val(convertTempDifference), 0)
        Else
            convertTempDifference = Math.Round(Val(convertTempDifference), 1)
        End If
    End Function
    ''' <summary>
    ''' Uses a fixed ratio of 7 between the IP and non-IP values, so 70 IP becomes 10.0 and 10
    ''' becomes 70. IP results are whole numbers, and others keep one decimal.
    ''' </summary>
    Public Function convertHumidityRatio(ByVal HumidityRatio As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertHumidityRatio = HumidityRatio / 7
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertHumidityRatio = HumidityRatio * 7
        Else
            convertHumidityRatio = Val(HumidityRatio)
        End If
        If NewUOM = "IP" Then
            convertHumidityRatio = Math.Round(convertHumidityRatio, 0)
        Else
            convertHumidityRatio = Math.Round(convertHumidityRatio, 1)
        End If
    End Function
    ''' <summary>
    ''' Maps a display label, not a value, to its counterpart in the target system. "% RH" maps to
    ''' itself. Unlisted labels, or calls where neither or both sides are "IP", return the input
    ''' unchanged.
    ''' </summary>
    Public Function convertTempUOM(ByVal tempUOM As String, ByVal oldUOM As String, ByVal NewUOM As String) As String
        Dim tempStr As String = tempUOM
        If oldUOM = "IP" And NewUOM <> "IP" Then
            If tempUOM = "gr/lb" Then tempStr = "g/kg"
            If tempUOM = "% RH" Then tempStr = "% RH"
            If tempUOM = "WB (°F)" Then tempStr = "WB (°C)"
            If tempUOM = "DP (°F)" Then tempStr = "DP (°C)"
            If tempUOM = "°F" Then tempStr = "°C"
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            If tempUOM = "g/kg" Then tempStr = "gr/lb"
            If tempUOM = "% RH" Then tempStr = "% RH"
            If tempUOM = "WB (°C)" Then tempStr = "WB (°F)"
            If tempUOM = "DP (°C)" Then tempStr = "DP (°F)"
            If tempUOM = "°C" Then tempStr = "°F"
        End If
        convertTempUOM = tempStr
    End Function
    ''' <summary>
    ''' Factor 0.2931 with one decimal; 12000 IP gives 3517.2.
    ''' </summary>
    Public Function convertCapacity(ByVal Capacity As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertCapacity = Capacity * 0.2931
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertCapacity = Capacity / 0.2931
        Else
            convertCapacity = Val(Capacity)
        End If
        convertCapacity = Math.Round(convertCapacity, 1)
    End Function
    ''' <summary>
    ''' Factor 0.7457 with one decimal; 10 IP gives 7.457, shown as 7.5.
    ''' </summary>
    Public Function convertHP_KW(ByVal HP_KW As Single, ByVal oldUOM As String, ByVal NewUOM As String) As Single
        If oldUOM = "IP" And NewUOM <> "IP" Then
            convertHP_KW = HP_KW * 0.7457
        ElseIf oldUOM <> "IP" And NewUOM = "IP" Then
            convertHP_KW = HP_KW / 0.7457
        Else
            convertHP_KW = Val(HP_KW)
        End If
        convertHP_KW = Math.Round(convertHP_KW, 1)
    End Function
    ''' <summary>
    ''' Factor 0.4535924 rounded to whole numbers; 100 IP gives 45.35924, then 45.
    ''' </summary>
    Public Function convertLB_KG(ByVal LB_KG As Single, ByVal OldUOM As String, ByVal NewUOM As String) As Single
        If OldUOM = "IP" And NewUOM <> "IP" Then
            convertLB_KG = LB_KG * 0.4535924
        ElseIf OldUOM <> "IP" And NewUOM = "IP" Then
            convertLB_KG = LB_KG / 0.4535924
        Else
            convertLB_KG = Val(LB_KG)
        End If
        convertLB_KG = Math.Round(convertLB_KG, 0)
    End Function
    ''' <summary>
    ''' Converts a humidity reading oldwb in label oldUoM to label newUOM at dry bulb olddb, using
    ''' the labels of convertTempUOM. Labels select the branch, while the shared
    ''' mdlUnit.UnitofMeasure decides whether dry bulb, altitude and °C or g/kg inputs are first
    ''' brought to IP. Any label pair with no matching branch leaves the function's default of 0.
    ''' </summary>
    Public Function ConvertTemp(ByVal oldUoM As String, ByVal olddb As Single, ByVal oldwb As Single, ByVal newUOM As String, ByVal Altitude As Single) As Single
        Dim db As Single, wb As Single, gr As Single
        ' Equal labels return the input untouched and unrounded, skipping every mdlCoil call.
        If oldUoM = newUOM Then
            ConvertTemp = oldwb
        Else
            ' The mdlCoil routines are given IP values here, so dry bulb and altitude are
            ' converted once up front. Altitude is ByVal, so the caller's value does not change.
            If Not mdlUnit.UnitofMeasure = "IP" Then
                db = convertTemperature(olddb, "WB", mdlUnit.UnitofMeasure, "IP")
                Altitude = convertAltitude(Altitude, mdlUnit.UnitofMeasure, "IP")
            Else
                db = olddb
            End If
            ' Grains are already IP, and the targets in this branch are labelled in °F, so results
            ' are returned without converting back.
            If oldUoM = "gr/lb" Then
                gr = oldwb
                If newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "WB (°F)" Then
                    ' A negative grains value skips the wet-bulb calculation and returns the dry
                    ' bulb as passed in (olddb, not the converted db).
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                ElseIf newUOM = "DP (°F)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    ConvertTemp = Math.Round(wb, 1)
                End If
            ElseIf oldUoM = "g/kg" Then
                ' g/kg is turned into grains first (10 becomes 70), so the same IP routines as the
                ' gr/lb branch apply. Temperature results are then converted back to the current
                ' system before rounding.
                gr = convertHumidityRatio(oldwb, mdlUnit.UnitofMeasure, "IP")
                If newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "WB (°C)" Then
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                ElseIf newUOM = "DP (°C)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                End If
            ElseIf oldUoM = "% RH" Then
                ' Percent RH is divided by 100 before calling mdlCoil.LCRHtoGR, so 50 is passed as
                ' 0.5. Every target in either system is then derived from that grains value.
                gr = mdlCoil.LCRHtoGR(db, oldwb / 100, Altitude)
                If newUOM = "gr/lb" Then
                    wb = gr
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "WB (°F)" Then
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                ElseIf newUOM = "DP (°F)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    ConvertTemp = Math.Round(wb, 1)
                ElseIf newUOM = "g/kg" Then
                    ' Going back through convertHumidityRatio already rounds to one decimal when
                    ' the current system is not IP; the outer rounding leaves that unchanged.
                    wb = convertHumidityRatio(gr, "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                ElseIf newUOM = "WB (°C)" Then
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                ElseIf newUOM = "DP (°C)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                End If
            ElseIf oldUoM = "WB (°F)" Then
                ' The °F wet bulb is used as given, together with the converted dry bulb. A "WB
                ' (°F)" target needs no branch because equal labels returned earlier.
                gr = mdlCoil.LCWBtoGR(db, oldwb, Altitude)
                If newUOM = "gr/lb" Then
                    wb = gr
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "DP (°F)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    ConvertTemp = Math.Round(wb, 1)
                End If
            ElseIf oldUoM = "WB (°C)" Then
                ' The °C wet bulb is moved to IP before mdlCoil.LCWBtoGR; only the ByVal copy is
                ' overwritten.
                oldwb = convertTemperature(oldwb, "WB", mdlUnit.UnitofMeasure, "IP")
                gr = mdlCoil.LCWBtoGR(db, oldwb, Altitude)
                If newUOM = "g/kg" Then
                    wb = convertHumidityRatio(gr, "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                ElseIf newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "DP (°C)" Then
                    wb = mdlCoil.LCDewpoint(gr, Altitude)
                    wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                End If
            ElseIf oldUoM = "DP (°F)" Then
                ' The dew point is passed straight to mdlCoil.LCSatGrains with the altitude. The
                ' dry bulb only enters through the later RH and wet-bulb calls.
                gr = mdlCoil.LCSatGrains(oldwb, Altitude)
                If newUOM = "gr/lb" Then
                    wb = gr
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "WB (°F)" Then
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                End If
            ElseIf oldUoM = "DP (°C)" Then
                ' After converting the °C reading to IP, this follows the same steps as the °F
                ' dew-point branch, converting temperature results back before rounding.
                oldwb = convertTemperature(oldwb, "WB", mdlUnit.UnitofMeasure, "IP")
                gr = mdlCoil.LCSatGrains(oldwb, Altitude)
                If newUOM = "g/kg" Then
                    wb = convertHumidityRatio(gr, "IP", mdlUnit.UnitofMeasure)
                    ConvertTemp = Math.Round(wb, 1)
                ElseIf newUOM = "% RH" Then
                    wb = mdlCoil.LCRH(db, gr, Altitude)
                    ConvertTemp = Math.Round(wb, 0)
                ElseIf newUOM = "WB (°C)" Then
                    If gr < 0 Then
                        ConvertTemp = olddb
                    Else
                        wb = mdlCoil.LCWetBulb(db, gr, Altitude)
                        wb = convertTemperature(wb, "WB", "IP", mdlUnit.UnitofMeasure)
                        ConvertTemp = Math.Round(wb, 1)
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Matches each of the six ordered pairs among "IP", "SIA" and "SIE" explicitly. Equal codes
    ''' return the input, still rounded below, and any other pair leaves 0. For example, 1000 IP to
    ''' SIA gives 471.9474, rounded to 472.
    ''' </summary>
    Public Function ConvertVFR(ByVal vfr As Single, ByVal olduom As String, ByVal newuom As String) As Single
        If olduom = newuom Then
            ConvertVFR = vfr
        ElseIf olduom = "IP" And newuom = "SIA" Then
            ConvertVFR = vfr * 0.4719474
        ElseIf olduom = "IP" And newuom = "SIE" Then
            ConvertVFR = vfr * 1.6992
        ElseIf olduom = "SIA" And newuom = "IP" Then
            ConvertVFR = vfr / 0.4719474
        ElseIf olduom = "SIE" And newuom = "IP" Then
            ConvertVFR = vfr / 1.6992
        ElseIf olduom = "SIE" And newuom = "SIA" Then
            ' 3.6004012 equals 1.6992 divided by 0.4719474 to the digits shown, so a direct
            ' SIA/SIE conversion agrees with going through IP.
            ConvertVFR = vfr / 3.6004012
        ElseIf olduom = "SIA" And newuom = "SIE" Then
            ConvertVFR = vfr * 3.6004012
        End If
        ConvertVFR = Math.Round(ConvertVFR, 0)
    End Function
    ''' <summary>
    ''' Returns the display label for a flow code; any unknown code gives an empty string.
    ''' </summary>
    Public Function VFRunit(ByVal olduom As String) As String
        VFRunit = ""
        If olduom = "IP" Then
            VFRunit = "SCFM"
        ElseIf olduom = "SIA" Then
            VFRunit = "L/s"
        ElseIf olduom = "SIE" Then
            VFRunit = "CMH"
        End If
    End Function
    ''' <summary>
    ''' "SIA" and "SIE" share one factor to and from IP, and converting between them only rounds.
    ''' Every result ends with one decimal, so 100 IP gives 6.30902, shown as 6.3; unmatched pairs
    ''' give 0.
    ''' </summary>
    Public Function ConvertGPM(ByVal GPM As Single, ByVal olduom As String, ByVal newuom As String) As Single
        If olduom = newuom Then
            ConvertGPM = Math.Round(GPM, 1)
        ElseIf olduom = "IP" And newuom = "SIA" Then
            ConvertGPM = GPM * 0.0630902
        ElseIf olduom = "IP" And newuom = "SIE" Then
            ConvertGPM = GPM * 0.0630902
        ElseIf olduom = "SIA" And newuom = "IP" Then
            ConvertGPM = GPM / 0.0630902
        ElseIf olduom = "SIE" And newuom = "IP" Then
            ConvertGPM = GPM / 0.0630902
        ElseIf olduom = "SIE" And newuom = "SIA" Then
            ConvertGPM = Math.Round(GPM, 1)
        ElseIf olduom = "SIA" And newuom = "SIE" Then
            ConvertGPM = Math.Round(GPM, 1)
        End If
        ConvertGPM = Math.Round(ConvertGPM, 1)
    End Function
    ''' <summary>
    ''' Results come back through the ByRef parameters, with dry bulb and grains as flow-weighted
    ''' averages. Flows of 1000 at 80 and 500 at 50 give a total of 1500 and (80000 + 25000) / 1500
    ''' = 70. Grains of 60 and 30 give 50.
    ''' </summary>
    Public Sub CalculateMixAir(ByVal altitude As Single, ByVal scfm1 As Single, ByVal db1 As Single, ByVal grain1 As Single, ByVal scfm2 As Single, ByVal db2 As Single, ByVal grain2 As Single, ByRef mixscfm As Single, ByRef Mixdb As Single, ByRef mixwb As Single, ByRef mixgrain As Single)
        Dim maxgrain As Single
        mixscfm = scfm1 + scfm2
        ' Zero total flow stops here before any division by zero. Mixdb, mixwb and mixgrain then
        ' keep the caller's values, while mixscfm is 0.
        If mixscfm = 0 Then Exit Sub
        Mixdb = (scfm1 * db1 + scfm2 * db2) / mixscfm
        ' The limit depends on the mixed dry bulb, so it has to come after Mixdb is assigned.
        maxgrain = mdlCoil.LCSatGrains(Mixdb, altitude)
        mixgrain = (scfm1 * grain1 + scfm2 * grain2) / mixscfm
        ' Capping keeps the blended grains from exceeding the mdlCoil.LCSatGrains value at the
        ' mixed dry bulb.
        If mixgrain > maxgrain Then mixgrain = maxgrain
        ' When mixgrain is zero or negative, mixwb is not assigned and keeps whatever the caller
        ' passed in.
        If mixgrain > 0 Then mixwb = mdlCoil.LCWetBulb(Mixdb, mixgrain, altitude)
    End Sub
    ''' <summary>
    ''' Swaps every "." for "," only when the current culture's decimal separator is a comma, so
    ''' "12.5" becomes "12,5". Otherwise the string is returned as is.
    ''' </summary>
    Public Function ConvertStr(ByVal oldStr As String) As String
        ConvertStr = oldStr
        If Application.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then _
        ConvertStr = Replace(oldStr, ".", ",")
    End Function
End Module
