' Supplies the single-trim constants to VaporPhase_Introl, with a Kx ceiling of 1.6.
Namespace ControlValveSizing

    Friend Class VaporPhase_Introl_SingleTrim
        Inherits VaporPhase_Introl

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Function KxCeiling() As Double
            Return 1.6
        End Function

        Protected Overrides Sub CalculateIntrolTerms(ByRef bar_cf As Double, ByRef introlR As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef S3 As Double, Cf As Double)
            ' bar_cf scales the maker's Cf, and this is the largest multiplier of the three trims.
            bar_cf = 1.33 * Cf
            introlR = 0.47
            S1 = 1
            S2 = 0.65
            S3 = 0.92
        End Sub

        Protected Overrides Function calculateVHFactor(deltaP As Double) As Double
            ' Returns a constant 1, so single trim gets no pressure-drop correction to flow.
            Return 1.0
        End Function

    End Class

End Namespace
