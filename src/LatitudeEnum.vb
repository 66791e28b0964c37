''' <summary>
''' Three latitude bands split at 42 and 58, valued 0 to 2.
''' </summary>
Public Enum LatitudeEnum
    LessThan42 = 0
    Between42and58 = 1
    GreaterThan58 = 2
End Enum
