' Combines a liquid mass flow and a vapour mass flow into one two-phase flow, using either of two
' classes that override the same base-class hooks. The rigorous class converts the flows, turns
' the molar vapour fraction into a mass fraction and then a gas volume fraction, reads Fm off a
' tabulated curve, blends the flows and converts the result back. The simple class weights the
' flows by a working fraction that is set only when IsLiquidCalcultion runs, so that check must
' run before the combination.
Namespace ControlValveSizing
Friend Class RigorousMassFlowCalculation
    Inherits MassFlowCalculation
    Protected Overrides Function CalculateCombinedMassFlows() As Double
        ' The fields themselves are divided, so after this call they stay in the divided units,
        ' and the inSI helpers read them that way.
        vapMassFlow /= ConvertkgTolb * ConvertHToS
        liqMassFlow /= ConvertkgTolb * ConvertHToS
        Return CalculateCombinedMassFlow_inSI() * ConvertkgTolb * ConvertHToS
    End Function

    Protected Function CalculateCombinedMassFlow_inSI() As Double
        ' --- Fraction of vapored material
        Dim VaporMassFraction As Double = CalculateVaporMassFraction(vaporFrac)
        ' An all-liquid or all-vapour feed skips the curve, whose Fm of 0 at either end would make
        ' rigorousCombination return 0.
        If zero(VaporMassFraction) Then Return liqMassFlow
        If zero(1 - VaporMassFraction) Then Return vapMassFlow

        Return rigorousCombination(VaporMassFraction)
    End Function

    ' --- Molar vapor fraction and mass flow helpers
    Protected Function CalculateVaporMassFraction(ByVal VaporMoleFraction As Double) As Double
        ' Mole to mass fraction: 0.5 with vapour MW 29 and liquid MW 100 gives 14.5/(14.5 + 50) =
        ' 0.2248. Without both weights, only a fraction within V_SMALL of 0 or 1 counts.
        If Not Double.IsNaN(MW_L) And Not Double.IsNaN(MW_V) Then
            Return vaporFrac * MW_V / (vaporFrac * MW_V + (1 - vaporFrac) * MW_L)
        ElseIf vaporFrac < V_SMALL AndAlso vaporFrac > -V_SMALL Then
            Return 0
        ElseIf vaporFrac > (1 - V_SMALL) AndAlso vaporFrac < (1 + V_SMALL) Then
            Return 1
        End If
        Return 0
    End Function

    ' --- Rigorous liquid vapor combination
    Protected Function rigorousCombination(ByVal vapMassFrac As Double) As Double
        Dim VapDensityinSI As Double = rho_V * Convertlbft3Tokgm3
        Dim LiqDesityinSI As Double = rho_L * Convertlbft3Tokgm3

        Dim gaseous_volume As Double = vapMassFrac / VapDensityinSI
        Dim liquid_volume As Double = (1.0 - vapMassFrac) / LiqDesityinSI

        ' Mass fraction 0.1 at 10 and 800 kg/m³ gives volumes 0.01 and 0.001125, a gas fraction of
        ' 0.8989.
        Dim Fraction_gas As Double = gaseous_volume / (gaseous_volume + liquid_volume)

        Dim Fm As Double = 0
        If Not calculateFm(Fraction_gas, Fm) Then
            ' A failed lookup is logged, but the calculation goes on with Fm at 0, which returns 0
            ' below.
            StatusesMessages.Add(My.Resources.CVFmFailed, CalculationStatusEnum.CalculationError)
        End If

        Dim liqMassFlowPerCv As Double = liqMassFlow / Cv
        Dim vapMassFlowPerCv As Double = vapMassFlow / Cv
        Dim MassFlowPerPipeArea_G As Double = vapMassFlowPerCv * (1.0 - vapMassFrac) + liqMassFlowPerCv * vapMassFrac

        ' An Fm of 0 or a zero blended flow returns 0 instead of dividing by zero.
        If Not zero(MassFlowPerPipeArea_G * MassFlowPerPipeArea_G * Fm) Then
            Return (vapMassFlowPerCv * liqMassFlowPerCv * Cv) / (MassFlowPerPipeArea_G * (1 + Fm))
        Else : Return 0
        End If
    End Function

    ' --- Fm Calculation
    Protected Function calculateFm(ByVal gasVolumeRatio As Double, ByRef Fm As Double) As Boolean
        Dim f_b() As Double = {0.0, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.85, 0.9, 0.925, 0.95, 0.99, 1.0} 'xVals
        Dim f_a() As Double = {0.0, 0.092, 0.184, 0.276, 0.371, 0.469, 0.576, 0.711, 0.876, 0.965, 1.0, 0.98, 0.91, 0.5, 0.0} 'y vals

        If (gasVolumeRatio < 0) Then gasVolumeRatio = 0
        If (gasVolumeRatio > 1) Then gasVolumeRatio = 1

        'We Find an x val above or below the given gas volume ratio
        For IndexFm As Integer = 0 To f_b.Length - 1
            ' A clamped ratio always finds its segment by the 0.99–1.0 one, and on a shared knot
            ' the lower segment wins with the same value. A NaN ratio passes no test and falls
            ' through to False. Worked case: 0.8989 gives 0.965 + 0.7·0.0489 = 0.9992.
            If gasVolumeRatio >= f_b(IndexFm) AndAlso gasVolumeRatio <= f_b(IndexFm + 1) Then 'x point above and below given x?
                Dim FmLow As Double = f_a(IndexFm) 'y point before x
                Dim FmLHi As Double = f_a(IndexFm + 1) 'y point after x
                Dim ReLow As Double = f_b(IndexFm) 'x low before found
                Dim ReHi As Double = f_b(IndexFm + 1) 'x high after found

                'linear interpolation
                Fm = FmLow + ((FmLHi - FmLow) / (ReHi - ReLow)) * (gasVolumeRatio - ReLow)
                Return True
            End If
        Next
        Return False
    End Function

    Protected Overrides Function IsLiquidCalcultion() As Boolean
        Return vaporFrac < 1 AndAlso Not IsNothing(LiquidMassFlowCalculation)
    End Function
    Protected Overrides Function IsVaporCalculation() As Boolean
        Return vaporFrac > 0 AndAlso Not IsNothing(VaporMassFlowCalculation)
    End Function
End Class

Friend Class SimpleMassFlowCalculation
    Inherits MassFlowCalculation
    ' --- Fraction of vapored material
    Protected myWorkingVaporFrac As Double
    Private _isLiquidContribution As Boolean?
    Protected Overrides Function CalculateCombinedMassFlows() As Double
        Return liqMassFlow * (1 - myWorkingVaporFrac) + vapMassFlow * myWorkingVaporFrac
    End Function

    Protected Overrides Function IsLiquidCalcultion() As Boolean
        ' The split is decided once per instance, so later changes to vaporFrac move neither the
        ' split nor myWorkingVaporFrac.
        If Not _isLiquidContribution.HasValue Then
            _isLiquidContribution = vaporFrac < VaporFractionCutoff
            If _isLiquidContribution Then
                If vaporFrac > 0 Then
                    ' Below the cutoff, the vapour mass fraction is divided by
                    ' VaporFractionCutoff. At or above the cutoff, the working fraction is 1 and
                    ' the liquid flow drops out.
                    myWorkingVaporFrac = vaporFrac * MW_V / (vaporFrac * MW_V + (1 - vaporFrac) * MW_L) / VaporFractionCutoff
                Else
                    myWorkingVaporFrac = 0
                End If
            Else
                myWorkingVaporFrac = 1
            End If
        End If
        Return _isLiquidContribution.Value AndAlso Not IsNothing(LiquidMassFlowCalculation)
    End Function
    Protected Overrides Function IsVaporCalculation() As Boolean
        Return vaporFrac > 0 AndAlso Not IsNothing(VaporMassFlowCalculation)
    End Function
End Class
End Namespace
