''' <summary>
''' Vessel shape contract: cross-sectional area in square metres and height in metres.
''' </summary>
Friend Interface VesselGeometry
    Function CalculateCrossSectionalArea_m2() As Double
    ReadOnly Property Height_m As Double
End Interface
