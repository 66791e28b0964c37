''' <summary>
''' Converts control-valve data into flows for the valve-failure relief case. The two CalculateCv
''' functions size a valve coefficient from a design rate, and the two relief-flow functions invert
''' the same vapor or liquid equations with the fully open CV_100 at the relieving pressure, then
''' subtract the flow still going to the process. Each first decides whether flow is choked by
''' comparing the pressure drop with a limit built from Coeff_Kv or Coeff_Kv_L, reports that through
''' IsCriticalFlow and uses the matching equation.
''' </summary>
Public Class ValveFailureScenario

#Region "Partial or Full Opening of Control Valves"
    ''' <summary>
    ''' Liquid Cv: the choked limit depends on the vapor pressure relative to the critical pressure,
    ''' so CritPress must be non-zero.
    ''' </summary>
    Public Shared Function CalculateCvLiquid(ByRef IsCriticalFlow As Boolean,
                                                 ByVal DesRate_L As Double,
                                                 ByVal InletPress_L As Double,
                                                 ByVal DiffPress_L As Double,
                                                 ByVal Coeff_Kv_L As Double,
                                                 ByVal SpecGravity As Double,
                                                 ByVal VapPress As Double,
                                                 ByVal CritPress As Double) As Double
        Dim dP As Double
        Dim CalcCv As Double
        ' Example: VapPress 25 and CritPress 100 give a factor 0.96 - 0.28·0.5 = 0.82, so dP =
        ' InletPress_L - 20.5.
        dP = InletPress_L - (0.96 - 0.28 * (VapPress / CritPress) ^ 0.5) * VapPress

        ' With Coeff_Kv_L 0.9 and dP 100 the limit is 81, so a DiffPress_L of 90 is critical and
        ' 70 is not.
        If DiffPress_L > (Coeff_Kv_L ^ 2) * dP Then
            IsCriticalFlow = True
        Else
            IsCriticalFlow = False
        End If

        If IsCriticalFlow = True Then
            ' In choked flow the effective drop is capped, so the coefficient is sized on dP and
            ' divided by Coeff_Kv_L; otherwise the actual drop is used directly.
            CalcCv = DesRate_L / Coeff_Kv_L * (SpecGravity / dP) ^ 0.5
        Else
            CalcCv = DesRate_L * (SpecGravity / DiffPress_L) ^ 0.5
        End If

        Return CalcCv
    End Function

    ''' <summary>
    ''' Vapor Cv: Compress enters as a square root in the numerator, so a higher compressibility
    ''' needs a larger Cv for the same rate.
    ''' </summary>
    Public Shared Function CalculateCvVapor(ByRef IsCriticalFlow As Boolean,
                                                 ByVal DesRate As Double,
                                                 ByVal InletTemp As Double,
                                                 ByVal InletPress As Double,
                                                 ByVal DiffPress As Double,
                                                 ByVal Coeff_Kv As Double,
                                                 ByVal MolWeight As Double,
                                                 ByVal Compress As Double) As Double

        ' Choked when DiffPress exceeds half of Coeff_Kv squared times InletPress; Coeff_Kv 0.9
        ' and InletPress 200 give a limit of 81.
        If DiffPress > (0.5 * Coeff_Kv ^ 2) * InletPress Then
            IsCriticalFlow = True
        Else
            IsCriticalFlow = False
        End If

        Dim CalcCv As Double
        Dim OutletPress As Double
        Dim TempCalc As Double

        OutletPress = InletPress - DiffPress
        ' At MolWeight 29 and InletTemp 60 this density term is exactly 1, and it grows with
        ' molecular weight and falls with temperature.
        TempCalc = (MolWeight / 29) * 520 / (InletTemp + 460)
        If Not (IsCriticalFlow) Then
            CalcCv = DesRate * Compress ^ 0.5 / (3.22 * (DiffPress * (InletPress + OutletPress) * TempCalc) ^ 0.5)
        ElseIf IsCriticalFlow = True Then
            CalcCv = DesRate * Compress ^ 0.5 / (2.8 * Coeff_Kv * InletPress * TempCalc ^ 0.5)
        End If

        Return CalcCv
    End Function

    ''' <summary>
    ''' Vapor relief flow through the failed-open valve: the downstream pressure is the relieving
    ''' pressure and CV_100 takes the place of the sized coefficient.
    ''' </summary>
    Public Shared Function ValveFailureReliefFlow(ByRef IsCriticalFlow As Boolean,
                                                      ByVal InletPress_Rel As Double,
                                                      ByVal InletTemp_Rel As Double,
                                                      ByVal SetPress As Double,
                                                      ByVal OverPress As Double,
                                                      ByVal CV_100 As Double,
                                                      ByVal Coeff_Kv As Double,
                                                      ByVal FlowToProc As Double,
                                                      ByVal MolWeight_Rel As Double,
                                                      ByVal Compress_Rel As Double) As Double
        Dim RelievPress As Double
        Dim dP As Double
        Dim CalcFlow As Double

        ' Overpressure percent is applied above 14.69, which is then added back: SetPress 114.69
        ' and OverPress 10 give 124.69.
        RelievPress = (SetPress - 14.69) * (1 + OverPress / 100) + 14.69
        dP = InletPress_Rel - RelievPress
        ' Same choke test as CalculateCvVapor, with the drop taken from InletPress_Rel down to the
        ' relieving pressure.
        If dP > (0.5 * Coeff_Kv ^ 2) * InletPress_Rel Then
            IsCriticalFlow = True
        Else
            IsCriticalFlow = False
        End If

        Dim TempCalc As Double

        TempCalc = (MolWeight_Rel / 29) * 520 / (InletTemp_Rel + 460)
        If IsCriticalFlow = True Then
            CalcFlow = (2.8 * Coeff_Kv * InletPress_Rel * CV_100 * TempCalc ^ 0.5) / (Compress_Rel ^ 0.5)
        Else
            CalcFlow = (CV_100 * 3.22 * (dP * (InletPress_Rel + RelievPress) * TempCalc) ^ 0.5) / (Compress_Rel ^ 0.5)
        End If

        ' Returned unclamped: the result is negative when FlowToProc exceeds what the open valve
        ' passes, and the caller receives the excess rather than the gross valve flow.
        Return (CalcFlow - FlowToProc)
    End Function

    Public Shared Function ValveFailureLiquidReliefFlow(ByRef IsCriticalFlow As Boolean,
                                                            ByVal InletPress_Rel As Double,
                                                            ByVal SetPress As Double,
                                                            ByVal OverPress As Double,
                                                            ByVal CV_100 As Double,
                                                            ByVal Coeff_Kv_L As Double,
                                                            ByVal FlowToProc As Double,
                                                            ByVal SpecGravity_Rel As Double,
                                                            ByVal VapPress_Rel As Double,
                                                            ByVal CritPress_Rel As Double) As Double

        Dim RelievPress As Double
        Dim dP As Double
        Dim CalcFlow As Double

        RelievPress = (SetPress - 14.69) * (1 + OverPress / 100) + 14.69
        dP = InletPress_Rel - RelievPress
        Dim ChokeDp As Double
        ' Same inlet-minus-vapor-pressure limit as in CalculateCvLiquid, evaluated at the
        ' relief-case inlet conditions.
        ChokeDp = InletPress_Rel - (0.96 - 0.28 * (VapPress_Rel / CritPress_Rel) ^ 0.5) * VapPress_Rel

        ' Choked when the drop to the relieving pressure exceeds Coeff_Kv_L squared times ChokeDp,
        ' exactly as in CalculateCvLiquid.
        If dP > (Coeff_Kv_L ^ 2) * ChokeDp Then
            IsCriticalFlow = True
        Else
            IsCriticalFlow = False
        End If

        If IsCriticalFlow = True Then
            CalcFlow = CV_100 * Coeff_Kv_L * (ChokeDp / SpecGravity_Rel) ^ 0.5
        ElseIf IsCriticalFlow = False Then
            CalcFlow = CV_100 * (dP / SpecGravity_Rel) ^ 0.5
        End If

        ' The volumetric result is converted with the specific gravity and kg_to_lb before
        ' FlowToProc is subtracted, so FlowToProc has to be in these converted units.
        CalcFlow = CalcFlow * 0.227 * SpecGravity_Rel * 1000 * kg_to_lb

        Return CalcFlow - FlowToProc
    End Function
#End Region

End Class
