''' <summary>
''' Gives the void fraction at which level swell starts by dividing the dimensionless superficial
''' velocity by a denominator built from C0, chosen by vessel orientation; the class keeps no state.
''' </summary>
Friend Class WallBoilingCTModel
    Implements VesselModel

    Public Function OnsetVoidFractionForSwell(ByVal dimensionlessSuperficialVelocity As Double, ByVal vesselOrientation As VesselTypeEnum, ByVal C0 As Double) As Double _
        Implements VesselModel.OnsetVoidFractionForSwell

        ' Onset void fraction depends on orientation. Unlisted values throw.
        Select Case vesselOrientation
            Case VesselTypeEnum.Horizontal, VesselTypeEnum.Sphere
                ' For example, a velocity of 1 with C0 = 1 gives 1/(1+1) = 0.5.
                Return dimensionlessSuperficialVelocity / (1.0R + C0 * dimensionlessSuperficialVelocity)
            Case VesselTypeEnum.Vertical_BotHead
                ' The same inputs give 1/(2+1) ≈ 0.333.
                Return dimensionlessSuperficialVelocity / (2.0R + C0 * dimensionlessSuperficialVelocity)
            ' With those inputs the result is about 0.111.
            Case VesselTypeEnum.Vertical_NoBotHead
                ' One third of the Vertical_BotHead value.
                Return dimensionlessSuperficialVelocity / (2.0R + C0 * dimensionlessSuperficialVelocity) / 3.0R
            Case Else
                Throw New ArgumentOutOfRangeException("vesselOrientation")
        End Select
    End Function
End Class
