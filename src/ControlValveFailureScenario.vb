' Computes a control valve's mass flow and flow-regime flags by handing the work to a
' MassFlowCalculation chosen by the rigorous flag. The object is created and then initialized with
' every valve and fluid input. It is then calculated and finally asked to copy its results into
' the caller's ByRef arguments and message dictionary, in that order.
Imports PSVSizingEngine.ControlValveSizing



Public Class ControlValveFailureScenario
			'core equation design decision
			Public Shared Function CalculateMassFlow(ByRef massFlow As Double, ByRef DELTA_PAllowable As Double, ByRef isChokedFlow As Boolean, ByRef isCavitating As Boolean, ByRef isFlashing As Boolean, ByRef isCritical As Boolean, ByRef isNormal As Boolean, ByRef vapEqnDominant As Boolean, ByRef cpfac As Double, Messages As Dictionary(Of String, CalculationStatusEnum), inletStream As IPPPFluid, calcMethod As ControlValveSizingSource, valveMakerVal As ControlValveMaker, valveTypeVal As Integer, valveTypeOpening As Double, Cv As Double, Cg As Double, C1 As Double, Km As Double, Fp As Double, Xt As Double, Kc As Double, rho_L As Double, MW_L As Double, rho_V As Double, MW_V As Double, rho_T As Double, vaporFrac As Double, P_upstream As Double, P_downstream As Double, T_upstream As Double, Pvap As Double, cpcv As Double, modelLiqValveChoking As Boolean, doRigorousCalc As Boolean, doRigorousCpCv As Boolean) As CalculationStatusEnum
					Dim mfc As MassFlowCalculation = createCalculationObject(doRigorousCalc)
					mfc.Initialize(inletStream, calcMethod, modelLiqValveChoking, doRigorousCalc, valveMakerVal, valveTypeVal, valveTypeOpening, Cv, Cg, C1, Km, Fp, Xt, Kc, rho_L, MW_L, rho_V, MW_V, rho_T, vaporFrac, P_upstream, P_downstream, T_upstream, Pvap, cpcv)
					' Calculate must follow Initialize and precede PushCalculationResults, because
					' the values copied out are the ones this step produces.
					Dim status As CalculationStatusEnum = mfc.Calculate()
					mfc.PushCalculationResults(massFlow, DELTA_PAllowable, isChokedFlow, isCavitating, isFlashing, isCritical, isNormal, vapEqnDominant, cpfac, Messages)

					Return status
				End Function

				Private Shared Function createCalculationObject(doRigorousCalc As Boolean) As MassFlowCalculation

					' True selects the rigorous model and False the simple one; the caller sees
					' either only through the MassFlowCalculation base type.
					If doRigorousCalc Then
						Return New RigorousMassFlowCalculation

					Else
						Return New SimpleMassFlowCalculation

					End If

				End Function

End Class
