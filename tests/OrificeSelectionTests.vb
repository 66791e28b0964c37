Imports Xunit

Public Class OrificeSelectionTests

    <Fact>
    Public Sub RejectedSelectionsReturnFalseWithTheirMessage()
        Dim selection As New OrificeSelection("in" & ChrW(178))
        Assert.False(selection.OrificeDesignate(300, 50, "0.11", 100, "Pilot Operated", "Chrome / Molybd."))
        Assert.Equal("Pilot operated valves are not available with a chrome / molybdenum body.", selection.ErrorMessage)

        ' Carbon steel D orifices go up to 800 °F: 900 °F is out of range and the flanges are blanked.
        Assert.False(selection.OrificeDesignate(300, 900, "0.11", 100, "Conventional", "Carbon Steel"))
        Assert.Equal("The design temperature is outside the range of the valve material for this orifice.", selection.ErrorMessage)
        Assert.Equal("", selection.ValveInSize)

        ' An area that is not in the list selects nothing, rather than the first orifice.
        Assert.False(selection.OrificeDesignate(300, 50, "1.234", 100, "Conventional", "Carbon Steel"))
        Assert.Equal("The selected orifice area does not match any available orifice.", selection.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ColdCarbonSteelAcceptsTheTopSetPressureOfItsTable()
        Dim selection As New OrificeSelection("in" & ChrW(178))
        ' 1500 psig is the top of the L orifice's -20 to 100 °F carbon steel table, as it is at 200 °F.
        Assert.True(selection.OrificeDesignate(1500, 50, "2.853", 100, "Conventional", "Carbon Steel"))
        Assert.Equal("L", selection.ValveDesignation)
        Assert.Equal("900", selection.ValveInRating)
    End Sub

End Class
