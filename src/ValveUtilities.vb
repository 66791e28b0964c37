''' <summary>
''' Shared helpers for backpressure limits, correction factors and friction.
''' </summary>
Public Class ValveUtilities

    ''' <summary>
    ''' Example: AbsSetPress 114.7, AtmPress 14.7 and 10% give 24.7 for a conventional valve. A
    ''' bellows valve instead gets the superimposed backpressure plus 10.
    ''' </summary>
    Public Shared Function GetMaxAllowBackpressure(ByVal ValveType As ValveTypeEnum,
                                                   ByVal MaxPercent As Double,
                                                   ByVal AbsSetPress As Double,
                                                   ByVal AbsSuperimposedBackpress As Double,
                                                   ByVal AtmPress As Double) As Double
        Dim GaugeSetPress As Double
        GaugeSetPress = AbsSetPress - AtmPress
        If ValveType = ValveTypeEnum.BalancedBellows Then
            'Allowable Total Back-pressure is Superimposed back pressure plus x% of Gauge set press as mentioned in API - 520 / API - 521
            GetMaxAllowBackpressure = AbsSuperimposedBackpress + GaugeSetPress * (MaxPercent / 100)
        Else
            'Allowable Total back-pressure is x% of Gauge set pressure added to Atmospheric pressure as mentioned in API-520/521
            GetMaxAllowBackpressure = GaugeSetPress * (MaxPercent / 100) + AtmPress
        End If

    End Function

    ''' <summary>
    ''' Returns False with returnMsg set when the limit is exceeded. On success, returnMsg is left
    ''' untouched.
    ''' </summary>
    Public Shared Function AllowBackpressure(ByVal ValveType As ValveTypeEnum,
                                             ByVal MaxPercent As Double,
                                         ByVal AbsSetPress As Double,
                                         ByVal DeltaBuiltUpBackpress As Double,
                                         ByVal AbsTotBackpress As Double,
                                         ByVal AtmPress As Double,
                                         ByRef returnMsg As String) As Boolean
        'Function called to ensure that the valve sizing is done within allowable back-pressure limits
        'DeltaBuiltUpBackpress is the difference in back pressure that we get due to the pressure drop
        'along the length of the pipe upto the valve inlet.

        'In API-520 or API-521 the limit of Back pressure is fixed for different valve types
        'However in a valve tool, you need to provide means for obtaining higher values of allowable backpressures
        'to be used in special cases by the user.

        Dim GaugePressLimit As Double

        GaugePressLimit = (AbsSetPress - AtmPress) * (MaxPercent / 100) * 1.000001 ' Adding 0.0001% to the limits 
        'to allow for modeling errors in pressure drop calculation.


        If ValveType = ValveTypeEnum.BalancedBellows Then
            ' Bellows valves check only the built-up part. Other valves check the whole
            ' backpressure above atmospheric.
            If DeltaBuiltUpBackpress > GaugePressLimit Then
                'Limit of allowable built-up back pressure exceeded so throw an error.
                returnMsg = String.Format(My.Resources.Resources.ExceededBUBPLimit, MaxPercent)
                Return False
            End If
        Else
            If AbsTotBackpress - AtmPress > GaugePressLimit Then
                'Limit of allowable total built-up back pressure exceeded so throw an error.
                returnMsg = String.Format(My.Resources.Resources.ExceededBPLimit, MaxPercent)
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Rough and ID enter only as a ratio, so any consistent length unit works. A Reynolds number
    ''' of zero gives Infinity.
    ''' </summary>
    Public Shared Function FrictionFactor(ByVal Reynolds As Double, ByVal Rough As Double, ByVal ID As Double) As Double

        'This function calculates the Fanning friction factor for turbulent flow in pipelines using Churchill's approximation

        'Churchill's approximation
        Dim temp1 As Double
        Dim temp2 As Double

        If Reynolds < 2100 Then
            ' A Reynolds number of 1000 gives 0.016.
            FrictionFactor = 16 / Reynolds
        Else

            temp1 = Math.Log(Reynolds / 7) / Math.Log(10)

            temp2 = Math.Log(4.52 / Reynolds * temp1 + (Rough / 3.7 / ID)) / Math.Log(10)
            ' This comes from solving 1/sqrt(f) = -4*log10(...) for f.
            FrictionFactor = 1 / (16 * temp2 ^ 2)

        End If

    End Function

    ''' <summary>
    ''' For k 1.4 the result is about 0.528 of the upstream pressure. A k of 1 divides by zero in
    ''' the exponent.
    ''' </summary>
    Public Shared Function CriticalFlowPressure_IdealGas(ByVal UpstrPress As Double, ByVal SpecHeatRatio As Double) As Double
        'Function calculates critical flow pressure at inlet to valve for ideal gases.

        CriticalFlowPressure_IdealGas = UpstrPress * (2 / (SpecHeatRatio + 1)) ^ (SpecHeatRatio / (SpecHeatRatio - 1))

    End Function

    Public Shared Function CalculateKb(ByVal ValveType As ValveTypeEnum,
                                                           ByVal SetPress As Double,
                                                          ByVal OverPress As Double,
                                                          ByVal AtmPress As Double,
                                                          ByVal TotBackPress As Double,
                                                          ByVal LowSetPressLimit As Double,
                                                          ByVal CriticPress As Double,
                                                          ByRef txtMsg As String) As Double

        'Function calculates backpressure correction factor for Balanced Bellows & Spring operated pressure relief devices
        'No backpressure correction factor is used for Spring pressure relief valves unless specifically allowed by the valve manufacturer

        CalculateKb = 1

        ' Kb other than 1 is returned only for balanced bellows valves with backpressure at or
        ' below the critical pressure.
        If ValveType = ValveTypeEnum.BalancedBellows Then
            'Carry out a check to see if total backpressure exceeds critical pressure
            If TotBackPress <= CriticPress Then
                ' This check runs before the ratio divisions, so a zero gauge set pressure is
                ' caught when LowSetPressLimit is positive. Kb then stays 1.
                If SetPress - AtmPress < LowSetPressLimit Then
                    'For Low-Pressure applications the Kb must be determined by Vendor
                    txtMsg = My.Resources.Resources.ResourceManager.GetString("SetPLow")
                ElseIf (TotBackPress - AtmPress) / (SetPress - AtmPress) < 0.3 Then
                    CalculateKb = 1
                ElseIf (TotBackPress - AtmPress) / (SetPress - AtmPress) > 0.5 Then

                    'Generate a warning message about back pressure being too high.
                    txtMsg = My.Resources.Resources.ResourceManager.GetString("BackPHigh")

                    ' The overpressure bands are 10 to below 16 and 16 to below 21. Outside them
                    ' Kb is 1.
                    If OverPress >= 10 And OverPress < 16 Then
                        CalculateKb = 0.69
                    ElseIf OverPress >= 16 And OverPress < 21 Then
                        CalculateKb = 0.91
                    Else
                        CalculateKb = 1
                    End If
                ElseIf (TotBackPress - AtmPress) / (SetPress - AtmPress) >= 0.3 And (TotBackPress - AtmPress) / (SetPress - AtmPress) <= 0.5 Then
                    If OverPress >= 10 And OverPress < 16 Then
                        Dim factor As Double
                        factor = (TotBackPress - AtmPress) / (SetPress - AtmPress)
                        ' This gives about 1.00 at 0.3 and 0.69 at 0.5, joining the values used
                        ' below 0.3 and above 0.5.
                        CalculateKb = -68.629 * factor ^ 4 + 114.85 * factor ^ 3 - 73.85 * factor ^ 2 + 19.925 * factor - 0.8732
                    ElseIf OverPress >= 16 And OverPress < 21 Then
                        ' This gives about 1.00 at 0.3 and 0.91 at 0.5, matching the fixed value
                        ' above 0.5.
                        CalculateKb = -2.2174 * ((TotBackPress - AtmPress) / (SetPress - AtmPress)) ^ 2 + 1.3016 * ((TotBackPress - AtmPress) / (SetPress - AtmPress)) + 0.8091
                    Else
                        CalculateKb = 1
                    End If
                End If

                ' These messages replace any SetPLow or BackPHigh text set above, so only the last
                ' message is returned.
                If OverPress < 10 Then
                    'Throw a warning about curves being extrapolated
                    txtMsg = My.Resources.Resources.KbOverpressureLow
                ElseIf OverPress > 21 Then
                    'Throw a warning that the overpressure is too high
                    txtMsg = My.Resources.Resources.KbOverpressureHigh

                End If
            Else
                CalculateKb = 1
                'Report subcritical flow in the message.
                txtMsg = My.Resources.Resources.SubCritFlow

            End If
        Else
            CalculateKb = 1
        End If

    End Function

    Public Shared Function CalculateKb_figC2(ByVal ValveType As ValveTypeEnum,
                                                ByVal SetPress As Double,
                                                ByVal AtmPress As Double,
                                                ByVal TotBackPress As Double,
                                                ByRef returnMsg As String, ByRef status As CalculationStatusEnum) As Double
        CalculateKb_figC2 = 1
        ' The result and status are reset on each call. returnMsg is written only for the warning.
        status = CalculationStatusEnum.CalculationOK
        If ValveType = ValveTypeEnum.BalancedBellows Then

            If ((TotBackPress - AtmPress) / (SetPress - AtmPress)) < 0.15 Then
                CalculateKb_figC2 = 1
            ElseIf (TotBackPress - AtmPress) / (SetPress - AtmPress) > 0.5 Then
                returnMsg = My.Resources.Resources.BackPHigh
                status = CalculationStatusEnum.CalculationWarning
                CalculateKb_figC2 = 0.65
            ElseIf (TotBackPress - AtmPress) / (SetPress - AtmPress) >= 0.15 And (TotBackPress - AtmPress) / (SetPress - AtmPress) <= 0.5 Then
                ' About 1.03 at 0.15 and 0.69 at 0.5. Above 0.5 the fixed 0.65 is used instead.
                CalculateKb_figC2 = 1.2193 * Math.Exp(-1.1482 * ((TotBackPress - AtmPress) / (SetPress - AtmPress)))
            End If
        Else
            CalculateKb_figC2 = 1
        End If
    End Function

    Public Shared Function CalculateKw(ByVal ValveType As ValveTypeEnum, ByVal SetPress As Double, ByVal AtmPress As Double, ByVal TotBackPress As Double) As Double
        CalculateKw = 1
        If ValveType = ValveTypeEnum.BalancedBellows Then
            If ((TotBackPress - AtmPress) / (SetPress - AtmPress)) < 0.15 Then
                CalculateKw = 1
            Else
                ' Same curve as CalculateKb_figC2 but with no upper limit or warning. A ratio of
                ' 0.3 gives about 0.864.
                CalculateKw = 1.2193 * Math.Exp(-1.1482 * ((TotBackPress - AtmPress) / (SetPress - AtmPress)))
            End If
        End If
    End Function

    Public Shared Function CalculateKp(ByVal overPressPct As Double) As Double
        'To correct for a Relieving Pressure (P1) that is greater than the set pressure.

        If overPressPct >= 25 Then
            ' Both branches give about 1.0 at 25%. An overpressure of 10% gives about 0.60, and 0
            ' gives 0.
            Return 0.00392 * overPressPct + 0.902
        End If
        Return 0.089828499 * overPressPct + -0.008215451 * Math.Pow(overPressPct, 1.56)
    End Function

    Public Shared Function CalcTotBackPress(ByVal SuperImpConstBackPress As Double,
                                                ByVal SuperImpVarBackPress As Double,
                                                ByVal VarBackPress As Double) As Double
        'Function to calculate Total backpressure acting on pressure relieving valve.

        CalcTotBackPress = SuperImpConstBackPress + SuperImpVarBackPress + VarBackPress

    End Function

End Class
