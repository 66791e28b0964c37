' Computes the liquid-phase mass flow through a control valve, reading inputs from a shared
' MassFlowCalculation and writing flags back to it. A phase calculation hands the formula-specific
' pieces (the flow term, the allowable pressure drop and the cavitation test) to an
' AuxillaryLiquidCalc. The ISA variant adds Fp, a second Km and a cavitation test to the non-ISA
' one. The choking variant sets the allowable drop and the choked and cavitation flags, and caps
' the flow when the actual drop exceeds that allowable. The LiquidCalc property must be set before
' CalculatePhaseMassFlow is called.
Namespace ControlValveSizing

Friend MustInherit Class PhaseMassFlowCalculation
    ''' <summary>
    ''' This object is shared with the owning calculation; subclasses read pressures and properties
    ''' from it and set its flags in place.
    ''' </summary>
    Protected mfc As MassFlowCalculation

    Private Const FEMPTY As Double = -32767.0 'special variable for an empty flow

    Friend MustOverride Function CalculatePhaseMassFlow() As Double

    Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
        mfc = massFlowCalculation
    End Sub

    ''' <summary>
    ''' Sets isCritical and clamps to the ceiling when critical. Example: parameter 0.8 with ceiling
    ''' 0.6 gives isCritical True and 0.6 by default, but with criticalIfGreater False it gives
    ''' isCritical False and 0.8. Equal values count as not greater.
    ''' </summary>
    Protected Function CriticalFlowCheck(ByVal parameter As Double, ByVal parameterCeiling As Double, Optional criticalIfGreater As Boolean = True) As Double

        'set isCritical, return check result
        Dim greaterThanCeiling As Boolean = parameter > parameterCeiling

        If criticalIfGreater Then
            mfc.isCritical = greaterThanCeiling
        Else
            mfc.isCritical = Not greaterThanCeiling
        End If

        If mfc.isCritical Then
            Return parameterCeiling
        Else
            Return parameter
        End If

    End Function

    ''' <summary>
    ''' The sentinel and NaN are both treated as a missing input, as for Kc before the cavitation
    ''' test.
    ''' </summary>
    Friend Shared Function IsEmpty(d As Double) As Boolean
        Return d = FEMPTY OrElse Double.IsNaN(d)
    End Function
End Class

Friend MustInherit Class AuxillaryLiquidCalc
    Protected mfc As MassFlowCalculation

    Friend MustOverride Function MassFlowTerm1() As Double

    Friend MustOverride Sub DoCavitationFlowTest(PVap As Double)
    Friend MustOverride Function CalculateDELTA_PAllow(PVap As Double, rc As Double) As Double
End Class

Friend Class AuxLiquidCalc_NonISA : Inherits AuxillaryLiquidCalc

    Friend Sub New(massFlowCalc As MassFlowCalculation)
        mfc = massFlowCalc
    End Sub

    Friend Overrides Function MassFlowTerm1() As Double
        ' The result scales with Cv and the square root of liquid density; callers multiply it by
        ' the square root of a pressure drop.
        Return 63.338 * mfc.Cv * Math.Sqrt(mfc.rho_L)
    End Function

    Friend Overrides Function CalculateDELTA_PAllow(PVap As Double, rc As Double) As Double
        ' Example: Km 0.5, P_upstream 100, rc 0.9 and PVap 20 give 0.5 × (100 − 18) = 41.
        Return mfc.Km * (mfc.P_upstream - rc * PVap)
    End Function

    Friend Overrides Sub DoCavitationFlowTest(PVap As Double)
        'nothing to do 
    End Sub
End Class

Friend Class AuxLiquidCalc_ISA : Inherits AuxLiquidCalc_NonISA

    Friend Sub New(massFlowCalc As MassFlowCalculation)
        MyBase.New(massFlowCalc)
    End Sub

    Friend Overrides Function MassFlowTerm1() As Double
        Return MyBase.MassFlowTerm1() * mfc.Fp
    End Function

    Friend Overrides Function CalculateDELTA_PAllow(PVap As Double, rc As Double) As Double
        ' The base result already includes Km and is multiplied by Km again, so the values above
        ' give 0.25 × 82 = 20.5.
        Return MyBase.CalculateDELTA_PAllow(PVap, rc) * mfc.Km
    End Function

    Friend Overrides Sub DoCavitationFlowTest(PVap As Double)

        'cavitation flow check: taking DELTA P limit = Kc * ( P_upstream - PVap )
        If PVap < 0 Then Exit Sub
        ' A negative PVap returns before this and leaves isCavitating unchanged. Example: Kc 0.6,
        ' P_upstream 100 and PVap 20 give a limit of 48, so P_downstream 50 cavitates, while
        ' P_downstream 10 does not because it is below PVap.
        Dim DeltaPLimit As Double = mfc.Kc * (mfc.P_upstream - PVap)
        mfc.isCavitating = ((mfc.P_upstream - mfc.P_downstream >= DeltaPLimit) AndAlso (mfc.P_downstream >= PVap))

    End Sub
End Class

Friend MustInherit Class LiquidPhase_MassFlowCalculation : Inherits PhaseMassFlowCalculation
    Protected alc As AuxillaryLiquidCalc

    Friend WriteOnly Property LiquidCalc As AuxillaryLiquidCalc
        Set(value As AuxillaryLiquidCalc)
            alc = value
        End Set
    End Property

    Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
        MyBase.New(massFlowCalculation)
    End Sub

    Friend Overrides Function CalculatePhaseMassFlow() As Double
        ' Only concrete subclasses supply a formula; reaching this base version raises an error.
        Throw New Exception("Called the generic Calculate method of an abstract class.  How did you instantiate this object?")
    End Function

End Class

Friend Class LiquidPhase_NoChoking : Inherits LiquidPhase_MassFlowCalculation

    Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
        MyBase.New(massFlowCalculation)
    End Sub

    Protected Function liqMassTerm2() As Double
        Return Math.Max(Math.Sqrt(mfc.P_upstream - mfc.P_downstream), mfc.AlmostZero)
    End Function

    Friend Overrides Function CalculatePhaseMassFlow() As Double

        Dim massFlowTerm1 As Double = alc.MassFlowTerm1()
        ' The floor stops a zero pressure drop from producing zero flow.
        Dim sqrtDELTA_P As Double = Math.Max(Math.Sqrt(mfc.P_upstream - mfc.P_downstream), mfc.AlmostZero)
        Return massFlowTerm1 * sqrtDELTA_P

    End Function

End Class

Friend Class LiquidPhase_WithChoking : Inherits LiquidPhase_NoChoking
    Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
        MyBase.New(massFlowCalculation)
    End Sub

    Friend Overrides Function CalculatePhaseMassFlow() As Double


        Dim PVap = CalculatePvap()
        ' A missing or non-positive vapour pressure logs a warning and falls back to the unchoked
        ' formula, so no choked or cavitation flags are set on this path.
        If Double.IsNaN(PVap) OrElse PVap <= 0 Then
            mfc.StatusesMessages.Add(My.Resources.CVBadPvap, CalculationStatusEnum.CalculationWarning)
            Return MyBase.CalculatePhaseMassFlow()
        End If

        ' rc is at most 0.96, so clamping PVap to P_upstream keeps P_upstream − rc·PVap positive
        ' for a positive P_upstream.
        PVap = Math.Min(PVap, mfc.P_upstream)
        Dim rc As Double = Calculate_rc(PVap)

        ' This must run before the cavitation test and the flow cap, since both read the
        ' isChokedFlow and DELTA_PAllowable values it sets.
        DoChokedFlowTest(PVap, rc)

        'only do this when not choked and kc is provided
        If Not mfc.isChokedFlow = True AndAlso Not PhaseMassFlowCalculation.IsEmpty(mfc.Kc) Then alc.DoCavitationFlowTest(PVap)

        ' This is the same comparison that set isChokedFlow, so a choked valve gets the flow at
        ' the allowable drop instead of at the actual one.
        If mfc.P_upstream - mfc.P_downstream > mfc.DELTA_PAllowable Then
            Return alc.MassFlowTerm1() * Math.Sqrt(mfc.DELTA_PAllowable)
        Else
            Return MyBase.CalculatePhaseMassFlow()
        End If

    End Function

    Protected Function CalculatePvap() As Double
        Return mfc.PvapEstimate
    End Function

    Protected Function Calculate_rc(PVap As Double) As Double
        Dim Ppc As Double = GetPseudoPc() * mfc.ConvertkPaToPsi
        ' Example: a PVap of a quarter of the pseudo-critical pressure gives 0.96 − 0.28 × 0.5 =
        ' 0.82; the value never exceeds 0.96.
        Return 0.96 - 0.28 * Math.Sqrt(PVap / Ppc)
    End Function

    Protected Function GetPseudoPc() As Double
        ' The inlet stream is flashed at upstream temperature and at P_upstream divided by the
        ' conversion factor, which changes the stream's state. Calculate_rc multiplies the result
        ' by the same factor, so PVap/Ppc is a ratio of like units.
        Dim Ppstatic As Double = mfc.P_upstream / mfc.ConvertkPaToPsi
        mfc.inletStream.TPFlash(mfc.T_upstream, Ppstatic)
        Return mfc.inletStream.LiquidCriticalPressure()
    End Function

    Protected Sub DoChokedFlowTest(PVap As Double, rc As Double)
        ' A zero PVap leaves DELTA_PAllowable and isChokedFlow as they were.
        If PVap = 0 Then Exit Sub
        mfc.DELTA_PAllowable = alc.CalculateDELTA_PAllow(PVap, rc)
        mfc.isChokedFlow = (mfc.P_upstream - mfc.P_downstream > mfc.DELTA_PAllowable)

    End Sub

End Class

End Namespace
