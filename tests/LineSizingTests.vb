Imports Xunit

' Line sizes in inches, flows in kg/h, pressures in bar (psia for the two-phase back pressures), viscosities in cP; the drop
' over a line is L/100·f·v²·ρ/(12.6988·ID) with Churchill's Fanning factor at Re = ρ·v·D/μ.
Public Class LineSizingTests

    ' 20000 kg/h of air (M 29, k 1.4, Z 1) at 100 °C and 10 bar: ρ = P/1.013·M/0.0805/T = 9.5304 kg/m³, 71.90 m/s in a 4 in
    ' inlet, 0.40077 bar over 10 length units. Sonic velocity √(k·8314·T/M) = 387.0 m/s. Into a 6 in outlet, 50 units
    ' long, at 1.013 bar: the outlet inlet pressure P solves P = max(Pc, 1.013) + drop(P) with Pc = P·(2/(k+1))^(k/(k−1)),
    ' at P = 2.607 bar, where Pc = 1.377 bar is above 1.013: choked, with a total outlet drop of P − 1.013 = 1.5937 bar.
    <Fact>
    Public Sub VapourLines()
        Dim inDrop, inDensity, inVelocity, outDrop, outDensity, outVelocity, exitVelocity, sonic, criticPress As Double, choked As Boolean
        Dim msg As String = Nothing
        Dim status = LineSizing.VaporSizeLines(inDrop, inDensity, inVelocity, outDrop, outDensity, outVelocity, exitVelocity, sonic, criticPress, choked,
                                               4, 10, 0.0018, 6, 50, 0.0018, 20000, 100, 10, 1.4, 1, 29, 0.02, 1.013, 0, 0, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(9.53036, inDensity, 0.00001)
        Assert.Equal(71.9018, inVelocity, 0.0001)
        Assert.Equal(0.400768, inDrop, 0.000001)
        Assert.Equal(inDrop, LineSizing.LinesPressDrop(4, 10, 29, 100, 1, 20000, 0.02, 10, 0.0018, 1.4), 0.000000001)
        Assert.True(choked)
        Assert.Equal(387.0007, exitVelocity, 0.0001)
        Assert.Equal(1.5937, outDrop, 0.01)
    End Sub

    ' Reaction force: 129·W/3600·√(k·T/((k+1)·M)) + 0.1·A·10⁶·(Pexit − Patm) with the exit at the 1.3771 bar critical pressure.
    <Fact>
    Public Sub ReactionForce()
        Assert.Equal(2627.62, LineSizing.CalculateReactionForce(20000, 100, 1.3771, 1.013, 0, 1.013, 6, 1.4, 29), 0.01)
    End Sub

    ' 50000 kg/h of an 800 kg/m³, 1 cP liquid: 2.1414 m/s and 0.034303 bar in the 4 in inlet (10 units), 0.95174 m/s and
    ' 0.022805 bar in the 6 in outlet (50 units).
    <Fact>
    Public Sub LiquidLines()
        Dim inDrop, inVelocity, outDrop, outVelocity As Double, msg As String = Nothing
        LineSizing.LiquidSizeLines(inDrop, inVelocity, outDrop, outVelocity, 4, 800, 10, 0.0018, 6, 800, 0.0018, 50, 50000, 1, msg)
        Assert.Equal(2.14141, inVelocity, 0.00001)
        Assert.Equal(0.034303, inDrop, 0.000001)
        Assert.Equal(0.951736, outVelocity, 0.000001)
        Assert.Equal(0.022805, outDrop, 0.000001)
    End Sub

    ' Leung: G* = G/√(Po/vo) = 0.5, so the inlet may take K = 2·(0.9/(Kd·G*))²/(An/Ain)²·0.03·(1 − Pa/Ps)/(1.1·(1 − Pa/Ps) + Pa/Ps)
    ' = 3.5475 velocity heads, 3.0475 past the entrance: 50.79 ft of 4 in pipe at f 0.02. The 6 in outlet chokes at
    ' W/A·√(Po·ω·vo) = 11.25 psia, below 14.7: not choked, and from 14.7 to 19.7 psia the omega integral gives 20.578 ft.
    <Fact>
    Public Sub TwoPhaseLinesByLeung()
        Dim kIn, inLength, outLength As Double, choked As Boolean, msg As String = Nothing
        Dim status = LineSizing.CalculateTwoPhaseLine_Leung(kIn, inLength, outLength, choked, 4, 6, 0, 0.5, 5000, 1000000, 0.01, 0.85, 0.002, 800000,
                                                            10, 2, 14.7, 0, 5, msg)
        Assert.Equal(CalculationStatusEnum.CalculationOK, status)
        Assert.Equal(3.54747, kIn, 0.00001)
        Assert.Equal(50.7912, inLength, 0.0001)
        Assert.False(choked)
        Assert.Equal(20.5784, outLength, 0.0001)
    End Sub

    ' Homogeneous: x 0.5 with 10 and 1000 kg/m³ is a void fraction 1/(1 + (1 − x)/x·ρg/ρl) = 0.9901 and a mixture of
    ' 19.802 kg/m³; 20000 kg/h in 4 in runs at 34.605 m/s, ρv² = 23713, and loses 0.22753 bar over 10 units.
    <Fact>
    Public Sub TwoPhaseLineHomogeneous()
        Dim drop, velocity, rhoV2 As Double
        LineSizing.CalculateTwoPhaseLine_Homogeneous(drop, velocity, rhoV2, 0.5, 10, 1000, 4, 20000, 0.01, 1, 10, 0.0018)
        Assert.Equal(34.6051, velocity, 0.0001)
        Assert.Equal(23713.2, rhoV2, 0.1)
        Assert.Equal(0.227529, drop, 0.000001)
    End Sub

End Class
