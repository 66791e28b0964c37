Imports PropertyPackage
Imports Xunit

Public Class FireScenarioTests

    ' Vertical vessel, D 2 m, tan-tan 6 m: the cylinder holds 6π m³, a hemispherical head 2π/3 m³ and a 2:1 ellipsoidal head π/3 m³.
    <Theory>
    <InlineData(FIREHeadTypeEnum.Hemispherical, 7.0, 6 * Math.PI + 2 * Math.PI / 3)>
    <InlineData(FIREHeadTypeEnum.Ellipsoidal, 6.5, 6 * Math.PI + Math.PI / 3)>
    Public Sub VerticalVesselIsFullAtTheTopOfItsHead(head As FIREHeadTypeEnum, topOfHead As Double, atTopTangent As Double)
        Dim total = FireScenario.TotalVolume(VesselTypeEnum.Vertical_BotHead, 2, 6, head)
        Assert.Equal(total, FireScenario.PartialVolume(VesselTypeEnum.Vertical_BotHead, head, 6, 2, topOfHead), 0.000001)
        Assert.Equal(atTopTangent, FireScenario.PartialVolume(VesselTypeEnum.Vertical_BotHead, head, 6, 2, 6), 0.000001)
    End Sub

    ' A vertical vessel (D 2 m, 6 m tan-tan, 2:1 heads, 1 m up, liquid to 4 m) holding a boiling 50/50 mixture, relieving
    ' from a 100 psia set pressure at 21 % overpressure, bubbly regime.
    <Fact>
    Public Sub TwoPhaseFireRequirementOfAPartlyFilledVessel()
        Dim fluid As New IdealMixtureFluid(0.5)
        fluid.PVFlash(600, 0.05)
        Dim area, relief, reliefVf, reliefTemp As Double, msg As String = Nothing
        Dim fullOpen = (689.476 - 101.325) * 1.21 + 101.325
        Dim status = FireScenario.CalculateDisengagementTwoPhaseRequirement(area, relief, reliefVf, reliefTemp, fluid, 689.476, fullOpen, fullOpen,
            VesselTypeEnum.Vertical_BotHead, FIREHeadTypeEnum.Ellipsoidal, 2, 6, 1, 4, 7.6, 0, True, 0.82, True, 0, False, 1, 0, 0,
            DisengagementRegime.Bubbly, DisengagementVesselFlowModel.TotalBoiling, 1, ValveTypeEnum.Conventional, False, 1, 1, 0.85, 1, 14.7, 101.325, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(area > 0 AndAlso relief > 0, $"{area} in², {relief} kg/h")
        Assert.InRange(reliefVf, 0.0, 1.0)

        ' A long thin horizontal vessel (D 0.3 m, 40 m, liquid to 0.2 m) with a latent heat of 10 kJ/kg boils off so much vapour
        ' that the onset void fraction for entrainment reaches 1: refused with that reason.
        fluid.PVFlash(600, 0.05)
        status = FireScenario.CalculateDisengagementTwoPhaseRequirement(area, relief, reliefVf, reliefTemp, fluid, 689.476, fullOpen, fullOpen,
            VesselTypeEnum.Horizontal, FIREHeadTypeEnum.Ellipsoidal, 0.3, 40, 1, 0.2, 7.6, 0, True, 0.82, False, 10, False, 1, 0, 0,
            DisengagementRegime.Bubbly, DisengagementVesselFlowModel.TotalBoiling, 1, ValveTypeEnum.Conventional, False, 1, 1, 0.85, 1, 14.7, 101.325, msg)
        Assert.Equal(CalculationStatusEnum.CalculationError, status)
        Assert.Equal("The vapour flow is too high: the onset void fraction for entrainment is 1 or more.", msg)
    End Sub

    ' Vertical vessel with a 2:1 bottom head, D 2 m, liquid 4 m above the bottom tangent, 1 m up, flames to 7.6 m: wetted
    ' A = π·D·4 + 1.084·D² = 29.469 m²; API 521 with drainage Q = 21000·F·(A·10.7639)^0.82 = 2.3622e6 BTU/h = 2.4922e6 kJ/h,
    ' and with 300 kJ/kg latent heat 8307.4 kg/h. A latent heat of 0 with a wetted area is refused.
    <Fact>
    Public Sub WettedVesselAreaHeatInputAndReliefLoad()
        Dim heat, flow, area As Double, msg As String = Nothing
        Dim status = FireScenario.VesselCalculations(heat, flow, area, VesselTypeEnum.Vertical_BotHead, True, True, True, False, 1, 7.6, 6, 1, 4, 2, 0, 300, 1,
                                                     FIREHeadTypeEnum.Ellipsoidal, 0.82, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(29.4687, area, 0.0001)
        Assert.Equal(2492220, heat, 1.0)
        Assert.Equal(8307.4, flow, 0.1)

        status = FireScenario.VesselCalculations(heat, flow, area, VesselTypeEnum.Vertical_BotHead, True, True, True, False, 1, 7.6, 6, 1, 4, 2, 0, 0, 1,
                                                 FIREHeadTypeEnum.Ellipsoidal, 0.82, msg)
        Assert.Equal(CalculationStatusEnum.CalculationError, status)
        Assert.Equal("Enter the latent heat of the fluid (vessel 1)!", msg)
    End Sub

    ' A horizontal vessel (D 2 m, 6 m long, hemispherical heads) half full wets half its shell and half its heads:
    ' π·D·L/2 + π·D·(D/2) = 25.133 m². A sphere of D 4 m filled to 3 m wets the band π·D·h = 37.699 m².
    <Fact>
    Public Sub FireAreaOfHorizontalVesselAndSphere()
        Dim area As Double, msg As String = Nothing
        FireScenario.Calculate_Fire_Area(area, VesselTypeEnum.Horizontal, True, False, 1, 7.6, 6, 0, 1, 2, 0, FIREHeadTypeEnum.Hemispherical, FireAreaStandard.Api521, msg)
        Assert.Equal(25.1327, area, 0.0001)
        FireScenario.Calculate_Fire_Area(area, VesselTypeEnum.Sphere, True, False, 1, 10, 4, 0, 3, 4, 0, FIREHeadTypeEnum.Flat, FireAreaStandard.Api521, msg)
        Assert.Equal(37.6991, area, 0.0001)
    End Sub

    ' Insulated: F = k·(1660 − T)/(21000·t) = 0.5·1360/(21000·2) = 0.016190, Q = 21000·F·(10 m²·10.7639)^0.82 = 15765 BTU/h.
    ' Insulation so thin that F exceeds 1 is refused and F falls back to 1.
    <Fact>
    Public Sub HeatInputWithCalculatedF()
        Dim heat, f As Double, msg As String = Nothing
        Assert.Equal(CalculationStatusEnum.CalculationOK, FireScenario.FireHeatInput(heat, True, True, f, 0.5, 2, 300, 10, 1, 0.82, msg))
        Assert.Equal(0.01619, f, 0.00001)
        Assert.Equal(15765.0, heat, 0.1)

        Assert.Equal(CalculationStatusEnum.CalculationError, FireScenario.FireHeatInput(heat, True, True, f, 0.5, 0.0001, 300, 10, 1, 0.82, msg))
        Assert.Equal(1, f)
        Assert.Equal("The calculated F factor is outside 0 to 1; F = 1 is used (vessel 1).", msg)
    End Sub

    ' Vertical vessel D 2 m, 6 m, 2:1 heads, liquid to 5 m (void fraction 1 − (5π + π/3)/(6π + π/3) = 0.1579), vapour 10 kg/m³,
    ' liquid 800 kg/m³, 20 dyn/cm, churn-turbulent with total boiling, C0 1. At 36000 kg/h: j = 10/10/π = 0.3183 m/s,
    ' U∞ = 1.53·(σ·g·Δρ)^¼/√ρl = 0.19085 m/s, ψ = 1.6679; entrainment onset 0.2849·√(A·ψ·√(ρv/ρl))/H = 0.03634 and swell
    ' ψ/(2 + ψ) = 0.45472 give an onset void fraction 0.4745 above 0.1579: two-phase, with a surface void 2α/(1 + α) = 0.2727
    ' and a vapour mass fraction 0.0046656. At 360 kg/h the onset falls to 0.0119 and the flow stays single-phase.
    <Fact>
    Public Sub TwoPhaseOnsetInAFire()
        Dim jg, uInf, swellLevel, entrainLevel, onsetLevel, initialX, finalX As Double, twoPhase As Boolean, msg As String = Nothing
        FireScenario.CalculateDisengagement(jg, uInf, swellLevel, entrainLevel, onsetLevel, twoPhase, initialX, finalX, VesselTypeEnum.Vertical_BotHead,
                                            FIREHeadTypeEnum.Ellipsoidal, 2, 6, 5, 36000, 10, 800, 20, DisengagementRegime.ChurnTurbulent,
                                            DisengagementVesselFlowModel.TotalBoiling, 1, msg)
        Assert.Equal(0.31831, jg, 0.00001)
        Assert.Equal(0.19085, uInf, 0.00001)
        Assert.True(twoPhase)
        Assert.Equal(0.0046656, initialX, 0.0000001)

        FireScenario.CalculateDisengagement(jg, uInf, swellLevel, entrainLevel, onsetLevel, twoPhase, initialX, finalX, VesselTypeEnum.Vertical_BotHead,
                                            FIREHeadTypeEnum.Ellipsoidal, 2, 6, 5, 360, 10, 800, 20, DisengagementRegime.ChurnTurbulent,
                                            DisengagementVesselFlowModel.TotalBoiling, 1, msg)
        Assert.False(twoPhase)
    End Sub

    ' 5π + π/3 m³ in the vertical vessel (D 2 m, 6 m, 2:1 heads) stands 5 m above the bottom tangent and wets π·D·5 + 1.084·D².
    <Fact>
    Public Sub FireAreaFromLiquidVolume()
        Dim area, level As Double
        Dim result = FireScenario.CalculateAreaFromVolume(area, level, 5 * Math.PI + Math.PI / 3, VesselTypeEnum.Vertical_BotHead, FIREHeadTypeEnum.Ellipsoidal,
                                                          1, 10, 6, 2, 0, 3, False, 0)
        Assert.Equal(CalculationStatusEnum.CalculationOK, result.Item1)
        Assert.Equal(5, level, 0.00001)
        Assert.Equal(35.7519, area, 0.0001)
    End Sub

End Class
