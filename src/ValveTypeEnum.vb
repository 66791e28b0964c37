''' <summary>
''' Three valve types: conventional, balanced bellows, pilot operated, valued 0 to 2.
''' </summary>
Public Enum ValveTypeEnum
    Conventional = 0
    BalancedBellows = 1
    PilotOperated = 2
End Enum
