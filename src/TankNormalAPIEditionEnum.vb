''' <summary>
''' Three edition choices: 6, 7, and 7 annex, valued 0 to 2.
''' </summary>
Public Enum TankNormalAPIEditionEnum
    Edition6 = 0
    Edition7 = 1
    Edition7Annex = 2
End Enum
