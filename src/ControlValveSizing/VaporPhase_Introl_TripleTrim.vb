' Supplies the triple-trim constants to VaporPhase_Introl, with the highest Kx ceiling of the
' three trims, 2.0.
Namespace ControlValveSizing

    Friend Class VaporPhase_Introl_TripleTrim
        Inherits VaporPhase_Introl

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Sub CalculateIntrolTerms(ByRef bar_cf As Double, ByRef introlR As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef S3 As Double, Cf As Double)
            bar_cf = 1.11 * Cf
            introlR = 0.75
            S1 = 0.9
            S2 = 0.6
            ' With S3 = 1, the exponent a in VaporPhase_Introl is simply -0.6/gam.
            S3 = 1
        End Sub

        Protected Overrides Function calculateVHFactor(deltaP As Double) As Double
            ' At deltaP equal to half of P_upstream, this gives 1.24.
            Return 1.0 + 0.48 * deltaP / P_upstream
        End Function

        Protected Overrides Function KxCeiling() As Double
            Return 2.0
        End Function
    End Class

End Namespace
