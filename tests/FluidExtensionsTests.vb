Imports PropertyPackage
Imports Xunit

Public Class FluidExtensionsTests

    <Fact>
    Public Sub ConstantDensityFlashAndLatentHeat()
        Dim fluid As New IdealMixtureFluid(0.5)
        fluid.TPFlash(60, 300)
        Dim temperature = fluid.Temperature, vaporFraction = fluid.VaporFraction

        Assert.True(FluidExtensions.CalculateLatentHeat(fluid, 0, 0.5) > 0)
        Assert.Equal(temperature, fluid.Temperature, 0.000001)
        Assert.Equal(vaporFraction, fluid.VaporFraction, 0.000001)

        ' 50 kg/m³ lies between the bubble point (≈ 57 °C, 604 kg/m³) and the dew point (≈ 116 °C, 7 kg/m³) at 300 kPa.
        Assert.True(FluidExtensions.ConstantDensityFlash(fluid, 300, 50))
        Assert.Equal(50, fluid.OverallDensity, 0.05)
        ' The vapour and liquid volume fractions fill the whole volume.
        Assert.Equal(1, FluidExtensions.VaporVolumeFraction(fluid) + (1 - fluid.VaporMassFraction) * fluid.OverallDensity / fluid.LiquidMassDensity, 0.000000001)
    End Sub

End Class
