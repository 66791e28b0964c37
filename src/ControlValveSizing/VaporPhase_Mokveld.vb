' Reuses the Masoneilan vapor formula unchanged and overrides only the leading coefficient coeff1.
Namespace ControlValveSizing

    Friend Class VaporPhase_Mokveld
        Inherits VaporPhase_Masoneilan

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides ReadOnly Property coeff1 As Double
            Get
                Return 0.392666
            End Get
        End Property

    End Class

End Namespace
