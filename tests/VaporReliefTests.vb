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

End Class
