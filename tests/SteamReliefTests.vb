Imports Xunit

Public Class SteamReliefTests

    ' 10000 lb/h of steam, set 114.7 psia, 10 % overpressure (P1 124.7 psia), Kd 0.975, critical: A = W/(51.5·P1·Kd·Kn·Ksh).
    ' At 500 °F the 9th edition table reads Ksh 0.94 at 100 psig: 1.6990 in². The 10th edition reads 0.935 at 100 psia and
    ' 0.94 at 150 psia, 0.93747 at 124.7 psia: 1.7036 in². Set at 1914.7 psia the relieving pressure 2104.7 psia is above
    ' 1500, so Kn = (0.1906·P1 − 1000)/(0.2292·P1 − 1061) = 1.03498: 0.091425 in² with Ksh 1.
    <Theory>
    <InlineData(114.7, Api520Part1Edition.Edition9, True, 0.94, 1.0, 1.699)>
    <InlineData(114.7, Api520Part1Edition.Edition10, True, 0.93747, 1.0, 1.7036)>
    <InlineData(1914.7, Api520Part1Edition.Edition10, False, 1.0, 1.03498, 0.091425)>
    Public Sub SizesSteamWithKshAndKn(setPress As Double, edition As Api520Part1Edition, calculateKsh As Boolean, ksh As Double, kn As Double, expected As Double)
        Dim area, criticPress, coeffC As Double, critical As Boolean, kb = 1.0, knOut = 0.0, kshOut = 1.0, msg As String = Nothing
        Dim status = SteamRelief.CalculateOrificeSize(area, critical, criticPress, coeffC, 10000, 959.67, ValveTypeEnum.Conventional, kb, 1, 0.975, knOut, kshOut,
                                                      False, calculateKsh, edition, setPress, 10, 14.7, 14.7, 1.3, 1, 18.02, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.True(critical)
        Assert.Equal(ksh, kshOut, 0.000001)
        Assert.Equal(kn, knOut, 0.00001)
        Assert.Equal(expected, area, expected * 0.0001)
    End Sub

End Class
