' Computes vapor mass flow from a cubic in a scaled root pressure-drop ratio. coeff1 is
' overridable, so a derived maker can reuse the whole formula.
Namespace ControlValveSizing

    Friend Class VaporPhase_Masoneilan
        Inherits VaporPhase_ValveSpecific

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double 'Critically Evaluated - this is fine
            Dim G = CalculateG()

            Dim Cf As Double = CalculateCf(pcv)

            Dim x As Double = 1.63 * Math.Sqrt(deltaP / P_upstream) / Cf
            ' x - 0.148·x³ peaks near x = 1.5, where its value is about 1.0005, so 1.5 is the
            ' limit x is checked against.
            x = CriticalFlowCheck(x, 1.5, True)

            Dim W As Double

            ' A negligible x returns zero flow.
            If x > mfc.SMALL Then
                W = coeff1 * AV * Cf / Math.Sqrt(G * T_inKelvin * z) * mfc.MW_V * P_upstream * (x - 0.148 * x ^ 3)
            Else
                W = 0
            End If

            Return W
        End Function

        Protected Overridable ReadOnly Property coeff1 As Double
            Get
                Return 0.397771
            End Get
        End Property

    End Class

End Namespace
