Imports Xunit

Public Class VaporReliefTests

    ' The example's case: air, 20000 lb/h at 560 °R, set 114.7 psia, 10 % overpressure, k 1.4, Z 1, MW 29, Kd 0.975.
    ' API 520 critical flow by hand: C = 520·√(k·(2/(k+1))^((k+1)/(k-1))) = 356.06, P1 = 124.7,
    ' A = W/(C·Kd·P1)·√(T·Z/M) = 2.0302 in², so the smallest standard orifice is L (2.853 in²).
    <Fact>
    Public Sub SizesTheExampleCaseAndSelectsItsOrifice()
        Dim area, criticPress, coeffC As Double, isCritical As Boolean, kb = 1.0, msg As String = Nothing
        Dim status = VaporRelief.CalculateOrificeSize(area, isCritical, criticPress, coeffC, 20000, 560, ValveTypeEnum.Conventional, kb, 1, 0.975,
                                                      False, 114.7, 10, 14.7, 14.7, 15, 1.4, 1, 29, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(isCritical)
        Assert.Equal(2.0302, area, 0.0005)

        Dim selection As New OrificeSelection("in" & ChrW(178))
        Dim chosen = selection.AvailableOrifices.Where(Function(o) o.Area >= area).OrderBy(Function(o) o.Area).First()
        Assert.True(selection.OrificeDesignate(100, 100, CStr(chosen.Area), 0, "Conventional", "Carbon Steel"))
        Assert.Equal("L", selection.ValveDesignation)
        Assert.Equal({"3", "150", "4", "150"}, {selection.ValveInSize, selection.ValveInRating, selection.ValveOutSize, selection.ValveOutRating})
    End Sub

    ' Gas-filled vessel in a fire (Tw 1560 °R, A' 100 ft², M 29, P1 124.7 psia, k 1.4). Above the F' floor the load is
    ' 0.1406·√(M·P1)·A'·(Tw − T1)^1.25 / T1^1.1506 = 639.48 lb/h at 1069 °R; at 1070 °R F' falls below 0.01 and the load is
    ' 0.01·C·Kd·A'·√(M·P1/T1) = 638.22 lb/h with Kd 0.975, which sized back needs 0.01·A'/√P1 = 0.08955 in².
    <Fact>
    Public Sub GasFilledVesselFireLoadKeepsKdBelowTheFloor()
        Dim above, below As Double, msg As String = Nothing
        Assert.Equal(CalculationStatusEnum.CalculationOK, VaporRelief.CalculateReliefUnwettedFire(above, 1069, 124.7, 0, 1560, 100, 29, 1.4, msg))
        Assert.Equal(CalculationStatusEnum.CalculationOK, VaporRelief.CalculateReliefUnwettedFire(below, 1070, 124.7, 0, 1560, 100, 29, 1.4, msg))
        Assert.Equal(639.48, above, 0.01)
        Assert.Equal(638.22, below, 0.01)

        Dim area, coeffC, relievingTemp As Double, critical As Boolean, kb = 1.0
        ' Operating at the set pressure, 114.7 psia, so that T1 = P1/P·T = 1070 °R.
        Assert.Equal(CalculationStatusEnum.CalculationOK, VaporRelief.CalculateOrificeUnwettedFire(area, critical, coeffC, relievingTemp, kb, 0.975, True,
                                                                                                     114.7, 10, 14.7, 114.7, 1070 * 114.7 / 124.7, 1560, 100, 1.4, 29, msg))
        Assert.Equal(1070, relievingTemp, 0.000001)
        Assert.Equal(0.08955, area, 0.00001)
        Assert.Equal(area, VaporRelief.CriticalFlowSizing(below, coeffC, 0.975, 124.7, 1, 1, 1070, 1, 29), 0.000001)
    End Sub

    ' Noise 60 ft from 36000 lb/h of air (560 °R, k 1.4, M 29) relieving at 124.7 psia into 14.7 psia: the pressure ratio
    ' 8.48 gives L30 = 2.1716·ln(8.48) + 51.914; the sound power is ½·ṁ·a² with a = 223·√(kT/M) ft/s, in watts;
    ' L = L30 + 10·log10(power) − 20·log10(60/30) = 105.06 dB. No flow, no noise.
    <Fact>
    Public Sub NoiseOfTheDischarge()
        Assert.Equal(105.058, VaporRelief.CalculateNoise(60, 36000, 560, 1.4, 29, 114.7, 10, 14.7, 14.7), 0.001)
        Assert.Equal(0, VaporRelief.CalculateNoise(60, 0, 560, 1.4, 29, 114.7, 10, 14.7, 14.7))
    End Sub

    <Fact>
    Public Sub ReliefLoadIsHeatInputOverLatentHeat()
        Dim flow As Double, msg As String = Nothing
        Assert.Equal(CalculationStatusEnum.CalculationOK, VaporRelief.CalculateReliefMolMassVap(flow, 1000000, 200, msg))
        Assert.Equal(5000, flow)
    End Sub

    ' The example's case against 100 psia back pressure, above the 65.88 psia critical pressure: subcritical,
    ' F2 = √(k/(k−1)·r^(2/k)·(1 − r^((k−1)/k))/(1 − r)) = 0.88764 at r = 100/124.7, A = W/(735·F2·Kd)·√(Z·T/(M·P1·(P1 − P2))) = 2.4895 in².
    ' A back pressure above the relieving pressure is refused. A gas at 600 °R and 100 psia relieving at 124.7 psia is at 748.2 °R.
    <Fact>
    Public Sub SubcriticalFlowAndReliefTemperature()
        Dim area, criticPress, coeffC As Double, isCritical As Boolean, kb = 1.0, msg As String = Nothing
        Dim status = VaporRelief.CalculateOrificeSize(area, isCritical, criticPress, coeffC, 20000, 560, ValveTypeEnum.Conventional, kb, 1, 0.975,
                                                      False, 114.7, 10, 14.7, 100, 15, 1.4, 1, 29, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.False(isCritical)
        Assert.Equal(65.877, criticPress, 0.001)
        Assert.Equal(2.4895, area, 0.0001)

        status = VaporRelief.CalculateOrificeSize(area, isCritical, criticPress, coeffC, 20000, 560, ValveTypeEnum.Conventional, kb, 1, 0.975,
                                                  False, 114.7, 10, 14.7, 130, 15, 1.4, 1, 29, msg)
        Assert.Equal(CalculationStatusEnum.CalculationError, status)
        Assert.Equal("The total back pressure is at or above the relieving pressure.", msg)

        Dim relievingTemp, upstream As Double
        Assert.Equal(CalculationStatusEnum.CalculationOK, VaporRelief.CalculateReliefTemperatureVapor(relievingTemp, upstream, 100, 600, 1560, 114.7, 10, 14.7, msg))
        Assert.Equal(748.2, relievingTemp, 0.000001)
    End Sub

End Class
