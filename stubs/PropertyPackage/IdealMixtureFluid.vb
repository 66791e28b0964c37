' Stand-in for the host simulator's thermodynamic property package, which a caller of the library
' hands in as IPPPFluid. No property package can be had here, so this is the plainest model that
' makes real flashes: two components (a light and a heavy hydrocarbon) in an ideal mixture, with
' Raoult's law and a Clausius-Clapeyron vapour pressure per component, an ideal-gas vapour, a
' liquid whose density falls with temperature, and constant heat capacities and heats of
' vaporisation. Only the members that the library calls do work; the rest throw
' NotSupportedException.
' Units as the library uses them: temperature °C, pressure kPa absolute, vapour fraction molar,
' densities kg/m³, enthalpy kJ/kg (PHFlash takes kJ/kmol), heat capacity kJ/(kg·K), molecular
' weight kg/kmol, surface tension dyn/cm, critical pressure kPa. Properties of an absent phase are
' NaN, and a flash that fails returns False and leaves the temperature NaN.
Imports PSVSizingEngine

Public Class IdealMixtureFluid
    Implements IPPPFluid

    Private Const R As Double = 8.314462618   ' kJ/(kmol·K)
    Private Const T0 As Double = 273.15       ' reference state: liquid at 0 °C
    Private Const TLow As Double = 1.0, THigh As Double = 5000.0

    '                                         light    heavy
    Private Shared ReadOnly MW As Double() = {58.12, 100.2}         ' kg/kmol
    Private Shared ReadOnly Tb As Double() = {272.65, 371.55}       ' normal boiling point, K
    Private Shared ReadOnly Hvap As Double() = {22390, 31770}       ' kJ/kmol
    Private Shared ReadOnly CpL As Double() = {2.4, 2.24}           ' kJ/(kg·K)
    Private Shared ReadOnly CpV As Double() = {1.7, 1.66}           ' kJ/(kg·K)
    Private Shared ReadOnly Rho0 As Double() = {601, 700}           ' liquid density at 0 °C, kg/m³
    Private Shared ReadOnly Expansion As Double() = {0.002, 0.0012} ' 1/K
    Private Shared ReadOnly Pc As Double() = {3796, 2736}           ' kPa
    Private Shared ReadOnly Tc As Double() = {425.1, 540.2}         ' K
    Private Shared ReadOnly Sigma0 As Double() = {15, 22}           ' surface tension at 0 °C, dyn/cm

    Private z As Double(), saved As Double(), fire As Double()
    Private T As Double = Double.NaN, P As Double = Double.NaN, beta As Double = Double.NaN
    Private x As Double() = {Double.NaN, Double.NaN}, y As Double() = {Double.NaN, Double.NaN}

    ''' <summary>A fluid of the given mole fraction of the light component; flash it before reading it.</summary>
    Public Sub New(lightMoleFraction As Double)
        z = {lightMoleFraction, 1 - lightMoleFraction}
        saved = CType(z.Clone(), Double())
        fire = CType(z.Clone(), Double())
    End Sub

#Region "Model"
    Private Shared Function K(i As Integer, tK As Double, pkPa As Double) As Double
        Return 101.325 * Math.Exp(Hvap(i) / R * (1 / Tb(i) - 1 / tK)) / pkPa
    End Function

    ''' <summary>Rachford-Rice split of z at tK and pkPa; an absent phase gets its incipient composition.</summary>
    Private Shared Sub Split(tK As Double, pkPa As Double, feed As Double(), ByRef vf As Double, ByRef liq As Double(), ByRef vap As Double())
        Dim kv = {K(0, tK, pkPa), K(1, tK, pkPa)}
        Dim sumZK = feed(0) * kv(0) + feed(1) * kv(1), sumZoverK = feed(0) / kv(0) + feed(1) / kv(1)
        If sumZK <= 1 Then
            vf = 0
            liq = CType(feed.Clone(), Double())
            vap = {feed(0) * kv(0) / sumZK, feed(1) * kv(1) / sumZK}
        ElseIf sumZoverK <= 1 Then
            vf = 1
            vap = CType(feed.Clone(), Double())
            liq = {feed(0) / kv(0) / sumZoverK, feed(1) / kv(1) / sumZoverK}
        Else
            vf = Bisect(Function(b) -RachfordRice(feed, kv, b), 0, 1, 0)
            liq = {feed(0) / (1 + vf * (kv(0) - 1)), feed(1) / (1 + vf * (kv(1) - 1))}
            vap = {liq(0) * kv(0), liq(1) * kv(1)}
        End If
    End Sub

    ' Σ z(K − 1)/(1 + vf(K − 1)): zero where the feed splits at vapour fraction vf; it falls as vf rises and rises with K.
    Private Shared Function RachfordRice(feed As Double(), kv As Double(), vf As Double) As Double
        Return feed(0) * (kv(0) - 1) / (1 + vf * (kv(0) - 1)) + feed(1) * (kv(1) - 1) / (1 + vf * (kv(1) - 1))
    End Function

    ''' <summary>Root of an increasing function f(v) = target on [low, high]; NaN when the target lies outside.</summary>
    Private Shared Function Bisect(f As Func(Of Double, Double), low As Double, high As Double, target As Double) As Double
        If Double.IsNaN(target) OrElse f(low) > target OrElse f(high) < target Then Return Double.NaN
        For n = 1 To 200
            Dim mid = 0.5 * (low + high)
            If f(mid) < target Then low = mid Else high = mid
        Next
        Return 0.5 * (low + high)
    End Function

    Private Shared Function LiquidDensityOf(i As Integer, tK As Double) As Double
        Return Rho0(i) / (1 + Expansion(i) * (tK - T0))
    End Function

    ''' <summary>Molar enthalpy (kJ/kmol) or entropy (kJ/(kmol·K)) of the split feed at tK and pkPa.</summary>
    Private Shared Function Molar(entropy As Boolean, tK As Double, pkPa As Double, feed As Double()) As Double
        Dim vf As Double, liq As Double() = Nothing, vap As Double() = Nothing
        Split(tK, pkPa, feed, vf, liq, vap)
        Dim hL = 0.0, hV = 0.0
        For i = 0 To 1
            If entropy Then
                hL += liq(i) * (CpL(i) * MW(i) * Math.Log(tK / T0) - If(liq(i) > 0, R * Math.Log(liq(i)), 0))
                hV += vap(i) * (Hvap(i) / T0 + CpV(i) * MW(i) * Math.Log(tK / T0) - R * Math.Log(pkPa / (K(i, T0, 1))) - If(vap(i) > 0, R * Math.Log(vap(i)), 0))
            Else
                hL += liq(i) * CpL(i) * MW(i) * (tK - T0)
                hV += vap(i) * (Hvap(i) + CpV(i) * MW(i) * (tK - T0))
            End If
        Next
        Return (1 - vf) * hL + vf * hV
    End Function

    ''' <summary>Settles the state at tK (NaN for a failed flash) and pkPa with the current feed.</summary>
    Private Function SetState(tK As Double, pkPa As Double) As Boolean
        T = tK : P = pkPa
        If Double.IsNaN(tK) OrElse Not pkPa > 0 Then
            T = Double.NaN : beta = Double.NaN
            Return False
        End If
        Split(T, P, z, beta, x, y)
        Return True
    End Function

    Private ReadOnly Property HasLiquid As Boolean
        Get
            Return beta < 1
        End Get
    End Property

    Private ReadOnly Property HasVapor As Boolean
        Get
            Return beta > 0
        End Get
    End Property

    Private Shared Function Mean(fractions As Double(), values As Double()) As Double
        Return fractions(0) * values(0) + fractions(1) * values(1)
    End Function
#End Region

#Region "Flashes the library calls"
    Public Function TPFlash(tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.TPFlash
        Return SetState(tC + T0, pkPa)
    End Function

    Public Function TPFlashOverall(tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.TPFlashOverall
        Return TPFlash(tC, pkPa)
    End Function

    Public Function PHFlash(pkPa As Double, h As Double) As Boolean Implements IPPPFluid.PHFlash
        Dim feed = z
        Return SetState(Bisect(Function(tK) Molar(False, tK, pkPa, feed), TLow, THigh, h), pkPa)
    End Function

    Public Function PVFlash(pkPa As Double, vf As Double) As Boolean Implements IPPPFluid.PVFlash
        If Not (vf >= 0 AndAlso vf <= 1 AndAlso pkPa > 0) Then Return SetState(Double.NaN, pkPa)
        Dim feed = z
        Return SetState(Bisect(Function(tK) RachfordRice(feed, {K(0, tK, pkPa), K(1, tK, pkPa)}, vf), TLow, THigh, 0), pkPa)
    End Function

    ''' <summary>Flashes the current liquid alone: it becomes the overall composition.</summary>
    Public Function PVFlashLiquid(pkPa As Double, vf As Double) As Boolean Implements IPPPFluid.PVFlashLiquid
        z = CType(x.Clone(), Double())
        Return PVFlash(pkPa, vf)
    End Function

    Public Function PVFlashFire(pkPa As Double, vf As Double) As Boolean Implements IPPPFluid.PVFlashFire
        z = CType(fire.Clone(), Double())
        Return PVFlash(pkPa, vf)
    End Function

    Public Function IsentropicFlash(pout As Double) As Boolean Implements IPPPFluid.IsentropicFlash
        Return FlashToEntropy(pout, Molar(True, T, P, z))
    End Function

    ''' <summary>Takes the entropy of the current state to pout with the stored fire composition.</summary>
    Public Function IsentropicFlashFire(pout As Double) As Boolean Implements IPPPFluid.IsentropicFlashFire
        Dim s = Molar(True, T, P, z)
        z = CType(fire.Clone(), Double())
        Return FlashToEntropy(pout, s)
    End Function

    Private Function FlashToEntropy(pout As Double, s As Double) As Boolean
        Dim feed = z
        Return SetState(Bisect(Function(tK) Molar(True, tK, pout, feed), TLow, THigh, s), pout)
    End Function

    ''' <summary>Recombines the current liquid and vapour at molar ratio vf as the new overall composition.</summary>
    Public Function SetLiquidVaporRatio(vf As Double) As Boolean Implements IPPPFluid.SetLiquidVaporRatio
        z = {vf * y(0) + (1 - vf) * x(0), vf * y(1) + (1 - vf) * x(1)}
        Return True
    End Function

    Public Function StoreOverallFractions() As Boolean Implements IPPPFluid.StoreOverallFractions
        saved = CType(z.Clone(), Double())
        Return True
    End Function

    Public Function RevertOverallFractions() As Boolean Implements IPPPFluid.RevertOverallFractions
        z = CType(saved.Clone(), Double())
        Return True
    End Function

    Public Function StoreFireFractions(Optional selectedPhase As FluidPhaseSelection = FluidPhaseSelection.Vapor) As Boolean Implements IPPPFluid.StoreFireFractions
        Select Case selectedPhase
            Case FluidPhaseSelection.Vapor : fire = CType(y.Clone(), Double())
            Case FluidPhaseSelection.Overall : fire = CType(z.Clone(), Double())
            Case Else : fire = CType(x.Clone(), Double())
        End Select
        Return True
    End Function
#End Region

#Region "Properties the library reads"
    Public Function Temperature() As Double Implements IPPPFluid.Temperature
        Return T - T0
    End Function

    Public Function Pressure() As Double Implements IPPPFluid.Pressure
        Return P
    End Function

    Public Function VaporFraction() As Double Implements IPPPFluid.VaporFraction
        Return beta
    End Function

    Public Function OverallMolecularWeight() As Double Implements IPPPFluid.OverallMolecularWeight
        Return Mean(z, MW)
    End Function

    Public Function VaporMolecularWeight() As Double Implements IPPPFluid.VaporMolecularWeight
        Return If(HasVapor, Mean(y, MW), Double.NaN)
    End Function

    Public Function LiquidMolecularWeight() As Double Implements IPPPFluid.LiquidMolecularWeight
        Return If(HasLiquid, Mean(x, MW), Double.NaN)
    End Function

    Public Function VaporMassFraction() As Double Implements IPPPFluid.VaporMassFraction
        Return beta * Mean(y, MW) / OverallMolecularWeight()
    End Function

    Public Function VaporMassDensity() As Double Implements IPPPFluid.VaporMassDensity
        Return If(HasVapor, P * Mean(y, MW) / (R * T), Double.NaN)
    End Function

    ''' <summary>Ideal-gas vapour: P·M/(ρ·R·T) is 1 wherever there is vapour.</summary>
    Public Function VaporZFactor() As Double Implements IPPPFluid.VaporZFactor
        Return If(HasVapor, P * Mean(y, MW) / (VaporMassDensity() * R * T), Double.NaN)
    End Function

    ''' <summary>Ideal mixing of the components' liquid volumes.</summary>
    Public Function LiquidMassDensity() As Double Implements IPPPFluid.LiquidMassDensity
        If Not HasLiquid Then Return Double.NaN
        Return Mean(x, MW) / (x(0) * MW(0) / LiquidDensityOf(0, T) + x(1) * MW(1) / LiquidDensityOf(1, T))
    End Function

    Public Function OverallDensity() As Double Implements IPPPFluid.OverallDensity
        Dim volume = 0.0
        If HasLiquid Then volume += (1 - beta) * Mean(x, MW) / LiquidMassDensity()
        If HasVapor Then volume += beta * Mean(y, MW) / VaporMassDensity()
        Return OverallMolecularWeight() / volume
    End Function

    Public Function OverallMassEnthalpy() As Double Implements IPPPFluid.OverallMassEnthalpy
        Return Molar(False, T, P, z) / OverallMolecularWeight()
    End Function

    Public Function LiquidMassEnthalpy() As Double Implements IPPPFluid.LiquidMassEnthalpy
        If Not HasLiquid Then Return Double.NaN
        Return (x(0) * CpL(0) * MW(0) + x(1) * CpL(1) * MW(1)) * (T - T0) / Mean(x, MW)
    End Function

    ''' <summary>Heat capacity of the phases at their present split.</summary>
    Public Function OverallMassHeatCapacity() As Double Implements IPPPFluid.OverallMassHeatCapacity
        Dim cp = 0.0
        For i = 0 To 1
            cp += (1 - beta) * x(i) * CpL(i) * MW(i) + beta * y(i) * CpV(i) * MW(i)
        Next
        Return cp / OverallMolecularWeight()
    End Function

    Public Function LiquidSurfaceTension() As Double Implements IPPPFluid.LiquidSurfaceTension
        If Not HasLiquid Then Return Double.NaN
        Return x(0) * Sigma0(0) * Math.Max(0, (Tc(0) - T) / (Tc(0) - T0)) + x(1) * Sigma0(1) * Math.Max(0, (Tc(1) - T) / (Tc(1) - T0))
    End Function

    ''' <summary>Kay's rule over the liquid.</summary>
    Public Function LiquidCriticalPressure() As Double Implements IPPPFluid.LiquidCriticalPressure
        Return If(HasLiquid, Mean(x, Pc), Double.NaN)
    End Function
#End Region

#Region "Members the library does not call"
    Public Function IsFluidReady() As Boolean Implements IPPPFluid.IsFluidReady
        Throw New NotSupportedException()
    End Function
    Public Function TPFlashFire(tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.TPFlashFire
        Throw New NotSupportedException()
    End Function
    Public Function TVFlash(tC As Double, vf As Double) As Boolean Implements IPPPFluid.TVFlash
        Throw New NotSupportedException()
    End Function
    Public Function PSFlash(pout As Double, s As Double) As Boolean Implements IPPPFluid.PSFlash
        Throw New NotSupportedException()
    End Function
    Public Function IsenthalpicFlash(pout As Double) As Boolean Implements IPPPFluid.IsenthalpicFlash
        Throw New NotSupportedException()
    End Function
    Public Function NumberOfComponents() As Integer Implements IPPPFluid.NumberOfComponents
        Throw New NotSupportedException()
    End Function
    Public Function CriticalTemperature(pos As Integer) As Double Implements IPPPFluid.CriticalTemperature
        Throw New NotSupportedException()
    End Function
    Public Function CriticalPressure(pos As Integer) As Double Implements IPPPFluid.CriticalPressure
        Throw New NotSupportedException()
    End Function
    Default Public ReadOnly Property ComponentName(pos As Integer) As String Implements IPPPFluid.ComponentName
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public ReadOnly Property Composition(pos As Integer) As Double Implements IPPPFluid.Composition
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public Function HeatOfVaporization() As Double Implements IPPPFluid.HeatOfVaporization
        Throw New NotSupportedException()
    End Function
    Public Function SaturationPressure() As Double Implements IPPPFluid.SaturationPressure
        Throw New NotSupportedException()
    End Function
    Public ReadOnly Property StoredComposition(pos As Integer) As Double Implements IPPPFluid.StoredComposition
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public Function OverallCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double Implements IPPPFluid.OverallCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function OverallCriticalPressure() As Double Implements IPPPFluid.OverallCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function OverallTrueCriticalPressure() As Double Implements IPPPFluid.OverallTrueCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function OverallPseudoCriticalPressure() As Double Implements IPPPFluid.OverallPseudoCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function OverallMassEntropy() As Double Implements IPPPFluid.OverallMassEntropy
        Throw New NotSupportedException()
    End Function
    Public Function Cp_Cv_Ideal() As Double Implements IPPPFluid.Cp_Cv_Ideal
        Throw New NotSupportedException()
    End Function
    Public Function Cp_Cv_SemiIdeal() As Double Implements IPPPFluid.Cp_Cv_SemiIdeal
        Throw New NotSupportedException()
    End Function
    Public Function Cp_Cv_Rigorous() As Double Implements IPPPFluid.Cp_Cv_Rigorous
        Throw New NotSupportedException()
    End Function
    Public Function VaporCriticalPressure() As Double Implements IPPPFluid.VaporCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function VaporCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double Implements IPPPFluid.VaporCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function VaporTrueCriticalPressure() As Double Implements IPPPFluid.VaporTrueCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function VaporPseudoCriticalPressure() As Double Implements IPPPFluid.VaporPseudoCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function VaporMassEnthalpy() As Double Implements IPPPFluid.VaporMassEnthalpy
        Throw New NotSupportedException()
    End Function
    Public Function VaporMassEntropy() As Double Implements IPPPFluid.VaporMassEntropy
        Throw New NotSupportedException()
    End Function
    Public Function VaporMassHeatCapacity() As Double Implements IPPPFluid.VaporMassHeatCapacity
        Throw New NotSupportedException()
    End Function
    Public Function VaporViscosity() As Double Implements IPPPFluid.VaporViscosity
        Throw New NotSupportedException()
    End Function
    Public Function LiquidCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double Implements IPPPFluid.LiquidCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function LiquidTrueCriticalPressure() As Double Implements IPPPFluid.LiquidTrueCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function LiquidPseudoCriticalPressure() As Double Implements IPPPFluid.LiquidPseudoCriticalPressure
        Throw New NotSupportedException()
    End Function
    Public Function LiquidMassEntropy() As Double Implements IPPPFluid.LiquidMassEntropy
        Throw New NotSupportedException()
    End Function
    Public Function LiquidMassHeatCapacity() As Double Implements IPPPFluid.LiquidMassHeatCapacity
        Throw New NotSupportedException()
    End Function
    Public Function LiquidViscosity() As Double Implements IPPPFluid.LiquidViscosity
        Throw New NotSupportedException()
    End Function
    Public Function TPFlashLiquid(tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.TPFlashLiquid
        Throw New NotSupportedException()
    End Function
    Public Function TPFlashVapor(tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.TPFlashVapor
        Throw New NotSupportedException()
    End Function
    Public Function PVFlashOverall(pkPa As Double, vf As Double) As Boolean Implements IPPPFluid.PVFlashOverall
        Throw New NotSupportedException()
    End Function
    Public Function PHFlashLiquid(pkPa As Double, h As Double) As Boolean Implements IPPPFluid.PHFlashLiquid
        Throw New NotSupportedException()
    End Function
    Public Function PHFlashOverall(pkPa As Double, h As Double) As Boolean Implements IPPPFluid.PHFlashOverall
        Throw New NotSupportedException()
    End Function
    Public Function TVFlashOverall(tC As Double, vf As Double) As Boolean Implements IPPPFluid.TVFlashOverall
        Throw New NotSupportedException()
    End Function
    Public Function PSFlashOverall(pkPa As Double, s As Double) As Boolean Implements IPPPFluid.PSFlashOverall
        Throw New NotSupportedException()
    End Function
    Public Function ResetFluid() As Boolean Implements IPPPFluid.ResetFluid
        Throw New NotSupportedException()
    End Function
    Public Function SetLiquidVaporRatio(vf As Double, tC As Double, pkPa As Double) As Boolean Implements IPPPFluid.SetLiquidVaporRatio
        Throw New NotSupportedException()
    End Function
    Public Function PVFlashVapor(pkPa As Double, vf As Double) As Boolean Implements IPPPFluid.PVFlashVapor
        Throw New NotSupportedException()
    End Function
    Public ReadOnly Property VaporComposition() As Double() Implements IPPPFluid.VaporComposition
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public ReadOnly Property ComponentMolecularWeight(pos As Integer) As Double Implements IPPPFluid.ComponentMolecularWeight
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public Sub BatchRetrieveProperties() Implements IPPPFluid.BatchRetrieveProperties
        Throw New NotSupportedException()
    End Sub
    Public Sub ReinitializeFluid() Implements IPPPFluid.ReinitializeFluid
        Throw New NotSupportedException()
    End Sub
#End Region

End Class
