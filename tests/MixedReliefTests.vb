Imports PropertyPackage
Imports Xunit

Public Class MixedReliefTests

    ' Omega method, saturated inlet with Omega from v9 and vo: η_c is the root of API 520 Eq. 15,
    ' η² + (ω² − 2ω)(1 − η)² + 2ω²·ln η + 2ω²(1 − η) = 0, worked by bisection: 0.6925 at ω 2, 0.8431 at ω 9.3.
    <Theory>
    <InlineData(2.0, 0.6925)>
    <InlineData(9.3, 0.8431)>
    Public Sub EtaCIsTheRootOfEquation15(omega As Double, expected As Double)
        Dim area, flux, criticPress, upstream, omegaOut, eta As Double, critical As Boolean, kb = 1.0, msg As String = Nothing
        Dim status = Mixed_Relief.CalculateOrificeSize_1(area, flux, criticPress, upstream, omegaOut, eta, critical, 10000, 560, ValveTypeEnum.Conventional,
                                                         kb, 1, 0.85, False, 114.7, 15, 10, 14.7, 14.7, 1.3, 2, 0, 0, 0, 0, 0.05, 0, 0.05 * (1 + omega / 9), msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Null(msg)
        Assert.Equal(omega, omegaOut, 0.000001)
        Assert.Equal(expected, eta, 0.002)
        Assert.Equal(expected * 124.7, criticPress, 0.25)
    End Sub

    ' Direct integration from a two-phase inlet (50/50 mixture, 100 psia, 212 °F): isentropic 4 % pressure steps until the flux
    ' peaks (choked) or the 14.7 psia back pressure is reached; the area is 0.04·W/(Kd·Kb·Kc·Kv·G).
    <Fact>
    Public Sub DirectIntegrationStepsDownToTheChokeOrTheBackPressure()
        Dim fluid As New IdealMixtureFluid(0.5)
        fluid.TPFlash(100, 100 * 6.89475908677537)
        Dim steps As New List(Of Mixed_Relief.DirectIntegrationStep)
        Dim area, flux As Double, critical As Boolean, kb = 1.0, msg As String = Nothing
        Dim status = Mixed_Relief.CalculateOrificeSize_4(area, critical, flux, steps, 20000, 671.67, fluid.VaporFraction, ValveTypeEnum.Conventional,
                                                         kb, 1, 0.85, 1, False, 90.9, 10, 14.7, 100, fluid, False, True, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(area > 0)
        Assert.Equal(0.04 * 20000 / (0.85 * flux), area, 0.000001)
        Dim last = steps(steps.Count - 1), peak = steps.Max(Function(s) s.MassFlux)
        Assert.Equal(peak, flux)
        Assert.True(If(critical, last.MassFlux < peak, last.Pressure = 14.7))
        Assert.True(steps.Zip(steps.Skip(1), Function(a, b) b.Pressure < a.Pressure AndAlso b.VapQualMass > a.VapQualMass).All(Function(ok) ok))
    End Sub

End Class
