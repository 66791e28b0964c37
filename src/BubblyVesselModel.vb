''' <summary>
''' Finds the swell-onset void fraction by solving _OnsetPsi(α) = j, where ψ =
''' α(1−α)²/((1−α³)(1−C0·α)). If ψ at the cap α = 0.8333 is still below j, the cap is returned
''' without a search; with C0 = 1, ψ there is 30/91 ≈ 0.33.
''' </summary>
Friend Class BubblyVesselModel
    Implements VesselModel

    Private Function _OnsetPsi(ByVal voidFraction As Double, ByVal C0 As Double) As Double
        Return voidFraction * (1.0R - voidFraction) ^ 2 / ((1.0R - voidFraction ^ 3) * (1.0R - C0 * voidFraction))
    End Function

    Public Function OnsetVoidFractionForSwell(ByVal dimensionlessSuperficialVelocity As Double, ByVal vesselOrientation As VesselTypeEnum, ByVal C0 As Double) As Double _
        Implements VesselModel.OnsetVoidFractionForSwell

        Dim maxAlpha = 0.8333333333333334
        If Me._OnsetPsi(maxAlpha, C0) < dimensionlessSuperficialVelocity Then Return maxAlpha

        Return RootFinder.FindRoot(Function(alpha) dimensionlessSuperficialVelocity - Me._OnsetPsi(alpha, C0), 0.5,
                                   0, maxAlpha, 0, Nothing, 0.000001)
    End Function
End Class
