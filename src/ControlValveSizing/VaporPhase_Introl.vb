' Holds the vapor flow formula shared by the trim variants. Each subclass supplies bar_cf,
' introlR, S1 to S3, a Kx ceiling and a calculateVHFactor result. This class caps the pressure
' drop, derives a loss factor Kx from those terms, clamps it, and divides the density-driven flow
' by it.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    Friend MustInherit Class VaporPhase_Introl
        Inherits VaporPhase_ValveSpecific

        Protected MustOverride Sub CalculateIntrolTerms(ByRef bar_cf As Double, ByRef introlR As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef S3 As Double, Cf As Double)
        Protected MustOverride Function KxCeiling() As Double
        Protected MustOverride Function calculateVHFactor(deltaP As Double) As Double

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double
            Dim Cf As Double = CalculateCf(pcv)

            Dim gam As Double = CpCv / 1.4
            Dim bar_cf As Double
            Dim introlR As Double
            Dim S1 As Double
            Dim S2 As Double
            Dim S3 As Double
            CalculateIntrolTerms(bar_cf, introlR, S1, S2, S3, Cf)

            Dim crit As Double = bar_cf * bar_cf * Math.Sqrt(gam) * introlR * P_upstream
            ' deltaP is ByVal, so the checked value stays local to this call.
            deltaP = CriticalFlowCheck(deltaP, crit, True)

            Dim a As Double = -S2 / gam ^ S3
            ' a is negative, so Kx rises as deltaP nears bar_cf² times P_upstream. For example,
            ' gam = 1 with the single-trim terms gives a = -0.65, and a ratio of 0.5 then gives Kx
            ' = 0.5^-0.65 ≈ 1.57.
            Dim Kx As Double = S1 * (1 - deltaP / (bar_cf * bar_cf * P_upstream)) ^ a
            Kx = Math.Max(Kx, 1)
            Kx = Math.Min(Kx, KxCeiling())

            Dim vhFactor As Double = calculateVHFactor(deltaP)

            Dim prho As Double = mfc.rho_V * mfc.Convertlbft3Tokgm3

            Dim W As Double = Math.Sqrt(Math.Abs(deltaP * prho) + mfc.SMALL) * (0.994653 * vhFactor / Kx * AV)
            Return W
        End Function

    End Class

End Namespace
