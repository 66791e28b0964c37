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
    End Sub

End Class
