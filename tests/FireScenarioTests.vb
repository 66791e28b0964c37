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

End Class
