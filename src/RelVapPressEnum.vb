''' <summary>
''' Relative vapor pressure choice: similar to hexane is 0, higher or unknown is 1.
''' </summary>
Public Enum RelVapPressEnum
    SimilarToHexane = 0
    [MoreThanHexane_orUnknown] = 1
End Enum
