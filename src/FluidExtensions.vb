''' <summary>
''' Adds flash helpers to IPPPFluid, each of which changes the fluid's state in place. The
''' constant-density flashes root-find either a temperature (through TPFlashOverall) or a molar
''' enthalpy (through PHFlash) at which OverallDensity equals the target, then flash again at the
''' root. ConstantDensityFlash tries temperature first and falls back to enthalpy.
''' CalculateLatentHeat flashes between two vapor fractions and afterwards restores the starting
''' pressure and enthalpy.
''' </summary>
Public Module FluidExtensions
    ''' <summary>
    ''' Searches from the current temperature, bounded below by the larger of 500 degrees less and
    ''' −273. A failed search returns False and leaves the fluid at its last trial flash.
    ''' </summary>
    Public Function ConstantDensityFlashByT(ByVal this As IPPPFluid, ByVal pressure_kPa As Double, ByVal density_kgm3 As Double) As Boolean
        Const tol = 1.0E-2R
        Dim originalT = this.Temperature
        Dim startRangeT = Math.Max(originalT - 500.0R, -273)
        Dim stopRangeT = 1.0E+6
        Dim expandStepT = 10.0R
        Dim priorFit = 30.0R

        Dim tSat As Double = Double.NaN

        Try
            tSat = RootFinder.FindRoot(Function(T)
                                           this.TPFlashOverall(T, pressure_kPa)
                                           Return this.OverallDensity - density_kgm3
                                       End Function, _
                                       originalT, startRangeT, stopRangeT, expandStepT, priorFit, tol)
        Catch ex As RootFinder.RootFailedException
            Return False
        End Try

        Return this.TPFlash(tSat, pressure_kPa)
    End Function

    ''' <summary>
    ''' H is a molar enthalpy, the same quantity OverallMolarEnthalpy returns, and the search runs
    ''' without bounds.
    ''' </summary>
    Public Function ConstantDensityFlashByH(ByVal this As IPPPFluid, ByVal pressure_kPa As Double, ByVal density_kgm3 As Double) As Boolean
        Const tol = 1.0E-2R
        Dim origH = OverallMolarEnthalpy(this)
        Dim tSat As Double = Double.NaN
        Try
            tSat = RootFinder.FindRoot(Function(H)
                                           this.PHFlash(pressure_kPa, H)
                                           Return this.OverallDensity - density_kgm3
                                       End Function, _
                                       origH, Double.NegativeInfinity, Double.PositiveInfinity, 0, Nothing, tol)
        Catch ex As RootFinder.RootFailedException
            Return False
        End Try

        Return this.PHFlash(pressure_kPa, tSat)
    End Function

    Public Function ConstantDensityFlash(ByVal this As IPPPFluid, ByVal pressure_kPa As Double, ByVal density_kgm3 As Double, _
                                         Optional ByRef canFlashByTemperature As Boolean = True) As Boolean
        Dim hasExtremityT = False
        If canFlashByTemperature Then
            ' The saved enthalpy lets a PH flash undo the trial temperature that a failed search
            ' leaves behind.
            Dim origH = OverallMolarEnthalpy(this)
            hasExtremityT = ConstantDensityFlashByT(this, pressure_kPa, density_kgm3)
            If Not hasExtremityT Then this.PHFlash(pressure_kPa, origH)
        End If

        Dim hasExtremityH = False
        If Not hasExtremityT Then
            hasExtremityH = ConstantDensityFlashByH(this, pressure_kPa, density_kgm3)
            ' Clearing the ByRef flag lets the caller skip the temperature route on later calls,
            ' since only the enthalpy route succeeded here.
            If hasExtremityH And canFlashByTemperature Then canFlashByTemperature = False
        End If

        Return hasExtremityT Or hasExtremityH
    End Function

    Public Function CalculateLatentHeat(ByVal this As IPPPFluid, ByVal initialVapFn As Double, ByVal finalVapFn As Double, Optional ByVal includeSensibleHeat As Boolean = True) As Double
        Dim origP = this.Pressure
        ' Mass enthalpy times molecular weight, the same value OverallMolarEnthalpy gives; the
        ' Finally block hands it back to PHFlash.
        Dim origMassH = this.OverallMassEnthalpy * this.OverallMolecularWeight
        Dim latentHeat_J_kmol As Double = Double.NaN
        Try
            ' /* Subtract the sensible heat assuming that the enthalpy-temperature relationship is linear */      
            If initialVapFn > 0 AndAlso Not this.PVFlashLiquid(origP, initialVapFn) Then Return latentHeat_J_kmol
            Dim initialH = this.OverallMassEnthalpy
            Dim cpInit = this.OverallMassHeatCapacity
            Dim initialT = this.Temperature
            Dim initialVapFrn = this.VaporMassFraction

            If Not this.PVFlash(origP, finalVapFn) Then Return latentHeat_J_kmol
            Dim finalH = this.OverallMassEnthalpy
            Dim sensibleHeat_J_kg = 0R
            Dim finalVapFrn = this.VaporMassFraction
            If Not includeSensibleHeat Then
                Dim finalT = this.Temperature()
                sensibleHeat_J_kg = cpInit * (finalT - initialT)
            End If
            ' Enthalpy change, less any sensible term, per unit change of vapor mass fraction.
            ' Equal initial and final fractions make the divisor zero and give an infinite or NaN
            ' result.
            latentHeat_J_kmol = (finalH - initialH - sensibleHeat_J_kg) / (finalVapFrn - initialVapFrn)
        Finally
            ' Runs on every exit, including the early NaN returns, so the caller's fluid always
            ' goes back to its starting pressure and enthalpy.
            this.PHFlash(origP, origMassH)
        End Try
        Return latentHeat_J_kmol
    End Function

    Public Function OverallMolarEnthalpy(ByVal this As IPPPFluid) As Double
        Return this.OverallMassEnthalpy * this.OverallMolecularWeight
    End Function

    Public Function VaporVolumeFraction(ByVal this As IPPPFluid) As Double
        Dim retVal As Double
        If Double.IsNaN(this.VaporMassFraction) Then
            retVal = Double.NaN
        ElseIf this.VaporMassFraction = 0 Then
            retVal = 0
        Else
            ' Vapor volume x/ρv over total volume 1/ρ per unit mass; x = 0.01, ρv = 10, ρ = 500
            ' gives 0.001/0.002 = 0.5.
            Dim vaporPhaseVolume = this.VaporMassFraction / this.VaporMassDensity
            Dim totalVolume = 1.0R / this.OverallDensity
            retVal = vaporPhaseVolume / totalVolume
        End If
        Return retVal
    End Function
End Module
