''' <summary>
''' 流体物性API
''' </summary>
Public Interface IPPPFluid
    ''' <summary>
    ''' IsFluidReady takes no arguments, so readiness depends only on state held by the implementing
    ''' object.
    ''' </summary>
    Function IsFluidReady() As Boolean
    ''' <summary>
    ''' Each flash takes its specified conditions as Doubles and returns a Boolean flag rather than
    ''' the resulting state.
    ''' </summary>
    Function TPFlash(t As Double, p As Double) As Boolean
    Function TPFlashFire(t As Double, p As Double) As Boolean
    Function TVFlash(t As Double, Vf As Double) As Boolean
    Function PVFlash(P As Double, Vf As Double) As Boolean
    Function PHFlash(pout As Double, h As Double) As Boolean
    Function PSFlash(pout As Double, s As Double) As Boolean
    ''' <summary>
    ''' IsenthalpicFlash, IsentropicFlash and IsentropicFlashFire take only the outlet pressure
    ''' pout; no second condition is passed in.
    ''' </summary>
    Function IsenthalpicFlash(pout As Double) As Boolean
    Function IsentropicFlash(pout As Double) As Boolean
    Function IsentropicFlashFire(pout As Double) As Boolean
    ''' <summary>
    ''' Temperature, Pressure and the other parameterless getters take no inputs, so they report
    ''' state held by the implementing object rather than anything passed to them.
    ''' </summary>
    Function Temperature() As Double
    Function Pressure() As Double
    Function NumberOfComponents() As Integer
    ''' <summary>
    ''' Pos is an Integer component index, the same kind of index taken by ComponentName,
    ''' Composition, StoredComposition and ComponentMolecularWeight.
    ''' </summary>
    Function CriticalTemperature(Pos As Integer) As Double
    Function CriticalPressure(Pos As Integer) As Double
    Function VaporFraction() As Double
    ''' <summary>
    ''' This property is declared Default, so an instance can be indexed directly: fluid(i) means
    ''' fluid.ComponentName(i).
    ''' </summary>
    Default ReadOnly Property ComponentName(Pos As Integer) As String
    ReadOnly Property Composition(Pos As Integer) As Double
    Function VaporMassFraction() As Double
    Function HeatOfVaporization() As Double
    Function SaturationPressure() As Double
    ReadOnly Property StoredComposition(Pos As Integer) As Double
    ''' <summary>
    ''' usedRigorousMethod is ByRef, so the implementation can write back which method it used, and
    ''' forceRigorous is False when omitted. The parameterless overload on the next line gives no
    ''' such report.
    ''' </summary>
    Function OverallCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double
    Function OverallCriticalPressure() As Double
    Function OverallTrueCriticalPressure() As Double
    Function OverallPseudoCriticalPressure() As Double
    Function OverallMassEnthalpy() As Double
    Function OverallMassHeatCapacity() As Double
    Function OverallMolecularWeight() As Double
    Function OverallDensity() As Double
    Function OverallMassEntropy() As Double
    Function Cp_Cv_Ideal() As Double
    Function Cp_Cv_SemiIdeal() As Double
    Function Cp_Cv_Rigorous() As Double
    Function VaporCriticalPressure() As Double
    ''' <summary>
    ''' This follows the same overload pattern as OverallCriticalPressure, for the vapor phase.
    ''' </summary>
    Function VaporCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double
    Function VaporTrueCriticalPressure() As Double
    Function VaporPseudoCriticalPressure() As Double
    Function VaporMassDensity() As Double
    Function VaporMassEnthalpy() As Double
    Function VaporMassEntropy() As Double
    Function VaporMassHeatCapacity() As Double
    Function VaporMolecularWeight() As Double
    Function VaporViscosity() As Double
    Function VaporZFactor() As Double
    Function LiquidCriticalPressure() As Double
    ''' <summary>
    ''' This follows the same overload pattern again, for the liquid phase.
    ''' </summary>
    Function LiquidCriticalPressure(ByRef usedRigorousMethod As Boolean, Optional forceRigorous As Boolean = False) As Double
    Function LiquidTrueCriticalPressure() As Double
    Function LiquidPseudoCriticalPressure() As Double
    Function LiquidMassDensity() As Double
    Function LiquidMassEnthalpy() As Double
    Function LiquidMassEntropy() As Double
    Function LiquidMassHeatCapacity() As Double
    Function LiquidMolecularWeight() As Double
    Function LiquidViscosity() As Double
    Function LiquidSurfaceTension() As Double
    Function TPFlashLiquid(T As Double, P As Double) As Boolean
    Function TPFlashVapor(T As Double, P As Double) As Boolean
    Function TPFlashOverall(T As Double, P As Double) As Boolean
    Function PVFlashLiquid(P As Double, VF As Double) As Boolean
    Function PVFlashOverall(P As Double, VF As Double) As Boolean
    Function PVFlashFire(P As Double, VF As Double) As Boolean
    Function PHFlashLiquid(P As Double, H As Double) As Boolean
    Function PHFlashOverall(P As Double, H As Double) As Boolean
    Function TVFlashOverall(T As Double, VF As Double) As Boolean
    Function PSFlashOverall(P As Double, S As Double) As Boolean
    Function ResetFluid() As Boolean
    ''' <summary>
    ''' One overload takes the vapor fraction with temperature and pressure, and the other takes the
    ''' vapor fraction alone.
    ''' </summary>
    Function SetLiquidVaporRatio(VF As Double, T As Double, P As Double) As Boolean
    Function SetLiquidVaporRatio(VF As Double) As Boolean
    ''' <summary>
    ''' If selectedPhase is omitted, it is FluidPhaseSelection.Vapor.
    ''' </summary>
    Function StoreFireFractions(Optional ByVal selectedPhase As FluidPhaseSelection = FluidPhaseSelection.Vapor) As Boolean
    Function StoreOverallFractions() As Boolean
    Function RevertOverallFractions() As Boolean
    Function PVFlashVapor(P As Double, VF As Double) As Boolean
    ''' <summary>
    ''' This returns a whole Double array, unlike Composition, which returns one value per index.
    ''' </summary>
    ReadOnly Property VaporComposition() As Double()
    ReadOnly Property ComponentMolecularWeight(Pos As Integer) As Double
    ''' <summary>
    ''' These are Subs, so callers get no success flag from them, unlike the Boolean-returning flash
    ''' and reset methods.
    ''' </summary>
    Sub BatchRetrieveProperties()
    Sub ReinitializeFluid()
End Interface
