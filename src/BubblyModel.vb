''' <summary>
''' Supplies the bubbly-flow coefficients for the disengagement interface. Bubble rise velocity is
''' 1.18·(σ·g·Δρ)^0.25/√ρl, with σ converted from dyn/cm to N/m by 0.001. Entrainment-onset void
''' fraction is 0.2502·√(A·j·√(ρv/ρl))/H. The surface vapor mass fraction passes the average void
''' fraction unchanged to FireScenario._CalculateTwoPhaseVaporFraction, and C0 plays no part.
''' </summary>
Friend Class BubblyModel
    Implements DisengagementModel

    Public Function BubbleRiseVelocity(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_mg3 As Double, ByVal liquidSurfaceTension_dyn_cm As Double) As Double _
        Implements DisengagementModel.BubbleRiseVelocity

        Dim surfTen_N_m = liquidSurfaceTension_dyn_cm * 0.001
        Return 1.18 * (surfTen_N_m * g * (liquidDensity_kg_mg3 - vaporDensity_kg_m3)) ^ 0.25 / Math.Sqrt(liquidDensity_kg_mg3)
    End Function

    Public Function OnsetVoidFractionForEntrainment(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal vesselHeight_m As Double, ByVal vesselCrossArea_m2 As Double, ByVal dimensionlessSuperficialVelocity As Double) As Double _
        Implements DisengagementModel.OnsetVoidFractionForEntrainment
        Return 0.2502 * Math.Sqrt(vesselCrossArea_m2 * dimensionlessSuperficialVelocity * Math.Sqrt(vaporDensity_kg_m3 / liquidDensity_kg_m3)) / vesselHeight_m
    End Function

    Public Function CalculateSurfaceVaporMassFraction(ByVal averageVoidFraction As Double, ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal C0 As Double) As Double _
        Implements DisengagementModel.CalculateSurfaceVaporMassFraction

        Return FireScenario._CalculateTwoPhaseVaporFraction(averageVoidFraction, vaporDensity_kg_m3, liquidDensity_kg_m3)
    End Function
End Class
