Imports Xunit

Public Class ValveUtilitiesTests

    ' Set 114.7 psia, atmosphere 14.7: 10 % of the 100 psig set pressure allows 24.7 psia total back pressure on a conventional
    ' valve, and 20 + 10 = 30 psia on a bellows valve with 20 psia superimposed; 30 psia on a conventional valve is too much.
    <Fact>
    Public Sub AllowableBackPressure()
        Dim msg As String = Nothing
        Assert.Equal(24.7, ValveUtilities.GetMaxAllowBackpressure(ValveTypeEnum.Conventional, 10, 114.7, 0, 14.7), 0.000001)
        Assert.Equal(30, ValveUtilities.GetMaxAllowBackpressure(ValveTypeEnum.BalancedBellows, 10, 114.7, 20, 14.7), 0.000001)
        Assert.True(ValveUtilities.AllowBackpressure(ValveTypeEnum.Conventional, 10, 114.7, 0, 24.7, 14.7, msg))
        Assert.False(ValveUtilities.AllowBackpressure(ValveTypeEnum.Conventional, 10, 114.7, 0, 30, 14.7, msg))
        Assert.Equal("The total back pressure exceeds 10 % of the gauge set pressure.", msg)
    End Sub

    ' Bellows valve, set 100 psig, back pressure 40 psig (ratio 0.4), critical pressure 60 psia: at 10 % overpressure
    ' Kb = −68.629r⁴ + 114.85r³ − 73.85r² + 19.925r − 0.8732 = 0.87430. Outside 10–21 % overpressure Kb is 1 with a
    ' warning, and above the critical pressure the flow is subcritical and Kb is 1.
    <Fact>
    Public Sub BackPressureCorrectionKb()
        Dim msg As String = Nothing
        Assert.Equal(0.8743, ValveUtilities.CalculateKb(ValveTypeEnum.BalancedBellows, 114.7, 10, 14.7, 54.7, 15, 60, msg), 0.00001)
        Assert.Null(msg)
        Assert.Equal(1, ValveUtilities.CalculateKb(ValveTypeEnum.BalancedBellows, 114.7, 5, 14.7, 54.7, 15, 60, msg))
        Assert.Equal("The overpressure is below 10 %: Kb is extrapolated.", msg)
        Assert.Equal(1, ValveUtilities.CalculateKb(ValveTypeEnum.BalancedBellows, 114.7, 25, 14.7, 54.7, 15, 60, msg))
        Assert.Equal("The overpressure is above 21 %: Kb is extrapolated.", msg)
        Assert.Equal(1, ValveUtilities.CalculateKb(ValveTypeEnum.BalancedBellows, 114.7, 10, 14.7, 70, 15, 60, msg))
        Assert.Equal("The flow is subcritical: Kb is taken as 1.", msg)
    End Sub

    ' Kw = 1.2193·e^(−1.1482·0.3) = 0.8640 for a bellows valve at 30 % back pressure; Kp at 10 % overpressure is
    ' 0.0898285·10 − 0.00821545·10^1.56 = 0.6, and at 30 % 0.00392·30 + 0.902 = 1.0196. Back pressures add up.
    ' Fanning friction: 16/Re in laminar flow (0.016 at Re 1000), Churchill's 1/(16·log10(4.52/Re·log10(Re/7) + ε/(3.7·D))²)
    ' in turbulent flow (0.0050746 at Re 1e5, ε/D 0.00045).
    <Fact>
    Public Sub CorrectionFactorsAndFriction()
        Assert.Equal(0.864, ValveUtilities.CalculateKw(ValveTypeEnum.BalancedBellows, 114.7, 14.7, 44.7), 0.00001)
        Assert.Equal(1, ValveUtilities.CalculateKw(ValveTypeEnum.Conventional, 114.7, 14.7, 44.7))
        Assert.Equal(0.6, ValveUtilities.CalculateKp(10), 0.000001)
        Assert.Equal(1.0196, ValveUtilities.CalculateKp(30), 0.000001)
        Assert.Equal(17.5, ValveUtilities.CalcTotBackPress(14.7, 1.3, 1.5), 0.000001)
        Assert.Equal(0.016, ValveUtilities.FrictionFactor(1000, 0.0018, 4), 0.0000001)
        Assert.Equal(0.0050746, ValveUtilities.FrictionFactor(100000, 0.0018, 4), 0.0000001)
    End Sub

    <Fact>
    Public Sub RootFinderAndBrentMinimizer()
        Assert.Equal(Math.Sqrt(2), RootFinder.FindRoot(Function(x) x * x - 2, 1, 0, 5), 0.000001)
        Assert.Throws(Of RootFinder.RootFailedException)(Function() RootFinder.FindRoot(Function(x) x - 10, 1, 0, 5))

        Dim xMin, fMin As Double
        Assert.True(BrentOptimize.BrentMinimize(Function(x, offset) (x - 2) * (x - 2) + offset, 0, 5, 0.00000001, 100, xMin, fMin, 3))
        Assert.Equal(2, xMin, 0.00001)
        Assert.Equal(3, fMin, 0.000001)
    End Sub

End Class
