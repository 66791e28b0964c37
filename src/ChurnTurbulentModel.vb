''' <summary>
''' Supplies the churn-turbulent coefficients for the disengagement interface. It uses 1.53 for the
''' bubble rise velocity and 0.2849 for entrainment onset, in the same formulas as the bubbly model.
''' It also converts the average void fraction to a surface value before calling the shared
''' vapor-fraction helper.
''' </summary>
Friend Class ChurnTurbulentModel
    Implements DisengagementModel

    Public Function BubbleRiseVelocity(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_mg3 As Double, ByVal liquidSurfaceTension_dyn_cm As Double) As Double _
        Implements DisengagementModel.BubbleRiseVelocity

        Dim surfTen_N_m = liquidSurfaceTension_dyn_cm * 0.001
        Return 1.53 * (surfTen_N_m * g * (liquidDensity_kg_mg3 - vaporDensity_kg_m3)) ^ 0.25 / Math.Sqrt(liquidDensity_kg_mg3)
    End Function

    Public Function OnsetVoidFractionForEntrainment(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal vesselHeight_m As Double, ByVal vesselCrossArea_m2 As Double, ByVal dimensionlessSuperficialVelocity As Double) As Double _
        Implements DisengagementModel.OnsetVoidFractionForEntrainment
        Return 0.2849 * Math.Sqrt(vesselCrossArea_m2 * dimensionlessSuperficialVelocity * Math.Sqrt(vaporDensity_kg_m3 / liquidDensity_kg_m3)) / vesselHeight_m
    End Function

    Public Function CalculateSurfaceVaporMassFraction(ByVal averageVoidFraction As Double, ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal C0 As Double) As Double _
        Implements DisengagementModel.CalculateSurfaceVaporMassFraction

        ' Surface void fraction is 2α/(1 + C0·α); α = 0.2 with C0 = 1 gives 0.4/1.2 ≈ 0.333,
        ' roughly double the average.
        Dim surfaceVoidFraction = 2.0R * averageVoidFraction / (1.0R + C0 * averageVoidFraction)
        Return FireScenario._CalculateTwoPhaseVaporFraction(surfaceVoidFraction, vaporDensity_kg_m3, liquidDensity_kg_m3)
    End Function
End Class
