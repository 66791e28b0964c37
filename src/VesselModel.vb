''' <summary>
''' Gives the onset void fraction for swell from dimensionless superficial velocity, orientation and
''' C0.
''' </summary>
Friend Interface VesselModel
    Function OnsetVoidFractionForSwell(dimensionlessSuperficialVelocity As Double, vesselOrientation As VesselTypeEnum, C0 As Double) As Double
End Interface
