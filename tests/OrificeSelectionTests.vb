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
    End Sub

End Class
