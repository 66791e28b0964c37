' Sizes pressure-relief orifices and computes relief flows, relieving temperatures and noise for
' gas and vapor service. The sizing, temperature and noise routines derive the relieving pressure
' by applying the overpressure percent to the set pressure above AtmPress. CalculateOrificeSize
' uses ValveUtilities for the critical pressure and optional Kb, then chooses critical or
' subcritical sizing. The unwetted-fire routines scale the operating temperature by the pressure
' ratio, reject a result hotter than the wall, and apply a heat-transfer factor with a 0.01 floor.
' Results come back through ByRef arguments alongside a CalculationStatusEnum, with explanations
' in txtMsg.
Imports System.Math
Public Class VaporRelief

#Region "Low Pressure Vapor Relief"

    ''' <summary>
    ''' Returns the critical pressure, Coeff_C, the flow regime and, when calculateKb is set, Kb by
    ''' reference; with calculateKb false the Coeff_Kb passed in is used unchanged.
    ''' </summary>
    Public Shared Function CalculateOrificeSize(ByRef CalcOrifice As Double,
                                                    ByRef isCriticalFlow As Boolean, ByRef CriticPress As Double, ByRef Coeff_C As Double, ByVal RelievingFlow As Double, ByVal RelievingTemp As Double, ByVal ValveType As ValveTypeEnum, ByRef Coeff_Kb As Double, ByVal Coeff_Kc As Double, ByVal Coeff_Kd As Double, ByVal calculateKb As Boolean, ByVal SetPress As Double, ByVal OverPress As Double, ByVal AtmPress As Double, ByVal TotBackPress As Double, ByVal LowSetPressLimit As Double, SpecHeatRatio As Double, ByVal Compress As Double, ByVal MolWeight As Double, ByRef txtMsg As String) As CalculationStatusEnum

        Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        Dim RelievPress As Double

        ' Example: SetPress 114.7, AtmPress 14.7 and OverPress 10 give 124.7, since the
        ' overpressure applies to the gauge part only.
        RelievPress = (SetPress - AtmPress) * (1 + OverPress / 100) + AtmPress
        ' With SpecHeatRatio 1.4 the critical pressure is about 0.528 of RelievPress, and this
        ' value is the boundary for the choked test below.
        CriticPress = ValveUtilities.CriticalFlowPressure_IdealGas(RelievPress, SpecHeatRatio)
        Coeff_C = CalculateCoeff_C(SpecHeatRatio)
        If calculateKb Then
            Coeff_Kb = ValveUtilities.CalculateKb(ValveType, SetPress, OverPress, AtmPress, TotBackPress, LowSetPressLimit, CriticPress, txtMsg)
            ' Any text in txtMsg after CalculateKb, such as its set-pressure, backpressure or
            ' overpressure notes, turns the status into a warning while sizing continues.
            If (Not String.IsNullOrEmpty(txtMsg)) Then calcStatus = CalculationStatusEnum.CalculationWarning
        End If

        ' Backpressure at or below the critical pressure means choked flow, which is sized with
        ' the critical equation.
        If (TotBackPress <= CriticPress) Then
            CalcOrifice = CriticalFlowSizing(RelievingFlow, Coeff_C, Coeff_Kd, RelievPress, Coeff_Kb, Coeff_Kc, RelievingTemp, Compress, MolWeight)
            isCriticalFlow = True
        Else
            ' Balanced bellows valves above the critical pressure still use the critical equation,
            ' with Kb carrying the backpressure effect, but are reported as not critical.
            If (ValveType = ValveTypeEnum.BalancedBellows) Then
                CalcOrifice = CriticalFlowSizing(RelievingFlow, Coeff_C, Coeff_Kd, RelievPress, Coeff_Kb, Coeff_Kc, RelievingTemp, Compress, MolWeight)
            Else
                ' A conventional valve needs RelievPress above TotBackPress; otherwise the
                ' subcritical factor would divide by zero or take the root of a negative number.
                If (RelievPress <= TotBackPress) Then
                    txtMsg = My.Resources.Resources.ResourceManager.GetString("TotBPHigh")
                    Return CalculationStatusEnum.CalculationError

                Else
                    CalcOrifice = SubcriticalFlowSizing(RelievingFlow, SpecHeatRatio, TotBackPress, Coeff_C, Coeff_Kd, RelievPress, Coeff_Kb, Coeff_Kc, RelievingTemp, Compress, MolWeight)

                End If
            End If
            isCriticalFlow = False
        End If

        Return calcStatus
    End Function

    Public Shared Function CriticalFlowSizing(ByVal RelievingFlow As Double,
                                                  ByVal Coeff_C As Double,
                                                  ByVal Coeff_Kd As Double,
                                                  ByVal UpstrPress As Double,
                                                  ByVal Coeff_Kb As Double,
                                                  ByVal Coeff_Kc As Double,
                                                  ByVal RelievingTemp As Double,
                                                  ByVal Compressibility As Double,
                                                  ByVal MolWeight As Double) As Double
        ' The area falls with each coefficient and with the relieving pressure and grows with the
        ' square root of T·Z/M, so doubling RelievingFlow doubles the area.
        Return RelievingFlow / Coeff_C / Coeff_Kd / UpstrPress / Coeff_Kb / Coeff_Kc * (RelievingTemp * Compressibility / MolWeight) ^ 0.5
    End Function

    Public Shared Function SubcriticalFlowSizing(ByVal RelievingFlow As Double,
                                                     ByVal SpecHeatRatio As Double,
                                                     ByVal TotBackPress As Double,
                                                     ByVal Coeff_C As Double,
                                                     ByVal Coeff_Kd As Double,
                                                     ByVal UpstrPress As Double,
                                                     ByVal Coeff_Kb As Double,
                                                     ByVal Coeff_Kc As Double,
                                                     ByVal RelievingTemp As Double,
                                                     ByVal Compressibility As Double,
                                                     ByVal MolWeight As Double) As Double
        Dim PrDiffRatio As Double
        Dim Coeff_f2 As Double
        Dim CalcOrifice As Double

        ' When called from CalculateOrificeSize, this ratio lies between the critical ratio and 1.
        PrDiffRatio = TotBackPress / UpstrPress

        ' Coeff_f2 depends only on the pressure ratio and SpecHeatRatio; a SpecHeatRatio of 1
        ' divides by zero.
        Coeff_f2 = (SpecHeatRatio / (SpecHeatRatio - 1) * ((PrDiffRatio) ^ (2 / SpecHeatRatio)) * (1 - (PrDiffRatio) ^ ((SpecHeatRatio - 1) / SpecHeatRatio)) / (1 - (PrDiffRatio))) ^ 0.5
        ' The area scales with the square root of Z·T/(M·P1·(P1 - P2)), so it grows without bound
        ' as the backpressure approaches the relieving pressure.
        CalcOrifice = RelievingFlow / 735 / Coeff_f2 / Coeff_Kd / Coeff_Kc * (Compressibility * RelievingTemp / MolWeight / UpstrPress / (UpstrPress - TotBackPress)) ^ 0.5

        Return CalcOrifice
    End Function

    Public Shared Function CalculateCoeff_C(ByVal SpecHeatRatio As Double) As Double
        ' Example: SpecHeatRatio 1.4 gives (2/2.4)^6 ≈ 0.335, times 1.4 ≈ 0.469, with a root of ≈
        ' 0.685, so the result is ≈ 356; a ratio of exactly 1 divides by zero.
        Return 520 * (SpecHeatRatio * (2 / (SpecHeatRatio + 1)) ^ ((SpecHeatRatio + 1) / (SpecHeatRatio - 1))) ^ 0.5
    End Function
#End Region

#Region "Vapor Relief due to Unwetted Fire"

    ''' <summary>
    ''' Unwetted fire orifice: the area depends on exposed area, wall and relieving temperatures and
    ''' relieving pressure, with no relieving flow as input.
    ''' </summary>
    Public Shared Function CalculateOrificeUnwettedFire(ByRef CalcOrifice As Double, ByRef isCriticalFlow As Boolean, ByRef Coeff_C As Double, ByRef RelievingTemp As Double, ByRef Coeff_Kb As Double, ByVal Coeff_Kd As Double, ByVal calculateKb As Boolean, ByVal SetPress As Double, ByVal OverPress As Double, ByVal AtmPress As Double, ByVal OperPress As Double, ByVal OperTemp As Double, ByVal WallTemp As Double, ByVal ExposedArea As Double, SpecHeatRatio As Double, ByVal MolWeight As Double, ByRef txtMsg As String) As CalculationStatusEnum
        Dim tempStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        Dim Coeff_f1 As Double
        Dim RelievPress As Double

        RelievPress = (SetPress - AtmPress) * (1 + OverPress / 100) + AtmPress
        Coeff_C = CalculateCoeff_C(SpecHeatRatio)
        ' Kb is set to 1 here when requested; otherwise the caller's value is left as passed.
        If calculateKb Then Coeff_Kb = 1


        ' This check runs before RelievingTemp is written, so RelievingTemp keeps its incoming
        ' value on this error.
        If OperPress > SetPress Then
            txtMsg = My.Resources.Resources.ResourceManager.GetString("OpPHigh")
            tempStatus = CalculationStatusEnum.CalculationError
            Return tempStatus

        End If

        ' The ratio scaling only holds on an absolute temperature scale: OperTemp 600 at OperPress
        ' 100 with RelievPress 121 gives 726.
        RelievingTemp = RelievPress / OperPress * OperTemp

        ' A relieving temperature above the wall would raise a negative number to the 1.25 power,
        ' giving NaN, so it is rejected first.
        If RelievingTemp > WallTemp Then
            txtMsg = My.Resources.Resources.ResourceManager.GetString("RelTHigh")
            tempStatus = CalculationStatusEnum.CalculationError
            Return tempStatus
        End If

        ' f1 grows with the wall-to-gas temperature difference and falls with C, Kd and the
        ' relieving temperature.
        Coeff_f1 = 0.1406 / Coeff_C / Coeff_Kd * ((WallTemp - RelievingTemp) ^ 1.25 / RelievingTemp ^ 0.6506)

        ' The floor keeps a non-zero area when the wall is barely hotter than the gas, including
        ' when the two are equal.
        If Coeff_f1 < 0.01 Then Coeff_f1 = 0.01

        ' Example: f1 0.05, ExposedArea 400 and RelievPress 100 give 0.05·400/10 = 2.
        CalcOrifice = Coeff_f1 * ExposedArea / RelievPress ^ 0.5

        ' This fire case is always reported as critical flow.
        isCriticalFlow = True
        Return tempStatus
    End Function

    ''' <summary>
    ''' Returns the relieving pressure in UpstrPress and the matching relieving temperature, using
    ''' the same pressure-ratio scaling as CalculateOrificeUnwettedFire.
    ''' </summary>
    Public Shared Function CalculateReliefTemperatureVapor(ByRef RelievingTemp As Double, ByRef UpstrPress As Double, ByVal OperPress As Double, ByVal OperTemp As Double,
                                          ByVal WallTemp As Double,
                                          ByVal SetPress As Double,
                                          ByVal OverPress As Double,
                                          ByVal AtmPress As Double, ByRef txtMsg As String) As CalculationStatusEnum
        Dim tempStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        ' The wall check comes before any output is written, so both ByRef results keep their
        ' incoming values on this error.
        If OperTemp > WallTemp Then
            txtMsg = My.Resources.Resources.OpTHigh
            tempStatus = CalculationStatusEnum.CalculationError
            Return tempStatus
        Else
            ' UpstrPress is written before the OperPress check, so it holds the relieving pressure
            ' even when the call then fails with OpPHigh.
            UpstrPress = (SetPress - AtmPress) * (1 + OverPress / 100) + AtmPress
            If OperPress > SetPress Then
                txtMsg = My.Resources.Resources.OpPHigh
                tempStatus = CalculationStatusEnum.CalculationError
                Return tempStatus
            Else
                RelievingTemp = UpstrPress / OperPress * OperTemp
                Return tempStatus
            End If
        End If
    End Function

    ''' <summary>
    ''' Not Used as temperatures are taken from DWSIM bubble/dewpoint calculation routine. Instead users will specify the temperature from DWSIM.
    ''' </summary>
    Public Shared Function CalculateReliefTemperature_BubblePoint(ByRef RelievingTemp As Double, ByVal OperPress As Double, ByVal OperTemp As Double, ByVal SetPress As Double, ByVal OverPress As Double,
                                         ByVal AtmPress As Double, ByRef txtMsg As String)

        ' Leaves RelievingTemp and txtMsg as passed; with no As clause the return type is Object,
        ' holding the boxed status.
        Return CalculationStatusEnum.CalculationOK
    End Function

    ''' <summary>
    ''' Unwetted fire flow for a known relieving temperature and pressure, using the same f1
    ''' expression as CalculateOrificeUnwettedFire with Kd fixed at 0.975.
    ''' </summary>
    Public Shared Function CalculateReliefUnwettedFire(ByRef RelievingFlow As Double, ByVal RelievingTemp As Double,
                                           ByVal UpstrPress As Double,
                                           ByVal OperTemp As Double,
                                           ByVal WallTemp As Double,
                                           ByVal ExposedArea As Double,
                                           ByVal MolWeight As Double,
                                           ByVal Idealk As Double, ByRef txtMsg As String) As CalculationStatusEnum

        Dim tempStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        If RelievingTemp > WallTemp Then
            txtMsg = My.Resources.Resources.ResourceManager.GetString("RelTHigh")
            tempStatus = CalculationStatusEnum.CalculationError
            Return tempStatus
        End If

        Dim returnVar As Double

        ' This is the same coefficient that CalculateCoeff_C gives for Idealk.
        returnVar = 520 * Math.Sqrt(Idealk * ((2 / (Idealk + 1)) ^ ((Idealk + 1) / (Idealk - 1))))

        ' f1 is recomputed with Kd 0.975 only to decide whether the 0.01 floor applies.
        If 0.1406 / returnVar / 0.975 * ((WallTemp - RelievingTemp) ^ 1.25 / (RelievingTemp ^ 0.6506)) >= 0.01 Then
            ' Substituting f1 into the critical flow equation cancels C and Kd, so the temperature
            ' exponent 1.1506 is f1's 0.6506 plus 0.5 from the root of M·P/T.
            RelievingFlow = 0.1406 * ((MolWeight * UpstrPress) ^ 0.5) * (ExposedArea * (WallTemp - RelievingTemp) ^ 1.25 / (RelievingTemp ^ 1.1506))
        Else
            ' Below the threshold, the flow is based on f1 = 0.01, with the same Kd of 0.975.
            RelievingFlow = 0.01 * returnVar * 0.975 * ExposedArea * Math.Sqrt(MolWeight * UpstrPress / RelievingTemp)
        End If

        Return tempStatus
    End Function
#End Region

#Region "Noise Calculations"

    ''' <summary>
    ''' NoiseDistance enters only as 20·log10(NoiseDistance/30), so a distance of 30 gives no
    ''' correction and 60 lowers the level by about 6.
    ''' </summary>
    Public Shared Function CalculateNoise(ByVal NoiseDistance As Double, ByVal RelievingFlow As Double, ByVal RelievingTemp As Double, ByVal SpecHeatRatio As Double, ByVal MolWeight As Double, ByVal SetPress As Double,
                              ByVal OverPress As Double,
                              ByVal TotBackPress As Double,
                              ByVal AtmPress As Double) As Double
        'Calculates noise associate with the valve during discharge of vapors or gases

        Dim Eff As Double
        Dim RelievPress As Double
        Dim SonicVelocity As Double
        Dim Power As Double
        Dim Equiv_Sound_Power As Double

        'First calculate the relieving pressure
        RelievPress = (SetPress - AtmPress) * (1 + OverPress / 100) + AtmPress

        'Calculate valve efficiency
        Eff = RelievPress / TotBackPress

        ' A zero flow returns 0 before Log10 of a zero power, which would be negative infinity.
        If RelievingFlow = 0.0# Then
            Return 0.0#
        End If

        'Sonic velocity
        SonicVelocity = 223 * (SpecHeatRatio * RelievingTemp / MolWeight) ^ 0.5

        'Equation 8.9 of API RP 520 Part I. RelievingFlow is in lb/h.
        'Power is in watts.
        Power = (0.5 * RelievingFlow / 3600) / 32.17404855643044 * 1.355818 * (SonicVelocity ^ 2)

        'Equation 8.10 of API RP 520 Part I. 1 ft-lbf/s = 1.3558 Watts.
        'Assumption is that Tu = 1 in equation 8.10
        Equiv_Sound_Power = 10 * Log10(Power)

        'Figure 8.2 of API RP 520 Part I.
        Dim Eff_Fact As Double
        ' Eff_Fact rises with the pressure ratio in four bands, using natural logarithms between
        ' the breakpoints 1.5, 2.87 and 10; a TotBackPress of 0 makes Eff infinite, which lands in
        ' the last band at 56.1.
        If (Eff <= 1.5) Then
            Eff_Fact = 28.0
        ElseIf (Eff > 1.5) And (Eff <= 2.87) Then
            Eff_Fact = 39.461 * Log(Eff) + 12.648
        ElseIf (Eff > 2.87) And (Eff <= 10.0) Then
            Eff_Fact = 2.1716 * Log(Eff) + 51.914
        Else
            Eff_Fact = 56.1
        End If

        'Equation 8.9 of API RP 520 Part I.
        Return ((Eff_Fact + Equiv_Sound_Power - 20 * Log10(NoiseDistance / 30.0)))

    End Function

#Region "Steam Relief"

    ''' <summary>
    ''' The flow is heat input divided by latent heat; a zero LatentHeat yields infinity, or NaN
    ''' when Q is also zero, with status OK and txtMsg untouched.
    ''' </summary>
    Public Shared Function CalculateReliefMolMassVap(ByRef RelievingFlow As Double, ByVal Q As Double, ByVal LatentHeat As Double, ByRef txtMsg As String) As CalculationStatusEnum
        RelievingFlow = Q / LatentHeat
        Return CalculationStatusEnum.CalculationOK
    End Function
#End Region

#End Region

End Class
