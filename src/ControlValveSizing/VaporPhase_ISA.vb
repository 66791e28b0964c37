' Computes vapor mass flow straight from mfc without the VaporPhase_ValveSpecific pipeline. A
' pressure-drop ratio is checked against a critical limit, turned into an expansion factor and
' combined with Cv, Fp and vapor density.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    Friend Class VaporPhase_ISA
        Inherits PhaseMassFlowCalculation

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Friend Overrides Function CalculatePhaseMassFlow() As Double
            Dim P1 As Double = mfc.P_upstream * (mfc.ConvertkPaToBar / mfc.ConvertkPaToPsi)
            Dim P2 As Double = mfc.P_downstream * (mfc.ConvertkPaToBar / mfc.ConvertkPaToPsi)
            Dim gam As Double = mfc.CpCvEstimate / 1.4
            Dim xallow As Double = P1 - P2 + mfc.V_SMALL
            Dim xtgam As Double = gam * mfc.Xt + mfc.V_SMALL
            Dim x As Double = calculateX(xallow, P1, xtgam)

            ' The floor protects only y; xtgam above was already built from the unfloored gam.
            If gam < mfc.SMALL Then gam = mfc.SMALL
            ' When x equals gam*Xt, y = 1 - 1/3 = 2/3.
            Dim y As Double = 1 - x / (3 * gam * mfc.Xt)

            Dim prho As Double = mfc.rho_V * mfc.Convertlbft3Tokgm3

            ' Abs keeps the root real if downstream pressure exceeds upstream.
            Dim W As Double = 27.3 * mfc.Cv * mfc.Fp * y * Math.Sqrt(Math.Abs(x * P1 * prho) + mfc.V_SMALL) * mfc.ConvertkgTolb

            Return W
        End Function

        Protected Function calculateX(deltaP As Double, P_u As Double, criticalX As Double) As Double
            Dim x As Double = deltaP / P_u
            x = CriticalFlowCheck(x, criticalX, True)
            Return x
        End Function
    End Class

End Namespace
