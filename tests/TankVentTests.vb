Imports Xunit

Public Class TankVentTests

    <Fact>
    Public Sub LevelAboveTheDiameterLeavesTheSurfacesAsTheyWere()
        Dim cylinder = 7.0, heads = 8.0, sphere = 9.0
        TankVent.TKWettedSurface(5, 3, 10, cylinder, heads)
        TankVent.TKSphereSurface(5, 3, sphere)
        Assert.Equal({7.0, 8.0, 9.0}, {cylinder, heads, sphere})
    End Sub

End Class
