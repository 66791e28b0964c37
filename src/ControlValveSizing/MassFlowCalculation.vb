' Holds the inputs for one control-valve mass-flow calculation, builds a liquid-phase and a
' vapor-phase calculator, runs them and copies the results and status messages back to the caller.
' Initialize must run first: it stores every input, derives cpfac and picks the phase calculator
' classes from the sizing method, valve maker and valve type. Calculate then clears the messages,
' checks the data, runs only the phases the subclass asks for, and combines their flows.
' PushCalculationResults comes last: it fills in default flags and writes every output that has a
' value into the caller's variables.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    ''' <summary>
    ''' Subclasses decide which phases run and how the liquid and vapor flows are combined into
    ''' MassFlow.
    ''' </summary>
    Friend MustInherit Class MassFlowCalculation

#Region " Public Output Variables "
        ''' <summary>
        ''' Outputs are nullable so that one left unset stays Nothing, and PushCalculationResults
        ''' then leaves the caller's matching variable unchanged.
        ''' </summary>
        Friend MassFlow As Double?
        Friend DELTA_PAllowable As Double?

        ''' <summary>
        ''' Flags left unassigned are set to False by AssignFlags, and isNormal is derived from the
        ''' other four.
        ''' </summary>
        Friend isChokedFlow As Boolean?
        Friend isCavitating As Boolean?
        Friend isFlashing As Boolean?
        Friend isCritical As Boolean?
        Friend isNormal As Boolean?
        Friend vapEqnIsDominant As Boolean?

        ''' <summary>
        ''' Filled by CalculateCpfactor during Initialize and read only through the cpfac property.
        ''' </summary>
        Dim _cpfac As Double? 'calculated
#End Region


#Region " Objects "
        Friend LiquidMassFlowCalculation As PhaseMassFlowCalculation
        Friend VaporMassFlowCalculation As PhaseMassFlowCalculation

        ''' <summary>
        ''' The key is the message text. The dictionary is cleared at the start of each Calculate,
        ''' and any CalculationError value in it makes DataAreValid fail and sets the overall
        ''' status.
        ''' </summary>
        Friend StatusesMessages As New Dictionary(Of String, CalculationStatusEnum)  'Messages which the calculation engine will populate, various calculations will add one or more messages in case of failure or minor issues in the calculation
#End Region


#Region " Public and Private Input variables & initialisation "

        ''' <summary>
        ''' These read-only properties are backed by underscore fields that Initialize assigns;
        ''' DataAreValid may later clamp _P_downstream.
        ''' </summary>
        Friend ReadOnly Property inletStream As IPPPFluid
        Friend ReadOnly Property valveMaker As ControlValveMaker
        Friend ReadOnly Property valveTypeVal As Integer
        Friend ReadOnly Property valveTypeOpening As Double
        Friend ReadOnly Property Cv As Double
        Friend ReadOnly Property Cg As Double
        Friend ReadOnly Property C1 As Double
        Friend ReadOnly Property Km As Double
        Friend ReadOnly Property Fp As Double
        Friend ReadOnly Property Xt As Double
        Friend ReadOnly Property Kc As Double
        Friend ReadOnly Property rho_L As Double
        Friend ReadOnly Property MW_L As Double
        Friend ReadOnly Property rho_V As Double
        Friend ReadOnly Property MW_V As Double
        Friend ReadOnly Property rho_T As Double
        Friend ReadOnly Property vaporFrac As Double
        Friend ReadOnly Property P_upstream As Double
        Friend ReadOnly Property P_downstream As Double
        Friend ReadOnly Property T_upstream As Double
        Friend ReadOnly Property PvapEstimate As Double
        Friend ReadOnly Property CpCvEstimate As Double

        Friend Property cpfac As Double?
            Get
                Return _cpfac
            End Get
            Private Set(value As Double?)
                _cpfac = value
            End Set
        End Property

        ''' <summary>
        ''' Must be called before Calculate, because Calculate uses both phase calculators built
        ''' here. The inputs are stored before the calculators are created, and each calculator is
        ''' constructed with this instance.
        ''' </summary>
        Friend Sub Initialize(ByRef inletStream As IPPPFluid, _
                       calcMethod As ControlValveSizingSource, modelLiqValveChoking As Boolean, doRigorousCpCv As Boolean,
                       valveMaker As ControlValveMaker, valveTypeVal As Integer, valveTypeOpening As Double,
                       Cv As Double, Cg As Double, C1 As Double, Km As Double, Fp As Double,
                       Xt As Double, Kc As Double, rho_L As Double, MW_L As Double,
                       rho_V As Double, MW_V As Double, rho_T As Double, vaporFrac As Double,
                       P_upstream As Double, P_downstream As Double, T_upstream As Double, Pvap As Double, cpcv As Double)

            _inletStream = inletStream

            _valveMaker = valveMaker
            _valveTypeVal = valveTypeVal
            _valveTypeOpening = valveTypeOpening

            _Cv = Cv
            _Cg = Cg
            _C1 = C1
            _Km = Km
            _Fp = Fp
            _Xt = Xt
            _Kc = Kc
            _rho_L = rho_L
            _MW_L = MW_L
            _rho_V = rho_V
            _MW_V = MW_V
            _rho_T = rho_T
            _vaporFrac = vaporFrac
            _P_upstream = P_upstream
            _P_downstream = P_downstream
            _T_upstream = T_upstream
            _PvapEstimate = Pvap
            _CpCvEstimate = cpcv

            ' The cpcv estimate is used as the heat-capacity ratio gamma.
            CalculateCpfactor(cpcv)

            LiquidMassFlowCalculation = createLiquidMassFlowCalcObject(calcMethod, modelLiqValveChoking)
            VaporMassFlowCalculation = createVaporMassFlowCalcObject(calcMethod, doRigorousCpCv, valveMaker, valveTypeVal)
        End Sub

        ''' <summary>
        ''' Makes two independent choices: the choking model, and an ISA or non-ISA auxiliary liquid
        ''' calculation. For example, choking on with the ISA method gives LiquidPhase_WithChoking
        ''' using AuxLiquidCalc_ISA.
        ''' </summary>
        Private Function createLiquidMassFlowCalcObject(calcMethod As ControlValveSizingSource, modelLiqValveChoking As Boolean) As PhaseMassFlowCalculation
            Dim output As LiquidPhase_MassFlowCalculation

            If modelLiqValveChoking Then
                output = New LiquidPhase_WithChoking(Me)
            Else
                output = New LiquidPhase_NoChoking(Me)
            End If

            If calcMethod = ControlValveSizingSource.ISA Then
                output.LiquidCalc = New AuxLiquidCalc_ISA(Me)
            Else
                output.LiquidCalc = New AuxLiquidCalc_NonISA(Me)
            End If

            Return output
        End Function


        Private Function createVaporMassFlowCalcObject(calcMethod As ControlValveSizingSource, doRigorousCpCv As Boolean,
                                                       valveMaker As ControlValveMaker, valveTypeVal As Integer) As PhaseMassFlowCalculation

            ' Stays Nothing if the method is not one of the three tested, if a vendor-specific
            ' maker is not listed, or if an Introl valve type is above 11.
            Dim output As PhaseMassFlowCalculation = Nothing

            If calcMethod = ControlValveSizingSource.Universal Then
                output = New VaporPhase_Universal(Me)
            ElseIf calcMethod = ControlValveSizingSource.ISA Then
                output = New VaporPhase_ISA(Me)
            ElseIf calcMethod = ControlValveSizingSource.VendorSpecific Then
                If valveMaker = ControlValveMaker.Masoneilan Then
                    output = New VaporPhase_Masoneilan(Me)
                ElseIf valveMaker = ControlValveMaker.Mokveld Then
                    output = New VaporPhase_Mokveld(Me)
                ElseIf valveMaker = ControlValveMaker.Fisher Then
                    output = New VaporPhase_Fisher(Me)
                ElseIf valveMaker = ControlValveMaker.Introl Then
                    ' Introl valve types map to trim stages: up to 7 is single trim, 8 and 9
                    ' double, 10 and 11 triple.
                    If valveTypeVal <= 7 Then
                        output = New VaporPhase_Introl_SingleTrim(Me)
                    ElseIf valveTypeVal = 8 OrElse valveTypeVal = 9 Then
                        output = New VaporPhase_Introl_DoubleTrim(Me)
                    ElseIf valveTypeVal = 10 OrElse valveTypeVal = 11 Then
                        output = New VaporPhase_Introl_TripleTrim(Me)
                    End If
                ElseIf valveMaker = ControlValveMaker.Valtek Then
                    output = New VaporPhase_Valtek(Me)
                ElseIf valveMaker = ControlValveMaker.CCIDrag Then
                    output = New VaporPhase_CCIDrag(Me)
                End If
            End If

            Return output
        End Function

#End Region


#Region " Calculation steps "
        ''' <summary>
        ''' Each holds the last result of its phase. A phase skipped by a later Calculate keeps its
        ''' earlier value, or 0 if it never ran.
        ''' </summary>
        Protected liqMassFlow As Double = 0
        Protected vapMassFlow As Double = 0

        Protected MustOverride Function IsLiquidCalcultion() As Boolean
        Protected MustOverride Function IsVaporCalculation() As Boolean
        Protected MustOverride Function CalculateCombinedMassFlows() As Double

        ''' <summary>
        ''' Clamps the downstream pressure so the pressure drop is never negative. For example, with
        ''' 500 upstream and 600 downstream, downstream becomes 500. The result is False only if a
        ''' CalculationError is already recorded, and Calculate has just cleared the messages.
        ''' </summary>
        Protected Overridable Function DataAreValid() As Boolean
            'The downstream pressure cannot exceed the upstream pressure
            _P_downstream = Math.Min(P_downstream, P_upstream)

            Return Not StatusesMessages.ContainsValue(CalculationStatusEnum.CalculationError)  'this checks for completion 
        End Function

        ''' <summary>
        ''' Order matters: clear the messages, validate, run the liquid and/or vapor phase, combine
        ''' the flows, then report the worst status recorded.
        ''' </summary>
        Friend Overridable Function Calculate() As CalculationStatusEnum
            StatusesMessages.Clear()

            If Not DataAreValid() Then Return CalculationStatusEnum.CalculationError

            If IsLiquidCalcultion() Then
                liqMassFlow = LiquidMassFlowCalculation.CalculatePhaseMassFlow
            End If
            If IsVaporCalculation() Then
                vapMassFlow = VaporMassFlowCalculation.CalculatePhaseMassFlow
            End If

            MassFlow = CalculateCombinedMassFlows()

            'Return the combined status of the calculations
            Return mostSevereCalculationStatus()
        End Function

        ''' <summary>
        ''' Severity goes error, then warning, then OK, so a single error message outweighs any
        ''' number of warnings.
        ''' </summary>
        Private Function mostSevereCalculationStatus() As CalculationStatusEnum
            If StatusesMessages.ContainsValue(CalculationStatusEnum.CalculationError) Then Return CalculationStatusEnum.CalculationError
            If StatusesMessages.ContainsValue(CalculationStatusEnum.CalculationWarning) Then Return CalculationStatusEnum.CalculationWarning

            Return CalculationStatusEnum.CalculationOK
        End Function

#End Region

#Region " Output handling "

        ''' <summary>
        ''' The four flags must default to False before isNormal is computed. Otherwise Not applied
        ''' to Nothing would give Nothing, and isNormal could end up unset. isNormal is True only
        ''' when none of the four is True.
        ''' </summary>
        Protected Overridable Sub AssignFlags()
            SetUnassignedToFalse(isChokedFlow)

            SetUnassignedToFalse(isCavitating)

            SetUnassignedToFalse(isFlashing)

            SetUnassignedToFalse(isCritical)

            If isNormal.HasValue = False Then
                isNormal = Not isChokedFlow AndAlso Not isCavitating AndAlso Not isFlashing AndAlso Not isCritical
            End If

            SetUnassignedToFalse(vapEqnIsDominant)
        End Sub

        ''' <summary>
        ''' Runs AssignFlags first, so all the flags have values. The caller's dictionary is
        ''' replaced, not merged, by this run's messages.
        ''' </summary>
        Friend Overridable Sub PushCalculationResults(ByRef _massFlow As Double, ByRef _DELTA_PAllowable As Double,
                                                      ByRef _isChokedFlow As Boolean, ByRef _isCavitating As Boolean, ByRef _isFlashing As Boolean, ByRef _isCritical As Boolean,
                                                      ByRef _isNormal As Boolean, ByRef _vapEqnIsDominant As Boolean, ByRef _cpfac As Double,
                                                      _messages As Dictionary(Of String, CalculationStatusEnum))

            AssignFlags()

            If MassFlow.HasValue Then _massFlow = MassFlow.Value
            If DELTA_PAllowable.HasValue Then _DELTA_PAllowable = DELTA_PAllowable.Value
            If isChokedFlow.HasValue Then _isChokedFlow = isChokedFlow.Value
            If isCavitating.HasValue Then _isCavitating = isCavitating.Value
            If isFlashing.HasValue Then _isFlashing = isFlashing.Value
            If isCritical.HasValue Then _isCritical = isCritical.Value
            If isNormal.HasValue Then _isNormal = isNormal.Value
            If vapEqnIsDominant.HasValue Then _vapEqnIsDominant = vapEqnIsDominant.Value
            If cpfac.HasValue Then _cpfac = cpfac.Value

            'Copy the messages from temporary dictionary into the original one
            _messages.Clear()
            For Each message As KeyValuePair(Of String, CalculationStatusEnum) In StatusesMessages
                _messages.Add(message.Key, message.Value)
            Next
        End Sub

        ''' <summary>
        ''' ByRef lets the caller's nullable field be changed in place.
        ''' </summary>
        Protected Sub SetUnassignedToFalse(ByRef bool As Boolean?)
            If bool.HasValue = False Then bool = False
        End Sub
#End Region


#Region " Private Properties and methods "

        ''' <summary>
        ''' The cutoff, tolerances and conversion factors below are fixed values exposed as
        ''' properties so the phase calculators can share them.
        ''' </summary>
        Friend ReadOnly Property VaporFractionCutoff As Double
            Get
                Return 0.1
            End Get
        End Property

        Friend ReadOnly Property AlmostZero As Double
            Get
                Return 0.00000001
            End Get
        End Property

        Friend ReadOnly Property V_SMALL As Double
            Get
                Return 0.0000000001
            End Get
        End Property

        Friend ReadOnly Property SMALL As Double
            Get
                Return 0.000001
            End Get
        End Property

        ''' <summary>
        ''' Treats any magnitude below 1e-30 as zero, with no tolerance relative to the value's
        ''' scale.
        ''' </summary>
        Friend Shared Function zero(d As Double) As Boolean
            Return Math.Abs(d) < 1.0E-30
        End Function

        ''' <summary>
        ''' Multiply a kPa value by this to get psi. For example, 100 kPa gives about 14.5 psi.
        ''' </summary>
        Friend ReadOnly Property ConvertkPaToPsi As Double
            Get
                Return 0.145029
            End Get
        End Property

        Friend ReadOnly Property ConvertkPaToBar As Double
            Get
                Return 0.01
            End Get
        End Property


        Friend ReadOnly Property ConvertkgTolb As Double
            Get
                Return 2.2046
            End Get
        End Property

        Friend ReadOnly Property ConvertCToK_offset As Double
            Get
                Return 273.15
            End Get
        End Property

        Friend ReadOnly Property ConvertHToS As Double
            Get
                Return 3600
            End Get
        End Property

        Friend ReadOnly Property Convertlbft3Tokgm3 As Double
            Get
                Return 16.02
            End Get
        End Property

        ''' <summary>
        ''' The formula divides by gamma - 1, so gamma = 1 takes the limiting value 1.128. As gamma
        ''' approaches 1, (2/(1+gamma))^(2/(gamma-1)) tends to 1/e, so the denominator is
        ''' sqrt(0.5/e) ≈ 0.4289 and 0.4839/0.4289 ≈ 1.128. For gamma = 1.4: 0.5833 × 0.8333^5 ≈
        ''' 0.2344, whose square root is 0.4842, so cpfac ≈ 0.9994.
        ''' </summary>
        Public Sub CalculateCpfactor(gamma As Double) 'Critically Evaluated - this is fine
            If gamma <> 1 Then
                _cpfac = 0.4839 / Math.Sqrt(gamma / (1 + gamma) * (2 / (1 + gamma)) ^ (2 / (gamma - 1)))
            Else
                _cpfac = 1.128
            End If
        End Sub
#End Region

    End Class

End Namespace
