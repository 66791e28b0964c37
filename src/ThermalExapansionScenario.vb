''' <summary>
''' Relief flow for a blocked-in liquid heated from outside.
''' </summary>
Public Class ThermalExapansionScenario

    ''' <summary>
    ''' Calculate the relieving flow due to thermal expansion in a blocked outlet scenario.
    ''' </summary>
    ''' <param name="TECoeff_B">Thermal expansion coefficient. Ahrens simplifies the model by using a constant cubical expansion coefficient.</param>
    ''' <param name="TEHeatInput">Heat input due to relief.</param>
    ''' <param name="TESpecGravity">Specific Gravity of the liquid.</param>
    ''' <param name="TECp">Heat Capacity of the liquid.</param>
    Public Shared Function CalculateTERelievingFlow(ByVal TECoeff_B As Double,
                                                        ByVal TEHeatInput As Double,
                                                        ByVal TESpecGravity As Double,
                                                        ByVal TECp As Double) As Double
        ' TESpecGravity appears in both the numerator and the denominator and cancels out. It
        ' changes nothing, except that zero gives NaN.
        Return TECoeff_B * TEHeatInput / (500 * TESpecGravity * TECp) * 0.227 * TESpecGravity * 1000 / 0.453
    End Function

    ''' <summary>
    ''' Calculate the rigorous cubical expansion coefficient for a temperature range.
    ''' </summary>
    ''' <param name="Temperature1">Higher temperature to be used in the calculation.</param>
    ''' <param name="Temperature2">Lower temperature to be used in the calculation.</param>
    ''' <param name="Density1">Density at higher temperature.</param>
    ''' <param name="Density2">Density at lower temperature, (density1 should be less than density2).</param>
    ''' <returns>Rigorous cubical expansion coefficient.</returns>
    Public Shared Function CalculateRigorousCubicalExpansionCoefficient(ByVal Temperature1 As Double,
                                                                            ByVal Temperature2 As Double,
                                                                            ByVal Density1 As Double,
                                                                            ByVal Density2 As Double) As Double
        ' With Temperature1 above Temperature2 and Density1 below Density2, both factors are
        ' negative and the result is positive. For example, 900 at 100 and 1000 at 0 give about
        ' 0.00106. Equal temperatures divide by zero.
        Return ((Density1 * Density1 - Density2 * Density2) / (2 * (Temperature2 - Temperature1) * Density1 * Density2))
    End Function

End Class
