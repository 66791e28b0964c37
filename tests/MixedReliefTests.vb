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

    ' Subcooled inlet, gravity 0.8 (ρ = 49.94 lb/ft³), Omega_s 2 so η_st = 2ω/(1 + 2ω) = 0.8; P0 124.7 psia. Saturation at
    ' 50 psia is below η_st·P0, so the liquid flashes at the throat and, above the 14.7 psia back pressure, chokes at Ps:
    ' G = 96.3·√(ρ·(P0 − Ps)) = 5882 lb/(s·ft²), A = 0.3208·W/7.995/(Kd·G) = 1.0495 in² for 100000 lb/h at Kd 0.65.
    ' A liquid that does not expand by 0.9 Ps (ρ9 = ρ, Omega_s 0) has η_c 0 and flows as liquid to the back pressure:
    ' G = 96.3·√(ρ·(P0 − Pb)). A saturation pressure above P0 is refused.
    <Fact>
    Public Sub SubcooledInletFlashingAtTheThroat()
        Dim area, flux, criticPress, upstream, omegaS, eta As Double, critical As Boolean, kb = 1.0, msg As String = Nothing
        Dim size = Function(saturationPress As Double, rhoL9 As Double) Mixed_Relief.CalculateOrificeSize_2(area, flux, criticPress, upstream, omegaS, eta, critical,
            100000, 560, ValveTypeEnum.Conventional, kb, 1, 0.65, False, 114.7, 10, 14.7, 14.7, 15, 0.8, 2, 0, 0, 0, saturationPress, 0, rhoL9, msg)
        Dim status = size(50, 0.8 * 62.428 / (1 + 2 / 9))
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(critical)
        Assert.Equal(5881.95, flux, 0.01)
        Assert.Equal(1.0495, area, 0.0001)

        status = size(50, 0.8 * 62.428)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.False(critical)
        Assert.Equal(96.3 * Math.Sqrt(0.8 * 62.428 * 110), flux, 1.0)

        status = size(130, 0.8 * 62.428 / (1 + 2 / 9))
        Assert.Equal(CalculationStatusEnum.CalculationError, status)
        Assert.Equal("The saturation pressure is above the relieving pressure.", msg)
    End Sub

    ' Vapour with non-condensable gas: α0 = xo·v_vgo/vo = 0.4, ω = α0/k + 0.185·(1 − α0)·ρlo·cp·T·Pvo·(Δv/hvl)² = 14.81 and the
    ' gas part ω_g = α0/k = 0.3077. Eq. 15 gives η_vc 0.8758 and η_gc 0.4512, so with Y_go 0.5 the critical pressure is
    ' 82.7 psia (the march stops within 1 %) and the flow chokes:
    ' G = 68.09·√(P0/vo·(Y·η_gc²·k/α0 + (1 − Y)·η_vc²/ω)) = 642.2, A = 0.04·W/(Kd·G) = 1.4654 in².
    ' A gas fraction Y_go of 0 is refused.
    <Fact>
    Public Sub GasAndVapourInletChokes()
        Dim area, flux, criticPress, upstream, omega, eta, etaV, etaG, etaVc, etaGc As Double, critical As Boolean, kb = 1.0, msg As String = Nothing
        Dim size = Function(backPress As Double, gasFraction As Double) Mixed_Relief.CalculateOrificeSize_3(area, flux, criticPress, upstream, omega, eta, etaV,
            etaG, etaVc, etaGc, critical, 20000, 600, ValveTypeEnum.Conventional, kb, 1, 0.85, False, 114.7, 15, 10, 14.7, backPress, 1.3, 1, 0.1, 2, 0, 0.5,
            gasFraction, 0.02, 2, 0, 0.5, 50, 150, msg)
        Dim status = size(14.7, 0.5)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(critical)
        Assert.Equal(14.8132, omega, 0.0001)
        Assert.Equal(82.74, criticPress, 1.0)
        Assert.Equal(1.4654, area, 0.015)

        ' At 100 psia back pressure the flow is subcritical: Eq. 60 splits η_b = 0.8019 into η_v 0.9872 and η_g 0.6166, and
        ' G = √(Y·G_g² + (1 − Y)·G_v²) with each G from Eq. 18 gives 590.6, A = 1.5935 in².
        status = size(100, 0.5)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.False(critical)
        Assert.Equal(0.9872, etaV, 0.005)
        Assert.Equal(1.5935, area, 0.016)

        status = size(14.7, 0)
        Assert.Equal(CalculationStatusEnum.CalculationError, status)
        Assert.Equal("The gas mass fraction must be above 0 and at most 1.", msg)
    End Sub

End Class
