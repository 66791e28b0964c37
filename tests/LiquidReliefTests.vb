Imports Xunit

Public Class LiquidReliefTests

    Private Shared ReadOnly Orifices As Double() = {0.785, 1.287, 1.838}

    ' 100000 lb/h of a 0.9 gravity liquid is Q = W/(62.4·G)/8.0208 = 222.0 gpm; set 114.7 psia, 10 % overpressure, 14.7 psia back
    ' pressure: A = Q/(38·Kd·Kw·Kc·Kv)·√(G/ΔP) = 0.8130 in² at Kv 1 with Kd 0.65. That fits the 1.287 in² orifice, where
    ' Re = 2800·Q·G/(μ·√A) = 9863 at 50 cP, and the 9th edition Kv = 1/(0.9935 + 2.878/√Re + 342/Re^1.5) = 0.97768
    ' gives 0.8315 in². At 10000 cP the 10th edition finds Re = 49 < 80 and warns.
    <Fact>
    Public Sub CertifiedSizingCorrectsForViscosity()
        Dim area, kw, kv As Double, msg As String = Nothing
        Dim status = LiquidRelief.CalculateOrificeSize(area, kw, kv, 100000, ValveTypeEnum.Conventional, Api520Part1Edition.Edition9, 1, 0.65, True,
                                                       114.7, 10, 14.7, 14.7, 0.9, 50, 1, Orifices, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(0.97768, kv, 0.00001)
        Assert.Equal(0.8315, area, 0.0001)

        status = LiquidRelief.CalculateOrificeSize(area, kw, kv, 100000, ValveTypeEnum.Conventional, Api520Part1Edition.Edition10, 1, 0.65, True,
                                                   114.7, 10, 14.7, 14.7, 0.9, 10000, 1, Orifices, msg)
        Assert.Equal(CalculationStatusEnum.CalculationWarning, status)
        Assert.Equal("The Reynolds number is below 80: Kv cannot be found for this orifice.", msg)
    End Sub

    ' Non-certified: sized at 25 % overpressure (139.7 psia) with Kp = 0.0898285·10 − 0.00821545·10^1.56 = 0.6 for the
    ' 10 % overpressure: A = 222.0/(38·0.65·0.6)·√(0.9/125) = 1.2711 in².
    <Fact>
    Public Sub NonCertifiedSizingUsesTwentyFivePercentAndKp()
        Dim area, kw, kp, kv As Double, msg As String = Nothing
        Dim status = LiquidRelief.CalculateOrificeSizeNonCertified(area, kw, kp, kv, 100000, ValveTypeEnum.Conventional, Api520Part1Edition.Edition10, 1, 0.65,
                                                                   True, True, 114.7, 10, 14.7, 14.7, 0.9, 1, 1, Orifices, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(0.6, kp, 0.00001)
        Assert.Equal(1.2711, area, 0.0001)
    End Sub

End Class
