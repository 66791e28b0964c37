Imports PropertyPackage
Imports Xunit

''' <summary>
''' Runs the valve-failure mass-flow calculation once for each sizing source and maker pair, at
''' three inlet temperatures each.
''' </summary>
Public Class ControlValveFailureScenarioTests

    ' A 50/50 light/heavy mixture at 100 psia is liquid at 40 °C, two-phase at 100 °C and vapour at 160 °C; 40 psia downstream.
    <Theory>
    <InlineData(ControlValveSizingSource.Universal, ControlValveMaker.Masoneilan)>
    <InlineData(ControlValveSizingSource.ISA, ControlValveMaker.Masoneilan)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.Masoneilan)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.Mokveld)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.Fisher)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.Introl)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.Valtek)>
    <InlineData(ControlValveSizingSource.VendorSpecific, ControlValveMaker.CCIDrag)>
    Public Sub GivesAFlowForLiquidTwoPhaseAndVapourInlets(method As ControlValveSizingSource, maker As ControlValveMaker)
        For Each inletC In {40.0, 100.0, 160.0}
            ' A new fluid is built on each pass, so no flash state carries over from the previous
            ' temperature.
            Dim fluid As New IdealMixtureFluid(0.5)
            ' The upstream 100 psia is divided by 0.145029 psi/kPa to give kPa for the flash.
            fluid.TPFlash(inletC, 100 / 0.145029)
            Dim vf = fluid.VaporFraction
            ' Densities go from kg/m³ to lb/ft³ (×0.062428); a phase that is absent gets zero
            ' density and zero molecular weight.
            Dim rhoL = If(vf < 1, fluid.LiquidMassDensity * 0.062428, 0), mwL = If(vf < 1, fluid.LiquidMolecularWeight, 0)
            Dim rhoV = If(vf > 0, fluid.VaporMassDensity * 0.062428, 0), mwV = If(vf > 0, fluid.VaporMolecularWeight, 0)
            Dim flow, allowedDrop, cpfac As Double, choked, cavitating, flashing, critical, normal, vaporDominant As Boolean
            Dim messages As New Dictionary(Of String, CalculationStatusEnum)

            Dim status = ControlValveFailureScenario.CalculateMassFlow(flow, allowedDrop, choked, cavitating, flashing, critical, normal, vaporDominant, cpfac, messages,
                fluid, method, maker, 1, 1, 50, 1500, 30, 0.7, 1, 0.7, 0.65, rhoL, mwL, rhoV, mwV, fluid.OverallDensity * 0.062428, vf,
                100, 40, inletC, 30, 1.1, True, True, False)

            Assert.Equal(CalculationStatusEnum.CalculationOK, status)
            Assert.True(flow > 0, $"{inletC} °C: {flow}")
            ' The normal flag must be exactly the negation of the four abnormal flags.
            Assert.Equal(Not (choked Or cavitating Or flashing Or critical), normal)
            ' Only the all-liquid inlet (40 °C) has this exact allowance check.
            If vf = 0 Then
                ' Liquid choking: ΔP allowed = Km·(P1 − rc·Pv), rc = 0.96 − 0.28·√(Pv/Pc) with Pc = 3266 kPa by Kay's rule;
                ' 60 psi of drop is beyond it (ISA takes Km twice).
                Dim rc = 0.96 - 0.28 * Math.Sqrt(30 / (3266 * 0.145029))
                ' Worked: Pc = 3266·0.145029 = 473.7 psia, rc = 0.96 − 0.28·√(30/473.7) = 0.8895,
                ' ΔP = 0.7·(100 − 26.69) = 51.3 psi (35.9 for ISA), both below the 60 psi drop.
                Assert.Equal(0.7 * (100 - rc * 30) * If(method = ControlValveSizingSource.ISA, 0.7, 1), allowedDrop, 0.001)
                Assert.True(choked)
            End If
        Next
    End Sub

End Class
