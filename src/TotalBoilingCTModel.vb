''' <summary>
''' Swell-onset void fraction in closed form, j/(2 + C0·j); j = 1 with C0 = 1 gives 1/3.
''' </summary>
Friend Class TotalBoilingCTModel
    Implements VesselModel

    Public Function OnsetVoidFractionForSwell(ByVal dimensionlessSuperficialVelocity As Double, ByVal vesselOrientation As VesselTypeEnum, ByVal C0 As Double) As Double _
        Implements VesselModel.OnsetVoidFractionForSwell
        Return dimensionlessSuperficialVelocity / (2.0R + C0 * dimensionlessSuperficialVelocity)
    End Function
End Class
