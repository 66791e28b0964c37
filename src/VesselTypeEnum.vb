''' <summary>
''' Four vessel shapes: horizontal, vertical with or without bottom head, and sphere.
''' </summary>
Public Enum VesselTypeEnum
    Horizontal = 0
    Vertical_BotHead = 1
    Vertical_NoBotHead = 2
    Sphere = 3
End Enum
