' Provides the shared pipeline for maker-specific vapor formulas. The constructor stores converted
' copies of mfc's pressures. CalculatePhaseMassFlow derives AV, z, the pressure ratio, the drop
' and an opening term, hands them to the subclass's vaporMassFlow, and converts the result with
' ConvertkgTolb. CalculateCf, CalculateG, CalculateZ and T_inKelvin are helpers for the
' subclasses.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    Friend MustInherit Class VaporPhase_ValveSpecific
        Inherits PhaseMassFlowCalculation

        Protected P_upstream, P_downstream As Double
        Protected Const FLUNITS As Double = 27.32

        Protected MustOverride Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
            With mfc
                Dim barConversion As Double = .ConvertkPaToBar / .ConvertkPaToPsi
                ' These fields are copied once here, so later changes to mfc pressures do not
                ' reach them.
                P_upstream = .P_upstream * barConversion
                P_downstream = .P_downstream * barConversion
            End With
        End Sub

        Friend Overrides Function CalculatePhaseMassFlow() As Double 'Critically Evaluated - this is fine
            Dim massFlow As Double
            With mfc
                'Static equations
                Dim AV As Double = FLUNITS * .Cv

                'Volatile parameters
                Dim z As Double = CalculateZ(.T_upstream, P_upstream)
                Dim CpCv As Double = .CpCvEstimate
                Dim pr As Double
                ' A near-zero upstream pressure defaults the ratio to 1.
                If .P_upstream > .SMALL Then pr = P_downstream / P_upstream Else pr = 1
                ' Abs and V_SMALL keep deltaP strictly positive even when downstream pressure
                ' exceeds upstream.
                Dim deltaP As Double = Math.Abs(P_upstream - P_downstream) + .V_SMALL
                Dim pcv As Double = Math.Sqrt(Math.Abs(.valveTypeOpening))
                ' For example, an opening of 0.25 gives pcv 0.5, and any opening above 1 is capped
                ' at 1.
                If pcv > 1 Then pcv = 1

                'Functional equations
                massFlow = vaporMassFlow(z, AV, CpCv, pr, deltaP, pcv) * .ConvertkgTolb
            End With
            Return massFlow
        End Function

        Protected Function CalculateCf(pcv As Double) As Double
            ' The Cf formula is chosen by valveMaker and valveTypeVal, then evaluated at pcv.
            Return CfCalculation.GetCfCalculation(mfc.valveMaker, mfc.valveTypeVal).Calculate(pcv)
        End Function

        Protected Function CalculateG() As Double
            With mfc
                Return .MW_V / 28.96
            End With
        End Function

        Protected Function CalculateZ(T_inC As Double, P_inBar As Double) As Double
            Dim P_inKPa As Double = P_inBar / mfc.ConvertkPaToBar
            ' TPFlash changes inletStream's state, so each call here flashes the shared inlet
            ' stream before its Z factor is read.
            mfc.inletStream.TPFlash(T_inC, P_inKPa)
            Return mfc.inletStream.VaporZFactor()
        End Function

        Protected ReadOnly Property T_inKelvin As Double
            Get
                ' Adds ConvertCToK_offset to mfc.T_upstream on every read.
                Return mfc.T_upstream + mfc.ConvertCToK_offset
            End Get
        End Property

    End Class

End Namespace
