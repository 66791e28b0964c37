Imports Xunit

Public Class TankVentTests

    <Fact>
    Public Sub LevelAboveTheDiameterLeavesTheSurfacesAsTheyWere()
        Dim cylinder = 7.0, heads = 8.0, sphere = 9.0
        TankVent.TKWettedSurface(5, 3, 10, cylinder, heads)
        TankVent.TKSphereSurface(5, 3, sphere)
        Assert.Equal({7.0, 8.0, 9.0}, {cylinder, heads, sphere})
    End Sub

    ' The vent area of a flow, as the methods below compute it: A = Vr/(12515·Kd·(P1 + At)·√(k/(M·T·Z·(k − 1))·(r^(2/k) − r^((k+1)/k))))
    ' with k 1.4, Z 1, Kd 0.45, P1 = 1.1 × the device set pressure, the outlet at a tenth of P1 and r = (0.1·P1 + At)/(P1 + At).

    ' Flat-bottomed vertical tank, D 10 m, 8 m high, on the ground, flames to 6 m: capacity π·D²/4·H = 628.32 m³, roof
    ' π·D²/4 = 78.540 m², and the dry-vessel fire area stops at the flame height: π·D·6 = 188.50 m².
    <Fact>
    Public Sub TankGeometry()
        Dim capacity, roof, wettedHeight, area, total, shell, heads, vapourSurface As Double
        TankVent.TankGeometryCalculation(capacity, roof, wettedHeight, area, total, shell, heads, vapourSurface, 10, 8, 0, 6, VesselTypeEnum.Vertical_NoBotHead, True, True)
        Assert.Equal(628.3185, capacity, 0.0001)
        Assert.Equal(78.5398, roof, 0.0001)
        Assert.Equal(6, wettedHeight)
        Assert.Equal(188.4956, area, 0.0001)
    End Sub

    ' API 2000 7th edition, 1000 m³, latitude 42°–58°, vapour pressure similar to hexane at 30 °C: C = 5 and Y = 0.25, so the
    ' thermal inbreathing is C·V^0.7 = 629.46 and outbreathing Y·V^0.9 = 125.30 Nm³/h. A volatile liquid pumped in at 100
    ' doubles it (200); pumping out 150 draws 150 in. Outbreathing 325.30 Nm³/h through a 2 kPa device (M 29, 303.15 K)
    ' needs 0.38226 m², and inbreathing 779.46 Nm³/h through a −0.5 kPa vacuum device 1.83794 m².
    <Fact>
    Public Sub NormalVentingByEditionSeven()
        Dim outArea, outSize, inArea, inSize, thermIn, thermOut, pumpIn, pumpOut, totalIn, totalOut As Double, msg As String = Nothing
        Dim status = TankVent.CalcNormalScenario(outArea, outSize, inArea, inSize, thermIn, thermOut, pumpIn, pumpOut, totalIn, totalOut, 1000, 1, 100, 0, 150,
                                                 LatitudeEnum.Between42and58, RelVapPressEnum.SimilarToHexane, 30, 2, 101.3, 29, -0.5,
                                                 TankNormalAPIEditionEnum.Edition7, True, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(629.463, thermIn, 0.001)
        Assert.Equal(125.297, thermOut, 0.001)
        Assert.Equal(779.463, totalIn, 0.001)
        Assert.Equal(325.297, totalOut, 0.001)
        Assert.Equal(0.38226, outArea, 0.00001)
        Assert.Equal(1.83794, inArea, 0.00001)
    End Sub

    ' 50 m² wetted: Q = 224200·50^0.566 = 2.0524e6 W; with F 1, L 300000 J/kg, 15.6 °C and M 44 the relief is
    ' 906.6·Q·F/L·√(T/M) = 15888.5 Nm³/h, through a 5 kPa device 14.1872 m², 4.2501 m across.
    <Fact>
    Public Sub EmergencyVenting()
        Dim area, size, heat, flow As Double
        TankVent.CalcEmergencyScenario(area, size, heat, flow, 50, 0.05, 1, 300000, 15.6, 44, 5, 101.3)
        Assert.Equal(2052356, heat, 1.0)
        Assert.Equal(15888.46, flow, 0.01)
        Assert.Equal(14.1872, area, 0.0001)
        Assert.Equal(4.2501, size, 0.0001)
    End Sub

    ' F = k·904/(66570·t) = 0.05·904/(66570·0.1) = 0.0067898; a thickness that makes F exceed 1 falls back to 1 with a warning.
    ' Insulation factor: 0.25 + 0.75·f for a fraction f of uncontained area; otherwise 1/(1 + 4·t/k) blended with the bare
    ' share: 0.5·1/9 + 0.5 = 0.5556.
    <Fact>
    Public Sub InsulationFactors()
        Dim f As Double, msg As String = Nothing
        Assert.Equal(CalculationStatusEnum.CalculationOK, TankVent.Calculate_Coeff_F(f, True, True, 0.05, 0.1, msg))
        Assert.Equal(0.0067898, f, 0.0000001)
        Assert.Equal(CalculationStatusEnum.CalculationWarning, TankVent.Calculate_Coeff_F(f, True, True, 0.05, 0.0001, msg))
        Assert.Equal(1, f)
        Assert.Equal("The calculated F factor is outside 0 to 1; F = 1 is used.", msg)

        Assert.Equal(0.4, TankVent.InsulationFactor(1, 0.1, 0.05, 0.2), 0.000001)
        Assert.Equal(0.55556, TankVent.InsulationFactor(0.5, 0.1, 0.05, -1), 0.00001)
    End Sub

End Class
