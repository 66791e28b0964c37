''' <summary>
''' Declares three calculations an implementation must supply: bubble rise velocity from phase
''' densities and surface tension, the onset void fraction for entrainment from vessel geometry, and
''' the surface vapor mass fraction.
''' </summary>
Interface DisengagementModel
    Function BubbleRiseVelocity(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_mg3 As Double, ByVal liquidSurfaceTension_dyn_cm As Double) As Double
    Function OnsetVoidFractionForEntrainment(ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal vesselHeight_m As Double, ByVal vesselCrossArea_m2 As Double, ByVal dimensionlessSuperficialVelocity As Double) As Double
    Function CalculateSurfaceVaporMassFraction(ByVal averageVoidFraction As Double, ByVal vaporDensity_kg_m3 As Double, ByVal liquidDensity_kg_m3 As Double, ByVal C0 As Double) As Double
End Interface
