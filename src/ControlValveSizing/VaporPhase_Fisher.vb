' Computes vapor mass flow for this valve maker as an upstream-pressure term times the sine of a
' pressure-ratio angle. It fills in vaporMassFlow for the shared pipeline in
' VaporPhase_ValveSpecific, which supplies the pressures, the temperature and AV.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    Friend Class VaporPhase_Fisher
        Inherits VaporPhase_ValveSpecific

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        'Based on http://www.documentation.emersonprocess.com/groups/public/documents/sizing_notes/d102460x012.pdf page 5 to 9
        Protected Overrides Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double 'Critically Evaluated - this is fine
            Dim C2 As Double = 0.0004444 * Math.Sqrt(mfc.MW_V / T_inKelvin + mfc.SMALL)

            Dim pr_ct As Double = 59.6379 / mfc.C1 * Math.Sqrt(1.0 - pr)
            pr_ct = Math.Max(pr_ct, mfc.AlmostZero)
            ' π/2 is where Sin reaches its peak of 1, so the angle is checked against it.
            pr_ct = CriticalFlowCheck(pr_ct, Math.PI / 2, True)

            Dim massFlow As Double = C2 * AV * P_upstream * Math.Sin(pr_ct) * mfc.C1 * mfc.ConvertHToS / FLUNITS
            Return massFlow
        End Function

    End Class

End Namespace
