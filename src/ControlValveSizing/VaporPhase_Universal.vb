' Computes vapor mass flow from the Cg coefficient and the upstream density-pressure product,
' scaled by the sine of an angle built from the drop ratio and cpfac. Pressures are taken from mfc
' without conversion.
Namespace ControlValveSizing

    Friend Class VaporPhase_Universal
        Inherits PhaseMassFlowCalculation

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Friend Overrides Function CalculatePhaseMassFlow() As Double 'Critically Evaluated - this is fine
            Dim X As Double
            ' A non-positive cpfac is logged as an error, but the calculation still runs.
            If mfc.cpfac <= 0 Then mfc.StatusesMessages.Add(My.Resources.Resources.CVCpFactorFailed, CalculationStatusEnum.CalculationError)

            ' For example, a drop of a quarter of upstream pressure gives X = 0.5.
            X = Math.Sqrt(mfc.P_upstream - mfc.P_downstream) / Math.Sqrt(mfc.P_upstream) 'ISA de-rating factor
            X = Math.Max(X, mfc.AlmostZero)

            Dim Fkx As Double = 59.64 / mfc.C1 * mfc.cpfac * X
            Fkx = Math.Max(Fkx, mfc.AlmostZero)

            ' Sin peaks at π/2, which is why that is the limit.
            Fkx = CriticalFlowCheck(Fkx, Math.PI / 2, True)
            Dim rad As Double = Math.Sin(Fkx)

            Dim mass As Double = mfc.Cg * Math.Sqrt(mfc.rho_V * mfc.P_upstream)

            Dim massFlow As Double = 1.06 * mass * rad

            Return massFlow
        End Function

    End Class

End Namespace
