' Supplies the double-trim constants to VaporPhase_Introl, with a Kx ceiling of 1.8 and a factor
' that grows with pressure drop.
Namespace ControlValveSizing

    Friend Class VaporPhase_Introl_DoubleTrim
        Inherits VaporPhase_Introl

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Sub CalculateIntrolTerms(ByRef bar_cf As Double, ByRef introlR As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef S3 As Double, Cf As Double)
            bar_cf = 1.18 * Cf
            introlR = 0.65
            S1 = 0.97
            S2 = 0.53
            S3 = 0.9
        End Sub

        Protected Overrides Function calculateVHFactor(deltaP As Double) As Double
            ' Rises linearly with the drop ratio; for example, deltaP at half of P_upstream gives
            ' 1.165.
            Return 1.0 + 0.33 * deltaP / P_upstream
        End Function

        Protected Overrides Function KxCeiling() As Double
            Return 1.8
        End Function
    End Class

End Namespace
