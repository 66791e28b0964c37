Imports Xunit

' Thermal expansion, tube rupture and control-valve (Cv) failure relief loads.
Public Class ReliefLoadTests

    ' W = B·H/(500·G·Cp) gpm, × 0.227 m³/h per gpm × G·1000 kg/m³ / 0.453 kg/lb: 0.0005·1e6/(500·0.8·0.5) = 2.5 gpm = 1002.2 lb/h.
    ' β = (ρ1² − ρ2²)/(2·(T2 − T1)·ρ1·ρ2) = (900² − 1000²)/(2·(0 − 100)·900·1000) = 0.0010556.
    <Fact>
    Public Sub ThermalExpansion()
        Assert.Equal(1002.21, ThermalExapansionScenario.CalculateTERelievingFlow(0.0005, 1000000, 0.8, 0.5), 0.01)
        Assert.Equal(0.00105556, ThermalExapansionScenario.CalculateRigorousCubicalExpansionCoefficient(100, 0, 900, 1000), 0.00000001)
    End Sub

    ' A 1 in tube, both ends open: A = 2·π·ID²/4 = 1.57 in², 1000 psia on the high side, 200 psia relieving.
    ' Vapour (5 lb/ft³), critical at 500 psia: ΔP = 500, W = 2407.67·A·(1 − 0.317·ΔP/P)·√(ΔP·ρ) = 159045 lb/h.
    ' Liquid (50 lb/ft³): ΔP = 800, W = 2407.67·A·√(ΔP·ρ) = 756007 lb/h.
    ' Mixed at a vapour share of 0.3: the area splits so that M·Av/(M·Av + (1 − M)·Al) = 0.3, M = 0.64485, W = 383563 lb/h.
    ' An operating pressure below the relieving pressure is refused.
    <Fact>
    Public Sub TubeRuptureFlows()
        Dim flow, dp As Double, critical As Boolean, msg As String = Nothing
        Assert.Equal(CalculationStatusEnum.CalculationOK, TubeRuptureScenario.TubeRuptureVaporReliefFlow(flow, dp, critical, 1, 1, 1000, 200, 500, 5, 1, msg))
        Assert.True(critical)
        Assert.Equal(159045.0, flow, 1.0)
        Assert.Equal(CalculationStatusEnum.CalculationOK, TubeRuptureScenario.TubeRuptureLiquidReliefFlow(flow, dp, critical, 1, 1, 1000, 200, 100, 50, 1, msg))
        Assert.Equal(756007.0, flow, 1.0)
        Assert.Equal(CalculationStatusEnum.CalculationOK, TubeRuptureScenario.TubeRuptureMixedReliefFlow(flow, dp, critical, 1, 1, 1000, 200, 100, 5, 50, 0.3, 1, msg))
        Assert.Equal(383563.0, flow, 383563.0 * 0.002)

        Assert.Equal(CalculationStatusEnum.CalculationError, TubeRuptureScenario.TubeRuptureMixedReliefFlow(flow, dp, critical, 1, 1, 150, 200, 100, 5, 50, 0.3, 1, msg))
        Assert.Equal("The operating pressure must be above the relieving pressure.", msg)
    End Sub

    ' Liquid: 100 gpm at 100 psia, G 0.8, FL 0.9, Pv 10, Pc 500: the choked drop is P1 − (0.96 − 0.28·√(Pv/Pc))·Pv = 90.796;
    ' 20 psi is below FL²·90.796 = 73.54, so Cv = Q·√(G/ΔP) = 20; at 80 psi it chokes: Cv = Q/FL·√(G/90.796) = 10.430.
    ' Vapour: 10000 scfh of air at 60 °F, 100 psia, 20 psi drop (below ½·0.9²·100): Cv = W·√Z/(3.22·√(ΔP·(P1 + P2)·Gg)) = 51.760.
    <Fact>
    Public Sub ControlValveCv()
        Dim critical As Boolean
        Assert.Equal(20.0, ValveFailureScenario.CalculateCvLiquid(critical, 100, 100, 20, 0.9, 0.8, 10, 500), 0.000001)
        Assert.False(critical)
        Assert.Equal(10.4296, ValveFailureScenario.CalculateCvLiquid(critical, 100, 100, 80, 0.9, 0.8, 10, 500), 0.0001)
        Assert.True(critical)
        Assert.Equal(51.7598, ValveFailureScenario.CalculateCvVapor(critical, 10000, 60, 100, 20, 0.9, 29, 1), 0.0001)
        Assert.False(critical)
    End Sub

    ' A Cv 50 valve failed open from 300 psia into a relief valve set at 114.69 psia with 10 % overpressure (124.69 psia).
    ' Air at 60 °F: the 175.31 psi drop exceeds ½·0.9²·300, so W = 2.8·Cf·P1·Cv·√Gg/√Z = 37800, less 1000 to the process.
    ' Liquid (G 0.8, Pv 10, Pc 500): 175.31 is below 0.81·290.80, so Q = Cv·√(ΔP/G) = 740.2 gpm, × 0.227·800·2.20462 lb/h per
    ' gpm = 296331.6, less 1000.
    <Fact>
    Public Sub FailedOpenValveReliefFlows()
        Dim critical As Boolean
        Assert.Equal(36800.0, ValveFailureScenario.ValveFailureReliefFlow(critical, 300, 60, 114.69, 10, 50, 0.9, 1000, 29, 1), 0.000001)
        Assert.True(critical)
        Assert.Equal(295331.6, ValveFailureScenario.ValveFailureLiquidReliefFlow(critical, 300, 114.69, 10, 50, 0.9, 1000, 0.8, 10, 500), 0.1)
        Assert.False(critical)
    End Sub

End Class
