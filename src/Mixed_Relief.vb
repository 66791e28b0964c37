Option Strict On
Option Explicit On
Imports PSVSizingEngine.CalculationStatusEnum
Imports PSVSizingEngine.ValveTypeEnum

''' <summary>
''' Shared routines that size a relief orifice for two-phase flow. Results go back through ByRef
''' parameters and the return value is the status. On an early error return, outputs not yet reached
''' keep the caller's values.
''' </summary>
Public Class Mixed_Relief
    'This structure is for storing information about an integration step
    Public Structure DirectIntegrationStep
        ''' <summary>
        ''' One row per pressure step of the direct integration in CalculateOrificeSize_4. The first
        ''' row is the upstream state, with zero integrand, sum and flux.
        ''' </summary>
        Dim Pressure As Double
        Dim Temperature As Double
        Dim VapQualMass As Double
        Dim Density As Double 'lb/ft^3
        ''' <summary>
        ''' Trapezoid term for the step: pressure change (psf times gc) divided by mean density.
        ''' </summary>
        Dim Integrand As Double
        ''' <summary>
        ''' Running total of Integrand. The flux takes the square root of -2 times this sum, so the
        ''' sum has to stay at or below zero.
        ''' </summary>
        Dim Summation As Double
        Dim MassFlux As Double 'lb/s/ft^2
    End Structure

    ''' <summary>
    ''' Omega method for a two-phase mixture at the inlet. opt_150_State picks how Omega is formed:
    ''' 1 from property data, 2 from v9 and vo, anything else from xo and the heat capacity ratio
    ''' alone. Critical and subcritical flow use the same 0.04 area equation; only the mass flux
    ''' differs.
    ''' </summary>
    Public Shared Function CalculateOrificeSize_1(ByRef CalcOrifice As Double, ByRef MassFlux As Double,
                         ByRef CriticPress As Double, ByRef UpstrPress As Double,
                         ByRef Omega As Double, ByRef Eta_calc As Double, ByRef flowType_isCritical As Boolean,
                         ByVal RelievingFlow As Double, ByVal RelievingTemp As Double, ValveType As ValveTypeEnum,
                             ByRef Coeff_Kb As Double, Coeff_Kc As Double, Coeff_Kd As Double,
                         calculateKb As Boolean, ByVal SetPress As Double, LowSetPressLimit As Double, ByVal OverPress As Double, ByVal AtmPress As Double,
                         ByVal TotBackPress As Double,
                         SpecHeatRatio As Double, opt_150_State As Short, xo As Double, V_vo As Double,
                         V_lo As Double, cp As Double, vo As Double, h_vlo As Double, v9 As Double, ByRef returnMsg As String) As CalculationStatusEnum

        ' Upstream pressure raises the gauge set pressure by the percentage overpressure and makes
        ' it absolute again. For example, set 100, atmosphere 14.7 and overpressure 10 give 85.3 x
        ' 1.1 + 14.7 = 108.53.
        Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        '1.  Find volumes of vapor, liquid and mixture at relieving conditions.
        UpstrPress = (SetPress - AtmPress) * (1 + OverPress / 100.0) + AtmPress

        '2.  Find Omega*

        Dim V_vo_minus_V_lo As Double
        Dim Alpha_o As Double
        Select Case opt_150_State
            Case 1
                ' xo must lie in (0, 1]; zero quality is rejected.
                If xo <= 0 Or xo > 1 Then
                    returnMsg = My.Resources.ResourceManager.GetString("Badxo")
                    calcStatus = CalculationStatusEnum.CalculationError
                    Return calcStatus  'This is an unrecoverable error
                End If
                V_vo_minus_V_lo = V_vo - V_lo
                Omega = (xo * V_vo) / (vo * SpecHeatRatio) + 0.185 * cp * RelievingTemp * UpstrPress / vo * (V_vo_minus_V_lo / h_vlo) ^ 2
            Case 2
                ' Example: v9/vo = 1.1 gives Omega = 9 x 0.1 = 0.9.
                Omega = 9 * (v9 / vo - 1)
            Case Else
                ' Omega is written before the xo check, so the caller sees this value even when
                ' the call fails.
                Omega = (xo * V_vo) / (vo * SpecHeatRatio)
                If xo <= 0 Or xo > 1 Then
                    returnMsg = My.Resources.ResourceManager.GetString("Badxo")
                    calcStatus = CalculationStatusEnum.CalculationError
                    Return calcStatus  'This is an unrecoverable error
                End If
        End Select

        ' NaN fails both range comparisons, so it needs its own test after them.
        If Omega < 0.01 Or Omega > 100 Then
            returnMsg = My.Resources.ResourceManager.GetString("BadOmega")
            calcStatus = CalculationStatusEnum.CalculationError
            Return calcStatus  'This is an unrecoverable error
        ElseIf Double.IsNaN(Omega) Then
            returnMsg = My.Resources.ResourceManager.GetString("OtherBadOmega")
            calcStatus = CalculationStatusEnum.CalculationError
            Return calcStatus  'This is an unrecoverable error
        End If

        '3.  Solve equation 15 for Eta_c
        Eta_calc = Eta_c(Omega, returnMsg, calcStatus)

        '4.  Calculate P_c
        CriticPress = Eta_calc * UpstrPress

        '5.  Calculate A, M, and p_o.

        '5a. Calculate Kb
        If calculateKb Then
            ' Kb uses the critical pressure just found. Any message left in returnMsg, including
            ' one from Eta_c, turns the status into a warning.
            Coeff_Kb = ValveUtilities.CalculateKb(ValveType, SetPress, OverPress, AtmPress, TotBackPress, LowSetPressLimit, CriticPress, returnMsg)
            If Not String.IsNullOrEmpty(returnMsg) Then
                calcStatus = CalculationStatusEnum.CalculationWarning
            End If
        End If

        'Code used for all valve types.
        If TotBackPress <= CriticPress Then
            flowType_isCritical = True
            'Equation 17
            MassFlux = 68.09 * Eta_calc * (UpstrPress / (vo * Omega)) ^ 0.5
            ' Critical flux depends only on upstream conditions; the back pressure does not enter.
            CalcOrifice = 0.04 * RelievingFlow / (Coeff_Kd * Coeff_Kb * Coeff_Kc * MassFlux)
        Else 'TotBackPress > CriticPress
            flowType_isCritical = False
            'Code used for all valve types.
            'Equation 18
            Dim Eta_b As Double 'Ratio of back pressure to specified upstream pressure (as opposed to set pressure)
            ' In this branch Eta_b exceeds Eta_calc, so it is positive and Math.Log is defined.
            Eta_b = TotBackPress / UpstrPress
            MassFlux = (68.09 * ((-2 * (Omega * Math.Log(Eta_b) + (Omega - 1) * (1 - Eta_b))) ^ 0.5)) /
                            (Omega * (1 / Eta_b - 1) + 1) * (UpstrPress / vo) ^ 0.5
            If ValveType = ValveTypeEnum.BalancedBellows Then
                CalcOrifice = 0.04 * RelievingFlow / (Coeff_Kd * Coeff_Kb * Coeff_Kc * MassFlux)
            Else
                'Equation 20
                CalcOrifice = 0.04 * RelievingFlow / (Coeff_Kd * Coeff_Kb * Coeff_Kc * MassFlux)
            End If
        End If

        Return calcStatus
    End Function


    ''' <summary>
    ''' Omega method for subcooled liquid at the inlet. Ps is compared with Eta_lower times the
    ''' upstream pressure to decide whether flashing starts before the throat or at it.
    ''' </summary>
    Public Shared Function CalculateOrificeSize_2(ByRef CalcOrifice As Double, ByRef MassFlux As Double,
                ByRef CriticPress As Double, ByRef UpstrPress As Double, ByRef Omega_s As Double, ByRef Eta_c As Double,
                    ByRef flowType_isCritical As Boolean, ByVal RelievingFlow As Double, ByVal RelievingTemp As Double,
                ValveType As ValveTypeEnum,
                    ByRef Coeff_Kb As Double, Coeff_Kc As Double, Coeff_Kd As Double,
                calculateKb As Boolean, ByVal SetPress As Double, ByVal OverPress As Double, ByVal AtmPress As Double,
                    ByVal TotBackPress As Double, LowSetPressLimit As Double, SpecGravity As Double, opt_150_state As Short, V_vs As Double, V_ls As Double, cp As Double, Ps As Double, h_vls As Double, Rho_L9 As Double, ByRef returnMsg As String) As CalculationStatusEnum

        '1.  Find volumes of vapor, liquid and mixture at relieving conditions.
        Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        ' Same overpressure rule as CalculateOrificeSize_1.
        UpstrPress = (SetPress - AtmPress) * (1 + OverPress / 100.0) + AtmPress
        ' Specific gravity times the density of water in lb/ft^3; e.g. 0.8 gives 49.94.
        Dim Rho_L As Double = SpecGravity * 62.428
        Dim V_vs_minus_V_ls As Double

        '2.  Find Omega_s
        Select Case opt_150_state
            Case 1
                V_vs_minus_V_ls = V_vs - V_ls
                Omega_s = 0.185 * Rho_L * cp * RelievingTemp * Ps * (V_vs_minus_V_ls / h_vls) ^ 2
            Case 2
                Omega_s = 9 * (Rho_L / Rho_L9 - 1)
            ' With opt_150_state 0, Omega_s is not computed here; the value passed in is used.
            Case 0
        End Select

        If Omega_s < 0 Or Omega_s > 100 Then
            returnMsg = My.Resources.BadOmega
            calcStatus = CalculationStatusEnum.CalculationError
            Return calcStatus  'This is an unrecoverable error
        End If

        '3.  Find Eta_c for back pressure <= P_s.

        Dim Eta_lower As Double    'This is a cutoff for comparing the back pressure to the critical pressure.
        Dim Eta_s As Double
        Dim Eta_b As Double

        ' Example: Omega_s = 1 gives 2/3 and Omega_s = 10 gives 20/21, about 0.952. The cutoff
        ' rises toward 1 as Omega_s grows.
        Eta_lower = (2 * Omega_s) / (1 + 2 * Omega_s)

        '4.  Calculate P_c
        If Ps >= Eta_lower * UpstrPress Then
            'Eta_c should be Eta_s because Eta_s > Eta_lower
            Eta_s = Ps / UpstrPress
            ' Ps above the upstream pressure is rejected.
            If Eta_s > 1 Then
                returnMsg = My.Resources.ResourceManager.GetString("BadEta_s")
                calcStatus = CalculationStatusEnum.CalculationError
                Return calcStatus
            End If
            'Protect from square roots of negative numbers.
            Dim partialResult As Double = 1 - ((1 / Eta_s) * ((2 * Omega_s - 1) / (2 * Omega_s)))
            ' A negative value here would make the square root NaN, and at Omega_s 0 or 0.5
            ' Eq. 27 is 0/0. Falling back to Eta_lower, which is its limit at those two values,
            ' keeps the result finite.
            If partialResult <= 0 Or Omega_s = 0 Or Omega_s = 0.5 Then
                Eta_c = Eta_lower
            Else
                'Under these conditions, Eq. 27 can be used to calculate Eta_c even for high numbers of Omega_s.
                'This is equivalent to Eq. 15.
                Eta_c = Eta_s * ((2 * Omega_s) / (2 * Omega_s - 1)) * (1 - partialResult ^ 0.5)
            End If

            CriticPress = Eta_c * UpstrPress

            '5.  Compare P_t to P_c and obtain Eta_b for equation
            If CriticPress >= TotBackPress Then  'flow is critical
                flowType_isCritical = True
                ' For choked flow the flux is taken at the critical ratio, not at the back
                ' pressure.
                Eta_b = Eta_c
            ElseIf CriticPress < TotBackPress Then  'flow is subcritical
                flowType_isCritical = False
                Eta_b = TotBackPress / UpstrPress
                End If

            '6.  Calculate mass flux for flashing upstream of the throat.
            MassFlux = 68.09 * (2 * (1 - Eta_s) + 2 * (Omega_s * Eta_s * Math.Log(Eta_s / Eta_b) - (Omega_s - 1) * (Eta_s - Eta_b))) ^ 0.5 /
                            (Omega_s * (Eta_s / Eta_b - 1) + 1) * (UpstrPress * Rho_L) ^ 0.5

        ElseIf Ps < Eta_lower * UpstrPress Then

            'Eta_c should be Eta_lower because Eta_s < Eta_lower
            'We do not need to calculate Eta_c in this case.

            'Compare target backpressure (Tt) to Ps using the two pressure ranges in case 2 from the text.
            'P1 is basically Eta_s * Upstress pressure, but written in a boundary curve form to include
            'all cases: both Ps below and above Eta_lower * UpstrPress.

            'This is the boundary curve for Ps * Rho_l0 versus back pressure
            Dim P_1 As Double
            ' Pressure at which the liquid-only flux is taken: the higher of Ps and the back
            ' pressure. Example: Rho_L 50, upstream 108.53 and PcRho_l 50 give 96.3 x sqrt(50 x
            ' 58.53), about 5210.
            Dim PcRho_l As Double   'This is an intermediate value.
            If Ps >= TotBackPress Then  'Critical flow
                flowType_isCritical = True
                PcRho_l = Ps
            ElseIf Ps < TotBackPress Then  'Subcritical Flow
                flowType_isCritical = False
                PcRho_l = TotBackPress
            End If

            '6.  Calculate mass flux for the liquid flashing at the throat.
            MassFlux = 96.3 * (Rho_L * (UpstrPress - PcRho_l)) ^ 0.5

        End If

        '7.  Calculate Kb
        If calculateKb Then
            ' This variant can also set calcStatus itself through its ByRef argument.
            Coeff_Kb = ValveUtilities.CalculateKb_figC2(ValveType, SetPress, AtmPress, TotBackPress, returnMsg, calcStatus)
            If Not String.IsNullOrEmpty(returnMsg) Then
                calcStatus = CalculationStatusEnum.CalculationWarning
            End If
        End If

        '8.  Solve for area
        Dim VolumetricFlow As Double = RelievingFlow / Rho_L / 7.995
        CalcOrifice = 0.3208 * VolumetricFlow * Rho_L / (Coeff_Kd * Coeff_Kb * Coeff_Kc * MassFlux)

        Return calcStatus
    End Function


    ''' <summary>
    ''' Omega method for a two-phase mixture that also carries noncondensable gas. With
    ''' opt_150_state 1 the gas and vapour parts get their own critical ratios, weighted by Y_go;
    ''' with 2 it follows CalculateOrificeSize_1. Any other value leaves Omega, CriticPress and
    ''' MassFlux as passed in.
    ''' </summary>
    Public Shared Function CalculateOrificeSize_3(ByRef CalcOrifice As Double, ByRef MassFlux As Double,
            ByRef CriticPress As Double, ByRef UpstrPress As Double,
        ByRef Omega As Double, ByRef Eta_calc As Double, ByRef Eta_v As Double, ByRef Eta_g As Double, ByRef Eta_vc As Double,
            ByRef Eta_gc As Double, ByRef flowType_isCritical As Boolean, ByVal RelievingFlow As Double, ByVal RelievingTemp As Double,
            ValveType As ValveTypeEnum, ByRef Coeff_Kb As Double, Coeff_Kc As Double, Coeff_Kd As Double,
        calculateKb As Boolean, ByVal SetPress As Double, LowSetPressLimit As Double, OverPress As Double, ByVal AtmPress As Double,
            ByVal TotBackPress As Double, SpecHeatRatio As Double, opt_150_state As Short, xo As Double, V_vgo As Double,
            v9 As Double, vo As Double, Y_go As Double,
            V_lo As Double, V_vo As Double, Alpha_o As Double, cp As Double, P_vo As Double, h_vlo As Double, ByRef returnMsg As String) As CalculationStatusEnum

        Dim calcStatus As CalculationStatusEnum

        '1.  Find volumes of vapor, liquid and mixture at relieving conditions.
        UpstrPress = (SetPress - AtmPress) * (1 + OverPress / 100.0) + AtmPress
        ' Example: xo 0.1, V_vgo 5 and vo 1 give Alpha_o = 0.5.
        Alpha_o = xo * V_vgo / vo

        '2.  Solve for Omega
        Select Case opt_150_state
            Case 1
                '2a. Solve Eq. 15c for Omega
                If Y_go <= 0 Or Y_go > 1 Then
                    returnMsg = My.Resources.ResourceManager.GetString("BadY_go")
                    Return CalculationStatusEnum.CalculationError  'This is an unrecoverable error
                End If
                Dim Rho_lo As Double = 1 / V_lo
                Dim V_vo_minus_V_lo As Double = (V_vo - V_lo)
                Omega = (Alpha_o / SpecHeatRatio) + 0.185 * (1 - Alpha_o) * Rho_lo * cp * RelievingTemp * P_vo * (V_vo_minus_V_lo / h_vlo) ^ 2
                If Omega < 0.01 Or Omega > 100 Then
                    returnMsg = My.Resources.ResourceManager.GetString("BadOmega")
                    Return CalculationStatusEnum.CalculationError  'This is an unrecoverable error
                End If
                'Solve Eq. 15b for Eta_vc
                Eta_vc = Eta_c(Omega, returnMsg, calcStatus)
                ' The gas part alone has Omega_g = Alpha_o / k and must meet the same range.
                Dim Omega_g As Double = Alpha_o / SpecHeatRatio
                If Omega_g < 0.01 Or Omega_g > 100 Then
                    returnMsg = My.Resources.ResourceManager.GetString("BadOmega")
                    Return CalculationStatusEnum.CalculationError  'This is an unrecoverable error
                End If
                'Solve Eq. 15c for Eta_gc
                Eta_gc = Eta_c(Omega_g, returnMsg, calcStatus)
                'Calculate Critical Pressure in n.54 using Eta_abar_c from n. 55
                CriticPress = (Eta_gc * Y_go + Eta_vc * (1 - Y_go)) * UpstrPress
                ' The critical ratio is a Y_go-weighted blend; e.g. Eta_gc 0.55, Eta_vc 0.65 and
                ' Y_go 0.4 give 0.22 + 0.39 = 0.61 of the upstream pressure.
                If TotBackPress <= CriticPress Then
                    'Flow is Critical
                    'Eq 57
                    flowType_isCritical = True
                    MassFlux = (68.09 * (((UpstrPress / vo) * ((Y_go * Eta_gc ^ 2 * SpecHeatRatio / Alpha_o) + (1 - Y_go) * Eta_vc ^ 2 / Omega)) ^ 0.5))
                Else
                    'Flow is Subcritical
                    '7a. Solve n. 58 to get phase ratios.
                    'Eq 18
                    flowType_isCritical = False
                    Dim Eta_b As Double = TotBackPress / UpstrPress
                    ' The status from Eta_g_v replaces any warning left by the Eta_c calls above.
                    calcStatus = Eta_g_v(Eta_v, Eta_g, Eta_b, Y_go, Alpha_o, SpecHeatRatio, Omega, returnMsg)
                    '7b.  Calculate mass fluxes
                    'Eq. 59
                    Dim G_g As Double = ((68.09) * ((-2 * (Alpha_o / SpecHeatRatio * Math.Log(Eta_g) + ((Alpha_o / SpecHeatRatio) - 1) * (1 - Eta_g))) ^ 0.5)) /
                        ((Alpha_o / SpecHeatRatio) * ((1 / Eta_g) - 1) + 1) * ((UpstrPress / vo) ^ 0.5)
                    ' The two fluxes combine as sqrt(Y_go G_g^2 + (1 - Y_go) G_v^2); e.g. Y_go
                    ' 0.4, G_g 2000 and G_v 3000 give sqrt(7.0e6), about 2646.
                    Dim G_v As Double = ((68.09) * ((-2 * (Omega * Math.Log(Eta_v) + (Omega - 1) * (1 - Eta_v))) ^ 0.5)) /
                        (Omega * ((1 / Eta_v) - 1) + 1) * ((UpstrPress / vo) ^ 0.5)
                    'Eq. 58
                    'N.B.  If Eta_g is set to 1 for subcritical vapor flow, Eq. 58 returns
                    'the specific volume of vapor.
                    MassFlux = (((Y_go * G_g ^ 2) + ((1 - Y_go) * G_v ^ 2)) ^ 0.5)
                End If
            Case 2
                '6.  Calculate Omega
                Omega = 9 * (v9 / vo - 1)
                If Omega < 0.01 Or Omega > 100 Then
                    returnMsg = My.Resources.ResourceManager.GetString("BadOmega")
                    Return CalculationStatusEnum.CalculationError  'This is an unrecoverable error
                End If
                'Code used for all valve types.
                Eta_calc = Eta_c(Omega, returnMsg, calcStatus)
                CriticPress = Eta_calc * UpstrPress
                If TotBackPress <= CriticPress Then
                    flowType_isCritical = True
                    'Equation 17
                    MassFlux = 68.09 * Eta_calc * (UpstrPress / (vo * Omega)) ^ 0.5
                Else  'TotBackPress > CriticPress
                    flowType_isCritical = False
                    Dim Eta_b As Double = TotBackPress / UpstrPress
                    'Code used for all valve types.
                    'Equation 18
                    MassFlux = (68.09 * ((-2 * (Omega * Math.Log(Eta_b) + (Omega - 1) * (1 - Eta_b))) ^ 0.5)) /
                                                (Omega * (1 / Eta_b - 1) + 1) * (UpstrPress / vo) ^ 0.5
                End If
        End Select
        If calculateKb Then
            Coeff_Kb = ValveUtilities.CalculateKb(ValveType, SetPress, OverPress, AtmPress, TotBackPress, LowSetPressLimit, CriticPress, returnMsg)
            If Not String.IsNullOrEmpty(returnMsg) Then
                calcStatus = CalculationStatusEnum.CalculationWarning
            End If
        End If

        '8.  Solve Eq. 10 for area
        CalcOrifice = (0.04) * (RelievingFlow) / (Coeff_Kd * (Coeff_Kb) * (Coeff_Kc) * MassFlux)

        Return calcStatus
    End Function


    ''' <summary>
    ''' Solves Eq. 15 for the ratio P_c/P_o by marching up from 0.1 in steps of 0.001. A sign change
    ''' between two evaluations steps back and cuts the step tenfold. Roots below 0.1 are never
    ''' reached. The loop stops when the function value is under the tolerance, or after 100000
    ''' passes with a warning.
    ''' </summary>
    Private Shared Function Eta_c(ByVal Omega As Double, ByRef returnMsg As String, ByRef calcStatus As CalculationStatusEnum) As Double

        '2.  Find Omega*

        '3.  Solve equation 15 for Eta_c

        'Note that upstream stagnation pressure is not actually in this routine.
        '    However, I've simplified where they labeled P = 0 to P_o/P_o rather than
        '    P=0 to P=1.  This is useful for the calcs.
        'This solves equation 15 from the appendix of API RP520 Pt 1 5th edition.

        'Initial guesses
        Dim iniCritP As Double = 0.1
        Dim iniDeltaCritP As Double = 0.001

        Dim stopValue As Integer = 0

        Dim minimumFunctionValue As Double
        Dim ini_fdeltaomega As Double
        If Omega < 10 Then
            minimumFunctionValue = 0.01 'If omega is less than 10, if accuracy is set at 1%, setting the target value to .01 causes the function to stop solving too early.
        Else
            minimumFunctionValue = 0.1
        End If

        Dim initial_fdeltaomega As Double

        Do
            'Take a step.
            'First caclulate the function value at the current step
            'Note that the function in Equation 15 equals zero in CCPS but
            'does not equal zero in the API code.  Therefore, it's important
            'to shift it by 1 (instead of subtracting 1 from Omega) or
            'the function calc is off at low Omega values.
            'Calculate the function using the equation in Eq. 15 from
            'the API 520 appendix or Eq. 2-61 from CCPS
            'Use the analytical solution of the integral. In the CCPS case, some algebraic simplification is needed.
            'Also, recall that InitCritP equals dimensionless pressure which is P/P_o.
            ini_fdeltaomega = (iniCritP ^ 2) + ((Omega ^ 2) - 2 * Omega) * (1 - iniCritP) ^ 2 +
                    2 * (Omega ^ 2) * Math.Log(iniCritP) + 2 * (Omega ^ 2) * (1 - iniCritP)
            'Now take one step in critical pressure.
            iniCritP = iniCritP + iniDeltaCritP
            'Now calculate the function value at the new critical pressure
            initial_fdeltaomega = (iniCritP ^ 2) + ((Omega ^ 2) - 2 * Omega) * (1 - iniCritP) ^ 2 +
                2 * (Omega ^ 2) * Math.Log(iniCritP) + 2 * (Omega ^ 2) * (1 - iniCritP)
            'Check if the two function values have different signs.  If so, we've
            'overstepped the actual solution and we should backstep with the lower
            'step size.
            If ini_fdeltaomega * initial_fdeltaomega < 0 Then  'This means the function value changed sign.
                'We need to back-track and decrease our step size.
                iniCritP = iniCritP - iniDeltaCritP  'Assume that iniCritP is still at the same value as the start of the loop.
                ' Each sign change narrows the step: 0.001, then 0.0001, then 0.00001.
                iniDeltaCritP = iniDeltaCritP / 10
            End If
            stopValue = stopValue + 1  'This is to keep if from getting stuck in a loop.
            If stopValue > 100000 Then  'If you can't calculate the answer, quit out.
                returnMsg = My.Resources.ResourceManager.GetString("TooManyEtaC")
                calcStatus = CalculationStatusEnum.CalculationWarning
                Return iniCritP
            End If

            'Compare the function value to zero.  If less than zero, it puts us out of the solution monotonic.
        Loop Until Math.Abs(ini_fdeltaomega) < minimumFunctionValue

        Return iniCritP

    End Function


    ''' <summary>
    ''' Splits the overall ratio Eta_a into a vapour part Eta_v, found by marching Eq. 60 up from
    ''' 0.001 as in Eta_c, and a gas part Eta_g. On return Y_go Eta_g + (1 - Y_go) Eta_v = Eta_a;
    ''' e.g. Eta_a 0.7, Y_go 0.4 and Eta_v 0.75 give Eta_g 0.625.
    ''' </summary>
    Private Shared Function Eta_g_v(ByRef Eta_v As Double, ByRef Eta_g As Double, ByVal Eta_a As Double, ByVal Y_go As Double,
                            ByVal Alpha_o As Double, ByVal SpecHeatRatio As Double, ByVal Omega As Double,
                            ByRef returnMsg As String) As CalculationStatusEnum

        '###Calculate Eta_v
        'Fractions of vapor at the inlet are "Eta_vo" and "Eta_go"
        'for vapor and gas, respectively.
        'x_o = Eta_vgo + Eta_go, and Eta_vgo = Eta_vo + Eta_go.
        'Eta_vsub_o = Eta_vo / Eta_vgo; Eta_vgo = x_o * Eta_vgo (from above).
        'Alpha_o = x_o * (Eta_vgo/(Eta_go + Eta_vo).

        'First, solve for Eta_vo as follows:
        Eta_v = 0.001
        Dim stopValue As Integer = 0
        Dim traceVal As Double = 0.001
        ' The tolerance follows Omega only, not Alpha_o / k.
        Dim minimumTarget As Double
        If Omega < 10 Then
            minimumTarget = 0.01
        Else
            minimumTarget = 0.1
        End If

        Dim result_subtr_1_minus_Eta_v_div_Eta_v As Double
        Dim Initial_result_subtr_1_minus_Eta_g_v_div_Eta_v As Double
        Dim stepResult_subtr_1_minus_Eta_v_div_Eta_v As Double

        'Invariant guess for Eta_v

        Do

            'Eq. 60

            result_subtr_1_minus_Eta_v_div_Eta_v = (Alpha_o / SpecHeatRatio) * ((Y_go / (Eta_a - (1 - Y_go) * Eta_v)) - 1) - Omega * (1 / Eta_v - 1)
            Eta_v = Eta_v + traceVal
            stepResult_subtr_1_minus_Eta_v_div_Eta_v = Alpha_o / SpecHeatRatio * (Y_go / (Eta_a - (1 - Y_go) * Eta_v) - 1) - Omega * (1 / Eta_v - 1)
            If result_subtr_1_minus_Eta_v_div_Eta_v * stepResult_subtr_1_minus_Eta_v_div_Eta_v < 0 Then
                Eta_v = Eta_v - traceVal
                traceVal = traceVal / 10
            End If  'stepResult_subtr_1_minus_Eta_v_div_Eta_v comparison

            stopValue = stopValue + 1
            ' Unlike Eta_c, reaching the cap here returns an error, not a warning.
            If stopValue > 100000 Then
                returnMsg = My.Resources.ResourceManager.GetString("TooManyEtaC")
                Return CalculationStatusEnum.CalculationError
            End If

        Loop Until Math.Abs(result_subtr_1_minus_Eta_v_div_Eta_v) < minimumTarget


        '###Calculate Eta_g
        'Eta_g = (Eta_a-(1-Y_go)*Eta_v)/Y_go
        Eta_g = (Eta_a - (1 - Y_go) * Eta_v) / Y_go
        Return CalculationStatusEnum.CalculationOK

    End Function

    ''' <summary>
    ''' Direct integration. The fluid is flashed at upstream conditions, then flashed isentropically
    ''' in 4% pressure steps while dP/density is summed by the trapezoid rule. Flux at each step is
    ''' density x sqrt(-2 x sum), and its peak is the choked flux. Each step is also added to
    ''' IntegrationResults, which must not be Nothing.
    ''' </summary>
    Public Shared Function CalculateOrificeSize_4(ByRef CalcOrifice As Double, ByRef flowType_isCritical As Boolean,
                 ByRef MassFlux_Design As Double, IntegrationResults As System.Collections.Generic.List(Of DirectIntegrationStep),
                 RelievingFlow As Double, RelievingTemp As Double, RelievingVf As Double, ValveType As ValveTypeEnum, ByRef Coeff_Kb As Double, Coeff_Kc As Double, Coeff_Kd As Double, Coeff_Kv As Double,
                 calculateKb As Boolean, SetPress As Double, OverPress As Double, TotBackPress As Double,
                 UpstrPress As Double, pppFluid As IPPPFluid, IsFireCalc As Boolean, shouldReflash As Boolean, ByRef returnMsg As String) As CalculationStatusEnum

        Dim calcStatus As CalculationStatusEnum
        ' Arrays hold indexes 0 to 200; the step cap of 198 keeps every index in range.
        Dim Pressure_Calc(200) As Double 'in psia
        Dim Pressure_Calc_psf(200) As Double 'in psfa times gc
        Dim Temp_Calc As Double 'in deg F
        Dim Q_v_x(200) As Double
        Dim DenomSum(200) As Double
        Dim DifferenceFunction(200) As Double
        Dim Beta(200) As Double
        Dim MassFlux(200) As Double
        Dim Density(200) As Double 'in lb /ft^3
        Dim StepCounter As Short

        Dim mvr As Double
        Dim blnFinished As Boolean
        Dim Successful As Boolean

        '1. Calculate the density of the liquid at the upstream stagnation conditions
        '   by directly flashing the fluid. The reason that I am using direct flash here
        '   is that the available flash function from the AspenPlus Physical Property
        '   Methods always defines liquid density bases on PL and T without proper
        '   regard to the gas compresibility! So, for large gases (such as steam),
        '   it generally yields a density higher than what is actually corrext.

        Pressure_Calc(0) = UpstrPress
        Pressure_Calc_psf(0) = Pressure_Calc(0) * psi_to_lbmfts2
        Temp_Calc = RelievingTemp + r_to_f_offset

        Dim Isentropicvar As Double

        ' psi to kPa for the flash calls.
        Dim UpstrPress_kPa As Double = Pressure_Calc(0) * 6.89475908677537
        ' With shouldReflash False the fluid's current state is taken as the upstream state, and
        ' no flash check is made.
        If shouldReflash Then
            If Not IsFireCalc Then   'Normal PSV Case
                Isentropicvar = ((5 / 9) * (Temp_Calc - 32))

                Successful = pppFluid.TPFlash(Isentropicvar, UpstrPress_kPa)
                If Not Double.IsNaN(RelievingVf) Then
                    Dim needNewTPFlash As Boolean = False
                    ' A vapour fraction of 0 or 1 is compared exactly, since the relative test
                    ' below would divide by zero at 0. Otherwise a reflash follows a relative gap
                    ' above 0.01%; e.g. 0.2 against 0.20003 gives 0.00015.
                    If RelievingVf = 0 Or RelievingVf = 1 Then
                        If RelievingVf <> pppFluid.VaporFraction() Then
                            needNewTPFlash = True
                        End If
                    ElseIf Math.Abs(RelievingVf - pppFluid.VaporFraction()) / RelievingVf > 0.0001 Then
                        needNewTPFlash = True
                    End If
                    If needNewTPFlash Then
                        Successful = pppFluid.PVFlash(UpstrPress_kPa, RelievingVf)
                    End If
                End If
            Else     'Fire Case
                Successful = pppFluid.PVFlashFire(UpstrPress_kPa, RelievingVf)
            End If
            If Not Successful OrElse Double.IsNaN(pppFluid.Temperature) Then
                returnMsg = My.Resources.DirectFlashFailed
                calcStatus = CalculationStatusEnum.CalculationError
                Return calcStatus  'This is an unrecoverable error.
            End If
        End If
        StepCounter = 0
        blnFinished = False
        Do Until blnFinished

            If StepCounter > 0 Then
                ' Pressure falls geometrically: 100, 96, 92.16 and on. Going from 100 down to a
                ' back pressure of 15 takes 47 steps. Below about 0.03% of upstream (0.96^198) the
                ' step cap is hit first. The clamp makes the last step land exactly on the back
                ' pressure.
                Pressure_Calc(StepCounter) = 0.96 * Pressure_Calc(StepCounter - 1)
                If Pressure_Calc(StepCounter) < TotBackPress Then
                    Pressure_Calc(StepCounter) = TotBackPress
                End If

                UpstrPress_kPa = Pressure_Calc(StepCounter) * 6.89475908677537
                If Not IsFireCalc Then
                    Successful = pppFluid.IsentropicFlash(UpstrPress_kPa)
                Else
                    Successful = pppFluid.IsentropicFlashFire(UpstrPress_kPa)
                End If

                ' Temperature is read before the success check and is not used when the flash
                ' fails.
                Isentropicvar = pppFluid.Temperature()
                If Not Successful OrElse Double.IsNaN(pppFluid.Temperature()) Then
                    returnMsg = My.Resources.DirectFlashFailed
                    calcStatus = CalculationStatusEnum.CalculationError
                    Return calcStatus  'This is an unrecoverable error.
                End If

                ' Celsius from the flash back to Fahrenheit.
                Temp_Calc = 32 + 1.8 * Isentropicvar

            End If

            mvr = pppFluid.VaporMassFraction()
            ' kg/m^3 to lb/ft^3.
            Density(StepCounter) = pppFluid.OverallDensity * kgm3_to_lbft3

            If StepCounter > 0 Then
                Pressure_Calc_psf(StepCounter) = Pressure_Calc(StepCounter) * psi_to_lbmfts2 '(Pressure in psfa times gc)
                ' The mean density is (rho1 + rho2) / 2, hence the factor 2. Pressure falls, so
                ' each term and the sum are negative and -2 x sum is positive.
                Q_v_x(StepCounter) = (Pressure_Calc_psf(StepCounter) -
              Pressure_Calc_psf(StepCounter - 1)) / (Density(StepCounter) + Density(StepCounter - 1)) * 2
                DenomSum(StepCounter) = DenomSum(StepCounter - 1) + Q_v_x(StepCounter)
                MassFlux(StepCounter) = Math.Sqrt(-2 * DenomSum(StepCounter)) * Density(StepCounter)
            Else
                Q_v_x(0) = 0
                DenomSum(0) = 0
                MassFlux(0) = 0
            End If  'StepCounter > 0

            Dim newRow As DirectIntegrationStep
            newRow.Pressure = Pressure_Calc(StepCounter)
            newRow.Temperature = Temp_Calc
            newRow.VapQualMass = mvr
            newRow.Density = Density(StepCounter)
            newRow.Integrand = Q_v_x(StepCounter)
            newRow.Summation = DenomSum(StepCounter)
            newRow.MassFlux = MassFlux(StepCounter)
            IntegrationResults.Add(newRow)
            If StepCounter > 0 Then
                ' Stop at the back pressure, or as soon as the flux drops: the step before was
                ' then the maximum.
                If Pressure_Calc(StepCounter) <= TotBackPress Or MassFlux(StepCounter) < MassFlux(StepCounter - 1) Then
                    blnFinished = True
                    Exit Do
                End If
            End If  'StepCounter > 0

            StepCounter = CShort(StepCounter + 1)
            If StepCounter > 198 Then
                returnMsg = My.Resources.ResourceManager.GetString("ExceededNum")
                Return CalculationStatusEnum.CalculationError
            End If
        Loop
        If calculateKb Then
            ' StepCounter is at least 1 here, because the loop only exits from a later step. The
            ' pressure one step before the last stands in as the critical pressure, with a
            ' standard atmosphere of 14.6959 psia.
            Coeff_Kb = ValveUtilities.CalculateKb(ValveType, SetPress, OverPress, 14.6959, TotBackPress, 50, Pressure_Calc(StepCounter - 1), returnMsg)
            If Not String.IsNullOrEmpty(returnMsg) Then
                calcStatus = CalculationStatusEnum.CalculationWarning
            End If
        End If
        ' A flux drop means choked flow, and the peak from the previous step is used; otherwise
        ' the flux at the back pressure is used.
        If Pressure_Calc(StepCounter) > TotBackPress OrElse MassFlux(StepCounter - 1) > MassFlux(StepCounter) Then
            flowType_isCritical = True
            MassFlux_Design = MassFlux(StepCounter - 1)
        Else
            flowType_isCritical = False
            MassFlux_Design = MassFlux(StepCounter)
        End If
        '7. Solve Eq. 4 for area
        CalcOrifice = 0.04 * RelievingFlow / (Coeff_Kd * Coeff_Kb * Coeff_Kc * Coeff_Kv * MassFlux_Design)
        Return calcStatus

    End Function

End Class
