' Models the states of air moving through a dehumidification unit and shows the results on this
' form. BalanceCircuit iterates one refrigerant circuit. It calls CalculateCompressor for capacity
' and heat rejection at guessed temperatures, and CC_DoCoilCalculations for the evaporator and
' condenser coils, until the coils and the compressor agree. CalculateDesiccantWheel moves
' moisture from process air to reactivation air and writes the leaving states into the next Flow
' slots, and PostHeatCalculation adds a heater's temperature rise to a slot. The shared Flow,
' Comp, Evap_cp and COND_cp arrays carry state between these calls, so the evaporator airflow set
' by SplitDXSCFM must be in place before BalanceCircuit runs, because its temperature step divides
' by it. The event handlers copy a stored run onto the controls and refresh the results as inputs
' change.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Partial Public Class frmHDDetail
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Finds the evaporating and condensing temperatures at which circuit I's coils match its
    ''' compressor. The evaporator capacity must come within 5% of the compressor capacity and the
    ''' condenser heat within 5% of the compressor heat rejection, and the search gives up after 20
    ''' passes. The evaporator takes its entering air from Flow(2) and the condenser from Flow(6).
    ''' </summary>
    Public Sub BalanceCircuit(ByVal I As Integer)
        Dim J As Integer
        Dim CE_EvapTemp, CE_CondTemp As Single
        Dim ConvDownCoilTemp As Boolean
        Dim CE_CondTemp_pre As Boolean
        Dim tmpCapacity As Single
        Dim tmpTRH As Single

        ' The tests are nested because And evaluates both sides, so Comp(2) would be read even
        ' when there is only one compressor.
        If UBound(Comp) > 1 Then
            ' A shut-down second compressor gives no cooling: the leaving air equals the entering
            ' Flow(2) air, capacity and power are zeroed, and the iteration is skipped.
            If I = 2 And Comp(2).Shutdown = True Then
                Evap_cp(2).nLatDB = Flow(2).DB
                Evap_cp(2).nLatGrain = Flow(2).Grain
                Evap_cp(2).nLatWB = Flow(2).WB
                Evap_cp(2).nQt = 0
                Evap_cp(2).nQs = 0
                Comp(2).Watts = 0
                Exit Sub
            End If
        End If

        Evap_cp(I).iEvapSuperHeat = 10 'Put signal to BalanceEvapExit Sub to return to full condition
        Evap_cp(I).nEatDb = Flow(2).DB 'Entering coil condition
        Evap_cp(I).nEatWb = Flow(2).WB
        Evap_cp(I).sRefrigerant = opt(5).OptionDesc
        Evap_cp(I).iAltitude = gsaltitude

        ' Fixed condenser assumptions are 180 discharge and 10 subcooling. The superheat is copied
        ' from the evaporator so both coil calls see the same refrigerant cycle.
        COND_cp(I).nDischargeTemp = 180
        COND_cp(I).nCondsubcool = 10
        COND_cp(I).iEvapSuperHeat = Evap_cp(I).iEvapSuperHeat
        COND_cp(I).iAltitude = gsaltitude
        COND_cp(I).sRefrigerant = opt(5).OptionDesc


        COND_cp(I).nscfm = Flow(6).SCFM
        COND_cp(I).nEatDb = Flow(6).DB 'this one will experience recirculation
        COND_cp(I).nEatWb = Flow(6).WB

        ' The starting guesses are 125 for condensing and 10 below the entering wet bulb for
        ' evaporating, so a 67 wet bulb starts the evaporator at 57.
        CE_CondTemp = 125 'Set initial condition for it to run
        CE_EvapTemp = Evap_cp(I).nEatWb - 10

        Do
            J = J + 1
            ' Both temperatures are passed ByVal, so the one-degree shift inside
            ' CalculateCompressor does not alter the guesses kept here.
            CalculateCompressor(I, CE_EvapTemp, CE_CondTemp)
            Evap_cp(I).nEvapTemp = CE_EvapTemp
            Evap_cp(I).nCondensingTemp = CE_CondTemp
            Evap_cp(I).nCondsubcool = COND_cp(I).nCondsubcool
            CC_DoCoilCalculations(Evap_cg(I), Evap_cp(I))


            tmpCapacity = Evap_cp(I).nQt
            ' Relative error is measured against the compressor. ConvDownCoilTemp is never
            ' cleared, so once the evaporator has matched, the flag stays set even if later passes
            ' drift.
            If Math.Abs(tmpCapacity - Comp(I).Capacity) / Comp(I).Capacity < 0.05 Then
                ConvDownCoilTemp = True
                ' An exception in the condenser step is caught, so that pass leaves CE_CondTemp as
                ' it was and the loop goes on.
                Try
                    ' Once the condenser has also matched, CE_CondTemp_pre stops further condenser
                    ' runs and lets the loop exit.
                    If CE_CondTemp_pre = False Then
                        COND_cp(I).nCondensingTemp = CE_CondTemp
                        COND_cp(I).nEvapTemp = CE_EvapTemp
                        CC_DoCoilCalculations(COND_cg(I), COND_cp(I))

                        tmpTRH = COND_cp(I).nQt
                        If Math.Abs(tmpTRH - Comp(I).TRH) / Comp(I).TRH < 0.05 Then
                            CE_CondTemp_pre = True
                            'assume that we arrive at correct comp cap and TRH
                            GoTo cont
                        Else
                            ' Lowers the condensing guess when the coil rejects more heat than the
                            ' compressor and raises it when it rejects less. The step is half the
                            ' air temperature change the surplus would cause: coil 130000 against
                            ' TRH 120000 at 5000 scfm gives 10000/5425 ≈ 1.84, so the guess drops
                            ' about 0.92.
                            CE_CondTemp = CE_CondTemp - (tmpTRH - Comp(I).TRH) / (COND_cp(I).nscfm * 1.085) / 2
                        End If
cont:
                    End If
                Catch ex As Exception
                End Try
            Else
                If tmpCapacity = 0 Then 'Lower the coil temp to get lower it intially
                    CE_EvapTemp = CE_EvapTemp - 1
                End If
                ' Raises the evaporating guess when the coil makes more than the compressor and
                ' lowers it when it makes less, by a quarter of the matching air temperature
                ' change. For example, coil 90000 against 100000 at 4000 scfm gives -10000/4340 ≈
                ' -2.30, a step of about -0.58.
                CE_EvapTemp = CE_EvapTemp + ((tmpCapacity - Comp(I).Capacity) / (Evap_cp(I).nscfm * 1.085)) / 4
            End If

            ' And binds tighter than Or, so the loop ends when both coils have matched or on the
            ' 20th pass.
            If ConvDownCoilTemp = True And CE_CondTemp_pre = True Or J >= 20 Then Exit Do
        Loop

        ' The reported loads are always the compressor's figures, whether or not the loop
        ' converged. The iterated temperatures stay in Evap_cp and COND_cp.
        Evap_cp(I).nQt = Comp(I).Capacity
        COND_cp(I).nQt = Comp(I).TRH
    End Sub
    ''' <summary>
    ''' Computes the air leaving both sides of a desiccant wheel from the inlet states in
    ''' Flow(procseq) and Flow(reactseq) and the wheel data in Unitchk. It writes the results to the
    ''' slot just after each inlet. sectiontype 1 or 3, or 2, together with the direction flag,
    ''' picks one of four coefficient sets. Any other sectiontype leaves FRProcess, C and
    ''' ACorrectionFactor at zero, so process air leaves with its inlet moisture and temperature.
    ''' </summary>
    Public Sub CalculateDesiccantWheel(ByVal sectiontype As Integer, ByVal samedirection As Boolean, ByVal procseq As Integer, ByVal reactseq As Integer)
        Dim C0, C1, C2, C3, C4, C5 As Single 'variable for Purge Correlation
        Dim lim1, lim2 As Double 'variable for purge correlation
        Dim C As Double 'SCR  purge/SCR process
        Dim AprocSide, ACorrectionFactor As Double
        Dim VC0, VC1, VC2, VC3, VC4 As Single 'variable for Purge Correlation
        Dim FR_Ts1, FR_Ts2 As Single
        Dim FR_Td1, FR_Td2 As Single
        Dim LCProPD, LCReaPD, FRProcess As Single
        Dim VelCo As Single
        Dim ReactProcessLeak As Double
        Dim FR_Tf1, FR_Tf2 As Single
        Dim counter As Integer
        Dim LCReaOut As Double
        Dim ProcessOut_Grain, ReaOut_DB, ReaOut_Grain As Double
        Dim EN_a0, EN_a1, EN_a2 As Single
        Dim EN_o0, EN_o1, EN_o2, EN_o3, EN_o4, EN_o5, EN_o6 As Single

        LCProPD = LCRH(Flow(procseq).DB, Flow(procseq).Grain, gsaltitude)   'Calculate process inlet RH

        ' A -9999 result is replaced by 100 before it enters the fits.
        If LCProPD = -9999 Then LCProPD = 100

        LCReaPD = LCRH(Flow(reactseq).DB, Flow(reactseq).Grain, gsaltitude)  'Calculate reactivated inlet RH

        If (sectiontype = 1 Or sectiontype = 3) And samedirection = False Then 'Use standard Equation
            C0 = 0.5763076
            C1 = 0.4016092
            C2 = -0.43612134
            C3 = -0.00057623
            C4 = 0.003791605
            C5 = -0.00238106
            VC0 = -3.9025 * 10 ^ -6
            VC1 = -0.00001375
            VC2 = 2.01236 * 10 ^ -5
            VC3 = -5.7307 * 10 ^ -6
            ' The moisture-removal term is a cubic, with cross terms, in the two inlet relative
            ' humidities expressed as percents.
            FRProcess = (C0 + (C1 * LCProPD) + (C2 * LCReaPD) + (C3 * LCProPD ^ 2) + (C4 * LCReaPD ^ 2) + (C5 * LCProPD * LCReaPD) + (VC0 * LCProPD ^ 3) + (VC1 * LCReaPD ^ 3) + (VC2 * LCProPD * LCReaPD ^ 2) + (VC3 * LCProPD ^ 2 * LCReaPD))
            ' lim1 scales wheel depth over process face velocity. This fit for C also uses the
            ' ratio of reactivation to process face velocity.
            lim1 = Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM / 0.13433 'Dimensionless Variable
            AprocSide = Flow(reactseq).WheelSFPM / Flow(procseq).WheelSFPM
            FR_Ts1 = 4.300459
            FR_Ts2 = -45.02187
            FR_Td1 = 51.244522
            FR_Td2 = -40.48536
            FR_Tf1 = 97.61445
            FR_Tf2 = -16.150616
            EN_a0 = 1.9974033
            EN_a1 = -0.12538311
            EN_a2 = 0.004138944
            C = (FR_Ts1 + FR_Ts2 / lim1 ^ (0.5) + (FR_Td1 * Math.Log(lim1)) / lim1 + FR_Td2 / lim1 + FR_Tf1 / lim1 ^ 1.5 + FR_Tf2 / lim1 ^ 2 + EN_a0 * Math.Exp(-lim1) + EN_a1 * Math.Log(AprocSide) / AprocSide + EN_a2 / AprocSide ^ 1.5)
            ' In this branch the fitted expression is inverted; the other three branches use C
            ' directly.
            C = 1 / C
            ' Wheels deeper than 200 get the smaller multiplier on depth over process face
            ' velocity. ACorrectionFactor later sets how much of the gap between reactivation and
            ' process temperature passes into process air.
            If Unitchk.Wheel_Depth > 200 Then
                ACorrectionFactor = 0.2 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            Else
                ACorrectionFactor = 0.27 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            End If

        ElseIf (sectiontype = 1 Or sectiontype = 3) And samedirection = True Then
            ' For same-direction flow, C is a fifth-order polynomial in the logarithms of lim1 and
            ' lim2, each being depth over one stream's face velocity.
            C0 = 0.947278
            C1 = 0.5207136
            C2 = -0.7401384
            C3 = -0.00218066
            C4 = 0.010651681
            C5 = -0.00204172
            VC0 = 0.00000449355
            VC1 = -0.000050572
            VC2 = -0.0000077107
            VC3 = 0.00000777237
            FRProcess = (C0 + (C1 * LCProPD) + (C2 * LCReaPD) + (C3 * LCProPD ^ 2) + (C4 * LCReaPD ^ 2) + (C5 * LCProPD * LCReaPD) + (VC0 * LCProPD ^ 3) + (VC1 * LCReaPD ^ 3) + (VC2 * LCProPD * LCReaPD ^ 2) + (VC3 * LCProPD ^ 2 * LCReaPD))
            lim1 = Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM / 0.25037556334501754
            lim2 = Unitchk.Wheel_Depth / Flow(reactseq).WheelSFPM / 0.25037556334501754
            C0 = 0.9954287
            C1 = 0.33581108
            C2 = -0.19825456
            C3 = 0.025841018
            C4 = 0.052698538
            C5 = -0.02331385
            VC0 = -0.27352467
            VC1 = -0.14227086
            VC2 = 0.014431748
            VC3 = 0.026260467
            VC4 = -0.00654959
            C = C0 + C1 * Math.Log(lim1) + C2 * Math.Log(lim1) ^ 2 + C3 * Math.Log(lim1) ^ 3 + C4 * Math.Log(lim1) ^ 4 + C5 * Math.Log(lim1) ^ 5 + VC0 * Math.Log(lim2) + VC1 * Math.Log(lim2) ^ 2 + VC2 * Math.Log(lim2) ^ 3 + VC3 * Math.Log(lim2) ^ 4 + VC4 * Math.Log(lim2) ^ 5
            If Unitchk.Wheel_Depth > 200 Then
                ACorrectionFactor = 0.2 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            Else
                ACorrectionFactor = 0.27 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            End If
        ElseIf sectiontype = 2 And samedirection = True Then
            ' Section type 2 builds C from a cubic in log(lim1) and log(lim2) with cross terms,
            ' and uses the smaller carry-over multipliers 0.1 or 0.15.
            C0 = 1.4195716
            C1 = 0.30300888
            C2 = -0.54474056
            C3 = -0.00188222
            C4 = 0.005687621
            C5 = 0.00305707
            VC0 = 0.00000602786
            VC1 = -0.000023567
            VC2 = -0.000017262
            VC3 = -0.000016472
            FRProcess = (C0 + (C1 * LCProPD) + (C2 * LCReaPD) + (C3 * LCProPD ^ 2) + (C4 * LCReaPD ^ 2) + (C5 * LCProPD * LCReaPD) + (VC0 * LCProPD ^ 3) + (VC1 * LCReaPD ^ 3) + (VC2 * LCProPD * LCReaPD ^ 2) + (VC3 * LCProPD ^ 2 * LCReaPD))
            C0 = 0.9852874
            C1 = 0.6724143
            C2 = -0.6372428
            C3 = 0.09918549
            C4 = 0.082320586
            C5 = -0.40400395
            VC0 = -0.0585148
            VC1 = 0.005767222
            VC2 = 0.04704793
            VC3 = 0.01169161
            lim1 = Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM / 0.25037556334501754
            lim2 = Unitchk.Wheel_Depth / Flow(reactseq).WheelSFPM / 0.25037556334501754
            C = C0 + C1 * Math.Log(lim1) + C2 * Math.Log(lim2) + C3 * Math.Log(lim1) ^ 2 + C4 * Math.Log(lim2) ^ 2 + C5 * Math.Log(lim1) * Math.Log(lim2) + VC0 * Math.Log(lim1) ^ 3 + VC1 * Math.Log(lim2) ^ 3 + VC2 * Math.Log(lim1) * Math.Log(lim2) ^ 2 + VC3 * Math.Log(lim1) ^ 2 * Math.Log(lim2)
            If Unitchk.Wheel_Depth > 200 Then
                ACorrectionFactor = 0.1 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            Else
                ACorrectionFactor = 0.15 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            End If
        ElseIf sectiontype = 2 And samedirection = False Then
            C0 = 0.90684
            C1 = 0.45423952
            C2 = -0.6371875
            C3 = -0.00343975
            C4 = 0.007252381
            C5 = 0.002088343
            VC0 = 0.00000947854
            VC1 = -0.000029828
            VC2 = -0.000020449
            VC3 = -0.0000067755
            FRProcess = (C0 + (C1 * LCProPD) + (C2 * LCReaPD) + (C3 * LCProPD ^ 2) + (C4 * LCReaPD ^ 2) + (C5 * LCProPD * LCReaPD) + (VC0 * LCProPD ^ 3) + (VC1 * LCReaPD ^ 3) + (VC2 * LCProPD * LCReaPD ^ 2) + (VC3 * LCProPD ^ 2 * LCReaPD))
            C0 = 1.0066901
            C1 = 1.1259074
            C2 = -0.74856
            C3 = 0.5279119
            C4 = 0.18357535
            C5 = -1.026761
            VC0 = 0.043207306
            VC1 = -0.0248729
            VC2 = 0.26357186
            VC3 = -0.2666981
            lim1 = Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM / 0.25037556334501754
            lim2 = Unitchk.Wheel_Depth / Flow(reactseq).WheelSFPM / 0.25037556334501754
            C = C0 + C1 * Math.Log(lim1) + C2 * Math.Log(lim2) + C3 * Math.Log(lim1) ^ 2 + C4 * Math.Log(lim2) ^ 2 + C5 * Math.Log(lim1) * Math.Log(lim2) + VC0 * Math.Log(lim1) ^ 3 + VC1 * Math.Log(lim2) ^ 3 + VC2 * Math.Log(lim1) * Math.Log(lim2) ^ 2 + VC3 * Math.Log(lim1) ^ 2 * Math.Log(lim2)
            If Unitchk.Wheel_Depth > 200 Then
                ACorrectionFactor = 0.1 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            Else
                ACorrectionFactor = 0.15 * Unitchk.Wheel_Depth / Flow(procseq).WheelSFPM
            End If
        End If


        ' Process air warmer than 55 raises removal in proportion, so 82.5 gives 1.5; cooler air
        ' is held at 1.
        VelCo = Flow(procseq).DB / 55 'RPM Correction Factor
        If VelCo < 1 Then VelCo = 1
        ' VC0 and the EN coefficients are reused here for a second factor, fitted to wheel depth
        ' and rotation rate, with a separate fit for each flow direction.
        If samedirection = True Then
            EN_a0 = 1.3853791
            EN_a1 = -0.00353006
            EN_a2 = -1.8468329
            EN_o0 = 0.00000648775
            EN_o1 = -2.674558
            EN_o2 = 0.015650608
            EN_o3 = -0.0000000099004
            EN_o4 = 7.73691
            EN_o5 = -0.03028213
            EN_o6 = 0.0000154499
            VC0 = (EN_a0 + EN_a1 * Unitchk.Wheel_Depth + EN_a2 / Unitchk.Wheel_RPH + EN_o0 * Unitchk.Wheel_Depth ^ 2 + EN_o1 / Unitchk.Wheel_RPH ^ 2 + EN_o2 * Unitchk.Wheel_Depth / Unitchk.Wheel_RPH + EN_o3 * Unitchk.Wheel_Depth ^ 3 + EN_o4 / Unitchk.Wheel_RPH ^ 3 + EN_o5 * Unitchk.Wheel_Depth / Unitchk.Wheel_RPH ^ 2 + EN_o6 * Unitchk.Wheel_Depth ^ 2 / Unitchk.Wheel_RPH)
        ElseIf samedirection = False Then
            EN_a0 = 1.4484411
            EN_a1 = -0.00259205
            EN_a2 = -2.5265582
            EN_o0 = 0.00000552384
            EN_o1 = -0.0506496
            EN_o2 = 0.00808551
            EN_o3 = -0.0000000084574
            EN_o4 = 5.5572004
            EN_o5 = -0.02199413
            EN_o6 = 0.0000140454
            VC0 = (EN_a0 + EN_a1 * Unitchk.Wheel_Depth + EN_a2 / Unitchk.Wheel_RPH + EN_o0 * Unitchk.Wheel_Depth ^ 2 + EN_o1 / Unitchk.Wheel_RPH ^ 2 + EN_o2 * Unitchk.Wheel_Depth / Unitchk.Wheel_RPH + EN_o3 * Unitchk.Wheel_Depth ^ 3 + EN_o4 / Unitchk.Wheel_RPH ^ 3 + EN_o5 * Unitchk.Wheel_Depth / Unitchk.Wheel_RPH ^ 2 + EN_o6 * Unitchk.Wheel_Depth ^ 2 / Unitchk.Wheel_RPH)
        End If
        ' The grains removed are the product of the four factors. The leaving process dry bulb
        ' then rises by 0.625 per grain removed plus ACorrectionFactor times the inlet temperature
        ' gap: removing 20 grains with factor 0.05 and inlets at 75 and 250 gives 75 + 12.5 + 8.75
        ' = 96.25.
        ProcessOut_Grain = Flow(procseq).Grain - (FRProcess * C * VelCo * VC0)

        'CURVE FIT FOR Wheel Temp Correction Factor
        ReactProcessLeak = Flow(procseq).DB + 0.625 * (Flow(procseq).Grain - ProcessOut_Grain) + ACorrectionFactor * (Flow(reactseq).DB - Flow(procseq).DB)
        LCReaOut = LCRH(ReactProcessLeak, ProcessOut_Grain, 0)
        ReaOut_DB = ReactProcessLeak
        ReaOut_Grain = ProcessOut_Grain

        ' Process air may not leave with a lower relative humidity than the reactivation air has
        ' on entry. When it would, its RH is pinned to the reactivation inlet RH and its
        ' temperature and grains are solved together.
        If LCReaOut < LCReaPD Then
            LCReaOut = LCReaPD
            Do While 1 = 1
                counter = counter + 1
                ReaOut_Grain = LCRHtoGR(ReactProcessLeak, LCReaOut / 100, 0)
                ReaOut_DB = Flow(procseq).DB + 0.625 * (Flow(procseq).Grain - ReaOut_Grain) + ACorrectionFactor * (Flow(reactseq).DB - Flow(procseq).DB)
                ' Stops when successive dry-bulb estimates differ by under 5 percent, or after 51
                ' passes.
                If Math.Abs(ReaOut_DB - ReactProcessLeak) / ReaOut_DB < 0.05 Or counter > 50 Then Exit Do
                ' Averaging the old and new dry bulb damps the swing between the grain and
                ' temperature equations.
                ReactProcessLeak = (ReaOut_DB + ReactProcessLeak) / 2
            Loop
        End If

        ' Flow must have entries at procseq+1 and reactseq+1. Airflow carries through unchanged,
        ' and grains are rounded to two places before the reactivation balance uses them.
        Flow(procseq + 1).DB = ReaOut_DB
        Flow(procseq + 1).Grain = Math.Round(ReaOut_Grain, 2)
        Flow(procseq + 1).WB = LCWetBulb(Flow(procseq + 1).DB, Flow(procseq + 1).Grain, gsaltitude)
        Flow(procseq + 1).SCFM = Flow(procseq).SCFM

        ' Reactivation air takes what process air lost, scaled by the airflow ratio. Process air
        ' at 1000 scfm that warms by 20 and dries by 30 grains, against 500 scfm of reactivation
        ' air, cools that air by 40 and adds 60 grains to it.
        Flow(reactseq + 1).DB = Flow(procseq).SCFM * (Flow(procseq).DB - Flow(procseq + 1).DB) / Flow(reactseq).SCFM + Flow(reactseq).DB
        Flow(reactseq + 1).Grain = Flow(procseq).SCFM * (Flow(procseq).Grain - Flow(procseq + 1).Grain) / Flow(reactseq).SCFM + Flow(reactseq).Grain
        Flow(reactseq + 1).WB = LCWetBulb(Flow(reactseq + 1).DB, Flow(reactseq + 1).Grain, gsaltitude)
        Flow(reactseq + 1).SCFM = Flow(reactseq).SCFM


    End Sub
    ''' <summary>
    ''' Evaluates the compressor's four cubic fits, each in suction temperature s and discharge
    ''' temperature D with ten coefficients indexed 0 to 9, and stores the results on
    ''' Comp(WhichComp).
    ''' </summary>
    Public Sub CalculateCompressor(ByVal WhichComp As Integer, ByVal s As Single, ByVal D As Single)

        Dim RT_A() As Single
        Dim RT_C() As Single
        Dim RT_M() As Single
        Dim RT_W() As Single

        RT_A = Comp(WhichComp).RT_A
        RT_C = Comp(WhichComp).RT_C
        RT_W = Comp(WhichComp).RT_W
        RT_M = Comp(WhichComp).RT_M

        s = s - 1 'Adjust to Evaporator ---10 degree split

        ' Because of the shift above, a caller's s of 45 is evaluated at 44.
        Comp(WhichComp).Capacity = RT_C(0) + (RT_C(1) * s) + (RT_C(2) * D) + (RT_C(3) * s ^ 2) + (RT_C(4) * (s * D)) + (RT_C(5) * D ^ 2) + (RT_C(6) * s ^ 3) + (RT_C(7) * (D * s ^ 2)) + (RT_C(8) * (s * D ^ 2)) + (RT_C(9) * D ^ 3)
        Comp(WhichComp).Massflow = RT_M(0) + (RT_M(1) * s) + (RT_M(2) * D) + (RT_M(3) * s ^ 2) + (RT_M(4) * (s * D)) + (RT_M(5) * D ^ 2) + (RT_M(6) * s ^ 3) + (RT_M(7) * (D * s ^ 2)) + (RT_M(8) * (s * D ^ 2)) + (RT_M(9) * D ^ 3)
        Comp(WhichComp).AMPs = RT_A(0) + (RT_A(1) * s) + (RT_A(2) * D) + (RT_A(3) * s ^ 2) + (RT_A(4) * (s * D)) + (RT_A(5) * D ^ 2) + (RT_A(6) * s ^ 3) + (RT_A(7) * (D * s ^ 2)) + (RT_A(8) * (s * D ^ 2)) + (RT_A(9) * D ^ 3)
        Comp(WhichComp).Watts = RT_W(0) + (RT_W(1) * s) + (RT_W(2) * D) + (RT_W(3) * s ^ 2) + (RT_W(4) * (s * D)) + (RT_W(5) * D ^ 2) + (RT_W(6) * s ^ 3) + (RT_W(7) * (D * s ^ 2)) + (RT_W(8) * (s * D ^ 2)) + (RT_W(9) * D ^ 3)
        ' TRH adds input power times 3.4121416 to the unscaled capacity and is then scaled by
        ' PercentCap like capacity; Watts and Massflow keep their unscaled values.
        Comp(WhichComp).TRH = Comp(WhichComp).Capacity + 3.4121416 * Comp(WhichComp).Watts

        ' Current is scaled linearly from a 460 basis to TestVoltage, so 10 at 230 becomes 5.
        Comp(WhichComp).AMPs = Comp(WhichComp).AMPs * Comp(WhichComp).TestVoltage / 460
        Comp(WhichComp).Capacity = Comp(WhichComp).Capacity * Comp(WhichComp).PercentCap
        Comp(WhichComp).TRH = Comp(WhichComp).TRH * Comp(WhichComp).PercentCap

    End Sub
    ''' <summary>
    ''' Adds a post-heater's temperature rise to the air at WhichSeq, starting from the previous
    ''' slot's DB_W. It records the heat in thousands and a fixed 0.5 pressure drop.
    ''' </summary>
    Public Sub PostHeatCalculation(ByVal PostHeatType As String, ByVal WhichSeq As Integer, ByVal PostHeatTypeValue As String)

        Dim Qt As Single, HeatValue As Single
        ' Val reads the leading number and the suffix picks the units. "10 KW" gives 10 *
        ' 3.4121416 * 1000 ≈ 34121 and "100 MBH" gives 100000; any other suffix leaves Qt at 0, so
        ' no rise is added.
        HeatValue = Val(PostHeatTypeValue)
        If UCase(PostHeatTypeValue) Like "*MBH" Then
            Qt = HeatValue * 1000
        ElseIf UCase(PostHeatTypeValue) Like "*KW" Then
            Qt = HeatValue * 3.4121416 * 1000
        End If

        ' Gas post-heat counts 80 percent of its rating.
        If PostHeatType = "POSTHEAT GAS" Then
            Qt = Qt * 0.8
        End If
        ' For example, 34121 at 1000 scfm gives 34121 / 1085 ≈ 31.4 degrees above the previous
        ' slot, and QT_W becomes 34.1.
        Flow(WhichSeq).DB_W = Qt / (1.085 * Flow(WhichSeq).SCFM) + Flow(WhichSeq - 1).DB_W
        Flow(WhichSeq).QT_W = Math.Round(Qt / 1000, 1)
        Flow(WhichSeq).PD = 0.5
    End Sub
    ''' <summary>
    ''' Fills the input boxes, the output boxes or both from one stored run row; each flag selects
    ''' one group.
    ''' </summary>
    Public Sub DisplayUnitRunonScreen(ByVal runrow As DataRow, ByVal refreshInput As Boolean, ByVal refreshoutput As Boolean)
        Dim uofmflow As String
        Dim uofmocapacity As String
        Dim uofmtempf As String
        Dim uofmpressure As String
        Dim uofmGrain As String

        If refreshInput = True Then
            ' The "" prefix makes VB concatenation turn a DBNull column into empty text.
            SCFM_A.Text = "" & runrow("SCFM_A")
            UoWinput_A.Text = "" & runrow("UoM_A")

            DB_A.Text = "" & runrow("DB_A")
            TempInput_A.Text = "" & runrow("TInput_A")

            SCFM_R.Text = "" & runrow("SCFM_R")
            UoWinput_R.Text = "" & runrow("UoM_R")

            DB_R.Text = "" & runrow("DB_R")
            tempInput_R.Text = "" & runrow("TInput_R")

            SCFM_E.Text = "" & runrow("SCFM_E")
            DB_E.Text = "" & runrow("DB_E")
            grain_E.Text = "" & runrow("Grain_E")


        End If

        If refreshoutput = True Then
            'Supply side other
            'supply Output
            SCFM_M.Text = "" & runrow("SCFM_M")
            DB_M.Text = "" & runrow("DB_M")
            WB_M.Text = "" & runrow("WB_M")
            grain_M.Text = "" & runrow("Grain_M")

            ' Control and column names do not always match: APD_F reads PD_R and QT_CondA reads
            ' Qt_B, so check the column when adding fields.
            APD_B.Text = "" & runrow("PD_B")
            DB_B.Text = "" & runrow("DB_B")
            WB_B.Text = "" & runrow("WB_B")
            grain_B.Text = "" & runrow("Grain_B")

            'DGS Output

            DB_D.Text = "" & runrow("DB_D")
            WB_D.Text = "" & runrow("WB_D")
            Grain_D.Text = "" & runrow("Grain_D")

            'Return Side others 
            'Return Output
            APD_F.Text = "" & runrow("PD_R")
            DB_F.Text = "" & runrow("DB_F")
            WB_F.Text = "" & runrow("WB_F")
            Grain_F.Text = "" & runrow("Grain_F")

            'exhaust output
            sp_CTop.Text = "" & runrow("PD_Ctop")
            sp_C.Text = "" & runrow("PD_C")

            ' Any setting other than "IP" gets the metric labels. Only the temperature and
            ' capacity labels are placed on controls below.
            If UnitofMeasure = "IP" Then
                uofmocapacity = "MBH"
                uofmtempf = "°F"
                uofmpressure = "ft"
                uofmGrain = "gr/lb"
                uofmflow = "GPM"
            Else
                uofmocapacity = "kW"
                uofmtempf = "°C"
                uofmpressure = "kPa"
                uofmGrain = "g/kg"
                uofmflow = "L/s"
            End If

            'DX COIL
            txtSST1.Text = "SST" & vbCrLf & "" & runrow("SST1") & " " & uofmtempf
            QT_DX.Text = "" & runrow("QT_DX") & " " & uofmocapacity

            'Cooling tower
            txtSCT1.Text = "SCT" & vbCrLf & "" & runrow("SCT1") & " " & uofmtempf

            'COND A Output
            QT_CondA.Text = "" & runrow("Qt_B") & " " & uofmocapacity

        End If


    End Sub
    ''' <summary>
    ''' Shares the supply airflow among the evaporator coils by each coil's nSplitRatio, so 8000
    ''' with 0.5 gives 4000. The result lands in Evap_cp(I).nscfm, where BalanceCircuit reads it.
    ''' </summary>
    Public Sub SplitDXSCFM(ByVal SCFM As Single, ByVal FH As Integer, ByVal Circuits As Integer)
        Dim I As Integer
        Dim EvapSCFM(2) As Single
        Dim bandsplit As Single

        Select Case Evap_cg(1).sCoilPatCode
            Case "3/8", "5/16", "3", "6" : bandsplit = 1
            Case "5/8", "5" : bandsplit = 1.5
            Case Else : bandsplit = 1.25
        End Select


        ' The loop starts at 1, so slot 0 is given no airflow.
        For I = 1 To UBound(Evap_cg)
            EvapSCFM(I) = SCFM * Evap_cg(I).nSplitRatio
            Evap_cp(I).nscfm = EvapSCFM(I)
        Next

    End Sub
    ''' <summary>
    ''' Recalculates all results on any key pressed in the listed input boxes, except while a unit
    ''' is loading. KeyPress is raised before the typed character reaches the box's text.
    ''' </summary>
    Private Sub Input_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grain_E.KeyPress, DB_E.KeyPress, SCFM_E.KeyPress, TempInput_A.KeyPress, DB_A.KeyPress, SCFM_A.KeyPress, tempInput_R.KeyPress, DB_R.KeyPress, SCFM_R.KeyPress

        If UnitJustLoad = True Then Exit Sub
        RefreshPerformanceOutPut()

    End Sub

    ''' <summary>
    ''' With reactivation enabled, copies air A's dry bulb into E. When a second property is
    ''' entered, it converts that property to grains for E, using the property type in
    ''' TempInput_A.Tag and the first unit choice of UoWinput_A.
    ''' </summary>
    Private Sub DB_A_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DB_A.TextChanged
        If UnitJustLoad = True Or chkReact.Checked = False Then Exit Sub

        DB_E.Text = DB_A.Text
        If TempInput_A.Text <> "" Then grain_E.Text = ConvertTemp(TempInput_A.Tag, Val("" & DB_E.Text), Val("" & TempInput_A.Text), UoWinput_A.Items(0), fsaltitude)
    End Sub

End Class
