Namespace ControlValveSizing

    Friend Class VaporPhase_CCIDrag
        Inherits VaporPhase_ValveSpecific

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double 'Critically Evaluated - this is fine
            If z < 0.1 Then z = 0.1 'Prevents div/0 if the user enters 0.00 for compressibility
            Dim gamma As Double = Math.Max(CpCv / 1.4, mfc.SMALL) 'Limit Y to prevent div/0 if user enters 0 for CpCv
            Const Coeff1 As Double = 3.453134

            ' These defaults give zero flow when the upstream pressure is negligible.
            Dim x As Double = 0
            Dim Y As Double = 1
            If P_upstream > mfc.SMALL Then
                x = deltaP / P_upstream
                ' Y has no Xt term here. For example, x = 0.3 with gamma = 1 gives Y = 0.9.
                Y = 1 - (x / (3 * gamma))
            End If

            ' SMALL keeps the denominator nonzero.
            Dim Coeff2 As Double = Coeff1 * AV * Math.Sqrt(mfc.MW_V / (T_inKelvin * z + mfc.SMALL))

            Dim W As Double = Y * P_upstream * Math.Sqrt(x) * Coeff2

            Return W
        End Function
    End Class

End Namespace
