Option Explicit On
Imports System.Math
Imports System.Collections.Generic

Public Class FireScenario

	#Region "Dimensionless Velocity Calculation (Tree 02.05.03)"

	''' <summary>
	''' Only ChurnTurbulent and Bubbly are accepted. Any other regime throws instead of
	''' returning an error status.
	''' </summary>
	Friend Shared Function CalculateDimensionlessSuperficialVelocity(ByRef superficialVaporVelocity_m_s As Double, ByRef bubbleRiseVelocity_m_s As Double, ByRef dimensionlessSuperficialVelocity As Double, _
																	 vaporRate_kg_h As Double, vaporDensity_kg_m3 As Double, liquidDensity_kg_mg3 As Double, liquidSurfaceTension_dyn_cm As Double, vesselCrossArea_m2 As Double, _
																	 regime As DisengagementRegime, ByRef errMsg As String) As CalculationStatusEnum

		Dim regimeConstant As Double = Double.NaN
		Select Case regime
			Case regime.ChurnTurbulent
				''Ref.[2]: Eq (2.26)
				regimeConstant = 1.53
			Case regime.Bubbly
				''Ref.[2]:Eq (2.27)
				regimeConstant = 1.18
			Case Else
				Throw New ArgumentOutOfRangeException(NameOf(regime))
		End Select

		' kg/h ÷ 3600 gives kg/s, ÷ density gives m³/s, and ÷ area gives m/s. For example,
		' 3600 kg/h, 2 kg/m³ and 1 m² give 0.5 m/s.
		superficialVaporVelocity_m_s = (vaporRate_kg_h / 3600) / vaporDensity_kg_m3 / vesselCrossArea_m2

		bubbleRiseVelocity_m_s = U_inf(vaporDensity_kg_m3, liquidDensity_kg_mg3, liquidSurfaceTension_dyn_cm, regimeConstant)

		' A zero rise velocity makes this infinite. This function always returns CalculationOK
		' and never writes errMsg.
		dimensionlessSuperficialVelocity = superficialVaporVelocity_m_s / bubbleRiseVelocity_m_s

		Return CalculationStatusEnum.CalculationOK
	End Function

	Private Shared Function U_inf(vaporDensity_kg_m3 As Double, liquidDensity_kg_mg3 As Double, liquidSurfaceTension_dyn_cm As Double, regimeConstant As Double) As Double
		''Ref.[2]: Eq (2.25) - Bubble Rise Velocity
		Dim liquidSurfaceTension_N_m As Double = liquidSurfaceTension_dyn_cm * dyncm_to_Nm
		' For example, σ = 0.02 N/m, ρl = 800 and ρv = 10 give (154.9)^0.25 / 28.28 = 0.1247,
		' which is 0.191 m/s churn-turbulent or 0.147 m/s bubbly. If ρv exceeds ρl, the
		' negative base makes Pow return NaN.
		Return regimeConstant * Pow(liquidSurfaceTension_N_m * g * (liquidDensity_kg_mg3 - vaporDensity_kg_m3), 0.25) / Sqrt(liquidDensity_kg_mg3)
	End Function

	Friend Shared Function _CalculateTwoPhaseVaporFraction(surfaceVoidFraction As Double, vaporDensity_kg_m3 As Double, liquidDensity_kg_m3 As Double) As Double
		''Ref.[2]: Eq (2.28) - Surface Vapor Mass Fraction
		Dim twoPhaseVoidFraction As Double = surfaceVoidFraction

		Dim twoPhaseMassFraction As Double

		' For example, α = 0.5, ρv = 10 and ρl = 800 give 5 / (5 + 400) = 0.0123.
		twoPhaseMassFraction = _
			twoPhaseVoidFraction * vaporDensity_kg_m3 / _
			(twoPhaseVoidFraction * vaporDensity_kg_m3 + _
			(1.0# - twoPhaseVoidFraction) * liquidDensity_kg_m3)

		Return twoPhaseMassFraction
	End Function

	Public Shared Function CalculateDisengagement(ByRef superficialVaporVelocity_m_s As Double, ByRef bubbleRiseVelocity_m_s As Double, _
												  ByRef onsetLiquidLevelForSwell As Double, ByRef onsetLiquidLevelForEntrainment As Double, ByRef onsetLiquidLevel As Double, _
												  ByRef isTwoPhaseFlow As Boolean, ByRef initialTwoPhaseMassFraction As Double, ByRef finalTwoPhaseMassFraction As Double, _
												  vesselShape As VesselTypeEnum, vesselHeadType As FIREHeadTypeEnum, vesselDiameter_m As Double, vesselTanTan_m As Double, vesselLiquidLevel_m As Double, _
												  vaporRate_kg_h As Double, vaporDensity_kg_m3 As Double, liquidDensity_kg_m3 As Double, liquidSurfaceTension_dyn_cm As Double, _
												  disengagementRegime As DisengagementRegime, vesselFlowModelType As DisengagementVesselFlowModel, C0 As Double, ByRef errMsg As String) As CalculationStatusEnum

		' Outputs start as NaN so that every early return leaves a NaN rather than a value
		' from an earlier call.
		superficialVaporVelocity_m_s = Double.NaN
		bubbleRiseVelocity_m_s = Double.NaN
		initialTwoPhaseMassFraction = Double.NaN
		onsetLiquidLevelForSwell = Double.NaN
		onsetLiquidLevelForEntrainment = Double.NaN
		onsetLiquidLevel = Double.NaN

		Dim totalVoidFractionForSwell As Double = Double.NaN
		Dim onsetVoidFractionForEntrainment As Double = Double.NaN
		Dim onsetVoidFraction As Double = Double.NaN
		Dim regimeModel As DisengagementModel
		Dim vesselFlowModel As VesselModel
		Select Case disengagementRegime
			Case DisengagementRegime.ChurnTurbulent
				regimeModel = New ChurnTurbulentModel
				Select Case vesselFlowModelType
					Case DisengagementVesselFlowModel.TotalBoiling
						vesselFlowModel = New TotalBoilingCTModel
					Case DisengagementVesselFlowModel.WallBoiling
						vesselFlowModel = New WallBoilingCTModel
					Case Else
						Throw New ArgumentOutOfRangeException(NameOf(vesselFlowModelType))
				End Select
			Case DisengagementRegime.Bubbly
				regimeModel = New BubblyModel
				Select Case vesselFlowModelType
					' The bubbly regime uses one vessel model for both total and wall boiling.
					Case DisengagementVesselFlowModel.TotalBoiling, DisengagementVesselFlowModel.WallBoiling
						vesselFlowModel = New BubblyVesselModel
					Case Else
						Throw New ArgumentOutOfRangeException(NameOf(vesselFlowModelType))
				End Select
			Case Else
				Throw New ArgumentOutOfRangeException(NameOf(disengagementRegime))
		End Select

		Dim vesselWithLiquid As VesselGeometry
		Select Case vesselShape
			Case VesselTypeEnum.Horizontal
				vesselWithLiquid = New HorizontalVessel(vesselDiameter_m, vesselTanTan_m)
			' Vertical vessels with and without a bottom head share one geometry model.
			Case VesselTypeEnum.Vertical_BotHead, VesselTypeEnum.Vertical_NoBotHead
				vesselWithLiquid = New VerticalVessel(vesselDiameter_m, vesselTanTan_m)
			Case VesselTypeEnum.Sphere
				vesselWithLiquid = New SphericalVessel(vesselDiameter_m)
			Case Else
				Throw New ArgumentOutOfRangeException(NameOf(vesselShape))
		End Select

		''STEP 01 : Use Superficial Vapor Velocity to determine regime
		Dim dimensionlessSuperficialVelocity As Double = Double.NaN

		''STEP 02 : Calculate Void Fraction for Entrainment
		''Ref.[2]: Eq (2.18)
		''Ref.[2]: Eq (2.19) Steady State Assumption
		Dim calcStatus As CalculationStatusEnum = _
			CalculateDimensionlessSuperficialVelocity( _
				superficialVaporVelocity_m_s, bubbleRiseVelocity_m_s, dimensionlessSuperficialVelocity, _
				vaporRate_kg_h, vaporDensity_kg_m3, liquidDensity_kg_m3, liquidSurfaceTension_dyn_cm, vesselWithLiquid.CalculateCrossSectionalArea_m2, _
				disengagementRegime, errMsg)

		' Only CalculationError stops here. Warnings continue.
		If calcStatus = CalculationStatusEnum.CalculationError Then
			Return calcStatus
		End If

		''Ref.[2]: Eq (2.30)
		onsetVoidFractionForEntrainment = regimeModel.OnsetVoidFractionForEntrainment(vaporDensity_kg_m3, liquidDensity_kg_m3, vesselWithLiquid.Height_m, vesselWithLiquid.CalculateCrossSectionalArea_m2, dimensionlessSuperficialVelocity)

		' An onset void fraction of 1 or more leaves no vapour space, so the case is rejected
		' before swell is computed.
		If (onsetVoidFractionForEntrainment >= 1.0#) Then
			errMsg = My.Resources.FireDisengagementFlowTooHighForEntrainment
			Return CalculationStatusEnum.CalculationError
		End If

		''STEP 03 : Determine Swell (average void fraction)
		totalVoidFractionForSwell = vesselFlowModel.OnsetVoidFractionForSwell(dimensionlessSuperficialVelocity, vesselShape, C0)

		' Swell applies only to the part not already taken by entrainment. For example, 0.2 +
		' 0.3 × (1 − 0.2) = 0.44.
		onsetVoidFraction = onsetVoidFractionForEntrainment + _
							totalVoidFractionForSwell * (1.0# - onsetVoidFractionForEntrainment)

		''STEP 04 : Liquid Level Verses Two Phase Level
		Dim voidFraction As Double = _
			_CalculateVesselVoidFraction(vesselShape, vesselHeadType, _
									vesselDiameter_m, vesselTanTan_m, vesselLiquidLevel_m)

		' Any NaN in either void fraction makes this comparison False, so the case is then
		' treated as single-phase.
		isTwoPhaseFlow = (voidFraction < onsetVoidFraction)

		If Not Double.IsNaN(totalVoidFractionForSwell) Then
			onsetLiquidLevelForSwell = _CalculateLevelFromVoidFraction(vesselShape, vesselHeadType, vesselDiameter_m, vesselTanTan_m, totalVoidFractionForSwell)
		End If

		If Not Double.IsNaN(onsetVoidFractionForEntrainment) Then
			onsetLiquidLevelForEntrainment = _CalculateLevelFromVoidFraction(vesselShape, vesselHeadType, vesselDiameter_m, vesselTanTan_m, onsetVoidFractionForEntrainment)
		End If

		If Not Double.IsNaN(onsetVoidFraction) Then
			onsetLiquidLevel = _CalculateLevelFromVoidFraction(vesselShape, vesselHeadType, vesselDiameter_m, vesselTanTan_m, onsetVoidFraction)
		End If

		' Single-phase results return here, leaving both mass fractions as they were on entry.
		If Not isTwoPhaseFlow Then
			Return calcStatus
		End If

		''STEP 05 : Calculate the initial two phase vapor mass fraction in Vessel

		Dim initialVaporMassFraction As Double = _
			regimeModel.CalculateSurfaceVaporMassFraction( _
				voidFraction, vaporDensity_kg_m3, liquidDensity_kg_m3, C0)
		Dim finalVaporMassFraction As Double = _
			regimeModel.CalculateSurfaceVaporMassFraction( _
				totalVoidFractionForSwell, vaporDensity_kg_m3, liquidDensity_kg_m3, C0)

		If initialVaporMassFraction < 0 Then
			errMsg = My.Resources.FireDisengagementVaporFraction
			calcStatus = CalculationStatusEnum.CalculationWarning
		ElseIf initialVaporMassFraction > 1 Then
			' Only the initial fraction is tested. When it exceeds 1, both outputs are forced
			' to all-vapour. A negative fraction leaves them unset.
			errMsg = My.Resources.FireDisengagementVaporFractionAllVapor
			calcStatus = CalculationStatusEnum.CalculationWarning
			initialTwoPhaseMassFraction = 1.0#
			finalTwoPhaseMassFraction = 1.0#
		Else
			initialTwoPhaseMassFraction = initialVaporMassFraction
			finalTwoPhaseMassFraction = finalVaporMassFraction
		End If

		Return calcStatus
	End Function

	Private Shared Function _CalculateVesselVoidFraction( _
							vesselShape As VesselTypeEnum, vesselHeadType As FIREHeadTypeEnum, vesselDiameter_m As Double, vesselTanTan_m As Double, vesselLiquidLevel_m As Double) As Double
		' Vertical vessels use tan-tan length as height, and all others use the diameter. For
		' vertical vessels the reference volume therefore stops at the top tangent.
		Dim vesselHeight As Double = _
			If(vesselShape = VesselTypeEnum.Vertical_BotHead Or vesselShape = VesselTypeEnum.Vertical_NoBotHead, vesselTanTan_m, vesselDiameter_m)
		Dim vesselVolume As Double = _
			PartialVolume( _
				vesselShape, vesselHeadType, _
				vesselTanTan_m, vesselDiameter_m, vesselHeight)
		Dim vesselLiquidVolume As Double = _
			PartialVolume( _
				vesselShape, vesselHeadType, _
				vesselTanTan_m, vesselDiameter_m, vesselLiquidLevel_m)
		' Void fraction is 1 for an empty vessel and 0 at the reference height. A zero
		' reference volume gives NaN.
		Return 1.0# - vesselLiquidVolume / vesselVolume
	End Function

	Private Shared Function _CalculateLevelFromVoidFraction(vesselShape As VesselTypeEnum, vesselHeadType As FIREHeadTypeEnum, vesselDiameter_m As Double, vesselTanTan_m As Double, voidFraction As Double) As Double
		Dim vesselHeight As Double = _
			If(vesselShape = VesselTypeEnum.Vertical_BotHead Or vesselShape = VesselTypeEnum.Vertical_NoBotHead, vesselTanTan_m, vesselDiameter_m)

		' Levels are measured from the bottom tangent. The search bracket extends into each
		' head by its depth: D/4 for 2:1 ellipsoidal and D/2 for hemispherical. For example, D
		' = 2 and tan-tan = 6 give a bracket of −0.5 to 6.5.
		Dim tangentLevel As Double = vesselHeight
		Dim low As Double = 0.0#
		Dim high As Double = vesselHeight

		If vesselShape = VesselTypeEnum.Vertical_BotHead OrElse vesselShape = VesselTypeEnum.Vertical_NoBotHead Then
			Select Case vesselHeadType
				Case FIREHeadTypeEnum.Ellipsoidal
					low -= 0.25 * vesselDiameter_m
					high += 0.25 * vesselDiameter_m

				Case FIREHeadTypeEnum.Hemispherical
					low -= 0.5 * vesselDiameter_m
					high += 0.5 * vesselDiameter_m
			End Select
		End If

		' This volume is taken at the top of the upper head, so a void fraction of 0 means a
		' full vessel including heads.
		Dim vesselVolume As Double = _
			PartialVolume( _
				vesselShape, vesselHeadType, _
				vesselTanTan_m, vesselDiameter_m, high)
		Dim liquidVolume As Double = (1.0# - voidFraction) * vesselVolume

		Dim fractionToLevelModel As Func(Of Double, Double) = _
			Function(_liquidLevel_m As Double)
				Return liquidVolume - _
					   PartialVolume( _
						vesselShape, vesselHeadType, _
						vesselTanTan_m, vesselDiameter_m, _
						_liquidLevel_m)
			End Function

		Dim levelGuess As Double = 0.5 * high

		' The root is capped at the top tangent. Exceptions from RootFinder are not caught
		' here, unlike in CalculateAreaFromVolume.
		Dim result As Double = _
			Math.Min( _
				RootFinder.FindRoot(fractionToLevelModel, levelGuess, low, high, 0.0, Nothing, 0.000001), _
				tangentLevel)

		Return result
	End Function

	Public Shared Function CalculateDisengagementTwoPhaseRequirement(ByRef requiredArea_in2 As Double, ByRef requiredRelief_kgh As Double, _
																	 ByRef requiredReliefVaporFraction As Double, ByRef relievingTemp_C As Double, _
																	 fluid As IPPPFluid, setPressure_kPa As Double, fullOpenPressure_kPa As Double, finalReliefPressure_kPa As Double, _
																	 vesselShape As VesselTypeEnum, vesselHeadType As FIREHeadTypeEnum, vesselDiameter_m As Double, vesselTanTan_m As Double, vesselElevation_m As Double, vesselLiquidLevel_m As Double, maxFlameHeight_m As Double, additionalPipingArea_pct As Double, isAdequateDrainage As Boolean, wettedAreaExponent As Double, _
																	 isCalculateLatentHeat As Boolean, latentHeat_kJkg As Double, isCalculatedF As Boolean, F As Double, insulationConductivity_USC As Double, insulationThickness_in As Double, _
																	 disengagementRegime As DisengagementRegime, vesselFlowModelType As DisengagementVesselFlowModel, C0 As Double, _
																	 valveType As ValveTypeEnum, isCalculatedKb As Boolean, Kb As Double, Kc As Double, Kd As Double, Kv As Double, totalBackpressure_psia As Double, _
																	 atmPressure_kPa As Double, ByRef errMsg As String) As CalculationStatusEnum
		Dim success As Boolean = True
		''"Intialize" various constants and parameters.
		requiredArea_in2 = Double.NaN
		requiredRelief_kgh = Double.NaN

		Dim flameHeight As Double
		' This full height is passed as the liquid level to Calculate_Fire_Area, so the wetted
		' area is limited only by the flame height and the vessel top.
		If vesselShape = VesselTypeEnum.Vertical_BotHead Or vesselShape = VesselTypeEnum.Vertical_NoBotHead Then
			flameHeight = vesselTanTan_m
		Else
			flameHeight = vesselDiameter_m
		End If

		Dim vesselVolume As Double = _
			TotalVolume(vesselShape, vesselDiameter_m, vesselTanTan_m, vesselHeadType)
		Dim partialLiquidVolume As Double = _
			PartialVolume(vesselShape, vesselHeadType, _
						  vesselTanTan_m, vesselDiameter_m, vesselLiquidLevel_m)
		Dim partialVaporVolume As Double = _
			vesselVolume - partialLiquidVolume

		Dim liquidMass_kg As Double = _
			partialLiquidVolume * fluid.LiquidMassDensity

		Dim vaporMass_kg As Double = _
			partialVaporVolume * fluid.VaporMassDensity
		' A NaN vapour density means there is no vapour phase. Zeroing the mass keeps
		' totalMass and the mole fraction finite.
		If Double.IsNaN(vaporMass_kg) Then
			''KLUDGE: No vapor
			vaporMass_kg = 0.0#
		End If
		Dim totalMass_kg As Double = liquidMass_kg + vaporMass_kg

		Dim liquidMoles_kgmol As Double = liquidMass_kg / fluid.LiquidMolecularWeight
		Dim vaporMoles_kgmol As Double = vaporMass_kg / fluid.VaporMolecularWeight
		If Double.IsNaN(vaporMoles_kgmol) Then
			''KLUDGE: No vapor
			vaporMoles_kgmol = 0.0#
		End If

		Dim overallDensity_kgm3 As Double = totalMass_kg / vesselVolume

		' If both mole counts are zero, this is NaN.
		Dim initialVaporMoleFraction As Double = vaporMoles_kgmol / (liquidMoles_kgmol + vaporMoles_kgmol)

		''STEP 01: Check if Disengagement Calculation is Necessary
		If partialVaporVolume > 0.0# Then
			' The Not (x > 0) form also rejects a NaN vapour fraction. Whenever any vapour
			' space exists, the fluid must be strictly two-phase.
			If (Not (fluid.VaporFraction() > 0.0#) OrElse Not (fluid.VaporFraction() < 1.0#)) Then
				errMsg = My.Resources.FireDisengagementAllLiquid
				Return CalculationStatusEnum.CalculationError
			End If
		End If

		fluid.SetLiquidVaporRatio(initialVaporMoleFraction)

		' The whole inventory is flashed at full-open pressure at the vessel's overall
		' density.
		If Not FluidExtensions.ConstantDensityFlash( _
			fluid, fullOpenPressure_kPa, overallDensity_kgm3, success) Then

			errMsg = My.Resources.FireDisengagementIsochoricFailed
			Return CalculationStatusEnum.CalculationError
		End If

		' This is the liquid-phase volume after the isochoric flash: liquid moles × liquid
		' molecular weight ÷ liquid density.
		Dim initialVaporVolume As Double = _
			(1.0# - fluid.VaporFraction()) * (vaporMoles_kgmol + liquidMoles_kgmol) * _
			fluid.LiquidMolecularWeight / fluid.LiquidMassDensity

		Dim noVaporVoidFraction As Double = 1.0# - initialVaporVolume / vesselVolume
		Dim noVaporLevel_m As Double = _
			_CalculateLevelFromVoidFraction(vesselShape, vesselHeadType, _
											vesselDiameter_m, vesselTanTan_m, _
											noVaporVoidFraction)
		Dim noVaporMass_kg As Double = initialVaporVolume * fluid.LiquidMassDensity


		' A vapour fraction of 0.0001 is used as the bubble point at full-open pressure.
		If Not fluid.PVFlashLiquid(fullOpenPressure_kPa, 0.0001) Then
			errMsg = My.Resources.FireDisengagementBubblePointFailed
			Return CalculationStatusEnum.CalculationError
		End If

		If Not FluidExtensions.ConstantDensityFlash( _
			fluid, fullOpenPressure_kPa, noVaporMass_kg / vesselVolume, success) Then

			errMsg = My.Resources.FireDisengagementIsochoricFailed
			Return CalculationStatusEnum.CalculationError
		End If

		Dim liquidOnlyVolume As Double = (1.0# - FluidExtensions.VaporVolumeFraction(fluid)) * vesselVolume
		' This holds the vapour volume fraction of the vessel, not a volume in m³. It is
		' passed on below and compared at the disengagement check as a void fraction.
		Dim vaporOnlyVolume_m3 As Double = FluidExtensions.VaporVolumeFraction(fluid)
		Dim liquidLevel As Double = _
			_CalculateLevelFromVoidFraction( _
					vesselShape, vesselHeadType, _
					vesselDiameter_m, vesselTanTan_m, _
					vaporOnlyVolume_m3)

		Dim liquidLoadMoles As Double = liquidOnlyVolume * fluid.LiquidMassDensity / fluid.LiquidMolecularWeight
		Dim vaporLoadMoles As Double = _
			(vesselVolume - liquidOnlyVolume) * _
			fluid.VaporMassDensity / fluid.VaporMolecularWeight

		''STEP 04: Retrieve vaporization density/molecular weight

		Dim liquidMolecularWeight As Double = fluid.LiquidMolecularWeight
		' Molecular weights are read now because the flashes below change the fluid state.
		Dim vaporMolecularWeight As Double = fluid.VaporMolecularWeight


		''STEP 03: Flash Fluid to determine its condition at the bubble point
		fluid.StoreOverallFractions()

		' The overall enthalpy is saved so that PHFlash can return the fluid to this state
		' after each bubble-point flash.
		Dim overallMolarEnthalpy As Double = FluidExtensions.OverallMolarEnthalpy(fluid)

		''Step 04 (pulled forward)
		Dim vaporOnlyDensity As Double = fluid.VaporMassDensity
		If isCalculateLatentHeat Then
			If Not fluid.PVFlashLiquid(fullOpenPressure_kPa, 0.0001) Then
				errMsg = My.Resources.FireDisengagementBubblePointFailed
				Return CalculationStatusEnum.CalculationError
			End If

			''Step 04 (pulled down)
			If Double.IsNaN(vaporOnlyDensity) Then
				' When the isochoric state has no vapour phase, the vapour density and
				' molecular weight are taken from the bubble-point flash instead.
				vaporOnlyDensity = fluid.VaporMassDensity
				vaporMolecularWeight = fluid.VaporMolecularWeight
			End If

			' A calculated latent heat overwrites the caller's value. Otherwise
			' latentHeat_kJkg is used as given.
			latentHeat_kJkg = FluidExtensions.CalculateLatentHeat(fluid, 0.0#, 0.0002, True)

			fluid.RevertOverallFractions()
			fluid.PHFlash(fullOpenPressure_kPa, overallMolarEnthalpy)
		Else
			If Double.IsNaN(vaporOnlyDensity) Then
				If Not fluid.PVFlashLiquid(fullOpenPressure_kPa, 0.0001) Then
					errMsg = My.Resources.FireDisengagementBubblePointFailed
					Return CalculationStatusEnum.CalculationError
				End If

				vaporOnlyDensity = fluid.VaporMassDensity
				vaporMolecularWeight = fluid.VaporMolecularWeight

				fluid.RevertOverallFractions()
				fluid.PHFlash(fullOpenPressure_kPa, overallMolarEnthalpy)
			End If
		End If

		''STEP 06: Calculate Fire heat input

		Dim fireArea_m2 As Double = Double.NaN
		If Calculate_Fire_Area(fireArea_m2, _
							   vesselShape, True, (additionalPipingArea_pct > 0.0#), 1, _
							   maxFlameHeight_m, _
							   vesselTanTan_m, vesselElevation_m, flameHeight, vesselDiameter_m, _
							   additionalPipingArea_pct, vesselHeadType, _
							   FireAreaStandard.Api521, _
							   errMsg) = CalculationStatusEnum.CalculationError Then
			Return CalculationStatusEnum.CalculationError
		End If

		Dim heatInput_USC As Double = Double.NaN
		If FireHeatInput(heatInput_USC, isAdequateDrainage, isCalculatedF, F, insulationConductivity_USC, insulationThickness_in, _
						 fluid.Temperature, fireArea_m2, 1, wettedAreaExponent, errMsg) = CalculationStatusEnum.CalculationError Then
			Return CalculationStatusEnum.CalculationError
		End If

		''Then convert to SI
		Dim heatInput As Double = heatInput_USC * BTU_to_kJ

		' heatInput is in kJ/h, so with latent heat in kJ/kg this quotient is in kg/h, which
		' matches the vaporRate_kg_h argument it is passed to. For example, 1,055,056 kJ/h /
		' 300 kJ/kg gives 3517 kg/h. A zero latent heat makes it infinite.
		Dim disengagementVaporMassRate_kg_s As Double = heatInput / latentHeat_kJkg

		''STEP 07 : Using the Disengagement Vessel Entry Point "up" the Disengagement tree to determine the heat input to vapor
		Dim releivingFlowRegimeSuperficialVelocity_m_s As Double = Double.NaN
		Dim releivingFlowRegimeBubbleRiseVelocity_m_s As Double = Double.NaN
		Dim relievingFlowOnsetLiquidLevelForSwell As Double = Double.NaN
		Dim relievingFlowOnsetLiquidLevelForEntrainement As Double = Double.NaN
		Dim relievingFlowOnsetLiquidLevel As Double = Double.NaN
		Dim relievingRegimeIsTwoPhaseFlow As Boolean = Nothing
		Dim relievingRegimeInitialTwoPhaseMassFraction As Double = Double.NaN
		Dim relievingRegimeFinalTwoPhaseMassFraction As Double = Double.NaN

		' The level from the liquid-only isochoric state is used here, not the caller's
		' vesselLiquidLevel_m.
		If CalculateDisengagement( _
			releivingFlowRegimeSuperficialVelocity_m_s, releivingFlowRegimeBubbleRiseVelocity_m_s, _
			relievingFlowOnsetLiquidLevelForSwell, relievingFlowOnsetLiquidLevelForEntrainement, relievingFlowOnsetLiquidLevel, relievingRegimeIsTwoPhaseFlow, _
			relievingRegimeInitialTwoPhaseMassFraction, relievingRegimeFinalTwoPhaseMassFraction, _
			vesselShape, vesselHeadType, vesselDiameter_m, vesselTanTan_m, liquidLevel, disengagementVaporMassRate_kg_s, vaporOnlyDensity, fluid.LiquidMassDensity, fluid.LiquidSurfaceTension, _
			disengagementRegime, vesselFlowModelType, C0, errMsg) = CalculationStatusEnum.CalculationError Then
			Return CalculationStatusEnum.CalculationError
		End If

		''STEP 08 : Determine Volumes

		Dim disengagedLiquidVolume As Double = PartialVolume(vesselShape, vesselHeadType, vesselTanTan_m, vesselDiameter_m, relievingFlowOnsetLiquidLevelForSwell)
		Dim entrainedVaporVolume As Double = PartialVolume(vesselShape, vesselHeadType, vesselTanTan_m, vesselDiameter_m, relievingFlowOnsetLiquidLevelForEntrainement)
		Dim liquidLevelVolume As Double = PartialVolume(vesselShape, vesselHeadType, vesselTanTan_m, vesselDiameter_m, relievingFlowOnsetLiquidLevel)

		Dim disengagedVesselLiquidFraction As Double = disengagedLiquidVolume / vesselVolume
		Dim entrainedVesselLiquidFraction As Double = entrainedVaporVolume / vesselVolume

		''The fluid is fully disengaged at full relief flow
		If 1.0# - liquidLevelVolume / vesselVolume <= vaporOnlyVolume_m3 Then
			' When even the onset level leaves no more void than the vapour-only fraction, no
			' two-phase relief is needed and the result is zero area with a warning. A NaN
			' level skips this test.
			requiredArea_in2 = 0.0#
			requiredRelief_kgh = 0.0#
			errMsg = My.Resources.FireDisengagementDisengagedAtFullFlow
			Return CalculationStatusEnum.CalculationWarning
		End If

		''STEP 09 : Calculate the Enthalpy Balance

		Dim disengagedLiquidMass_kg As Double = _
			(liquidOnlyVolume - liquidLevelVolume) * fluid.LiquidMassDensity
		Dim disengagedLiquidMoles_kgmol As Double = _
			disengagedLiquidMass_kg / fluid.LiquidMolecularWeight
		Dim enthalpyOutput As Double = disengagedLiquidMass_kg * fluid.LiquidMassEnthalpy
		Dim initialTwoPhaseSurfaceMassFraction As Double = _
			Max(relievingRegimeInitialTwoPhaseMassFraction, relievingRegimeFinalTwoPhaseMassFraction)
		' Mass fraction x is converted to a mole fraction. For example, x = 0.1, Mv = 44 and
		' Ml = 100 give 0.00227 / (0.00227 + 0.009) = 0.2016.
		Dim initialTwoPhaseMolarFraction As Double = _
				   initialTwoPhaseSurfaceMassFraction / vaporMolecularWeight / _
				   (initialTwoPhaseSurfaceMassFraction / vaporMolecularWeight + _
					(1.0# - initialTwoPhaseSurfaceMassFraction) / liquidMolecularWeight)
		Dim enthalpyDifference As Double = _
			noVaporMass_kg * fluid.OverallMassEnthalpy - enthalpyOutput

		''STEP 10 - Calculate the Relief Conditions
		If Not fluid.PVFlashLiquid(fullOpenPressure_kPa, initialTwoPhaseMolarFraction) Then
			errMsg = My.Resources.FireDisengagementVaporFractionFlashFailed
			Return CalculationStatusEnum.CalculationError
		End If

		relievingTemp_C = fluid.Temperature()

		' The relief composition must be stored before RevertOverallFractions restores the
		' overall composition.
		fluid.StoreFireFractions(FluidPhaseSelection.Overall)

		fluid.RevertOverallFractions()
		fluid.PHFlash(fullOpenPressure_kPa, overallMolarEnthalpy)

		' The disengaged liquid leaves, so it is removed from the mole total. For example, 2
		' vapour, 10 liquid and 4 disengaged give 2/8 = 0.25.
		Dim secondVaporFraction As Double = _
			vaporLoadMoles / _
			(vaporLoadMoles + liquidLoadMoles - disengagedLiquidMoles_kgmol)
		fluid.SetLiquidVaporRatio(secondVaporFraction)

		' This is a second isochoric flash at final relief pressure with the disengaged mass
		' removed from the inventory.
		If Not FluidExtensions.ConstantDensityFlash( _
			fluid, finalReliefPressure_kPa, (noVaporMass_kg - disengagedLiquidMass_kg) / vesselVolume, success) Then

			errMsg = My.Resources.FireDisengagementIsochoricFailed
			Return CalculationStatusEnum.CalculationError
		End If

		Dim calculatedOverallMassEnthalpy As Double = fluid.OverallMassEnthalpy

		' This is enthalpy divided by a heat rate, so it comes out in hours.
		' requiredRelief_kgh is then mass over time: for example, 500 kg over 0.25 h gives
		' 2000 kg/h.
		Dim actualHeatInput As Double = _
			((noVaporMass_kg - disengagedLiquidMass_kg) * _
			 calculatedOverallMassEnthalpy - _
			 enthalpyDifference) / _
			heatInput

		''STEP 11 : Relief Liquid Calculations are not used in this model (Mixed Relief does all the Noyes calculations)

		requiredRelief_kgh = disengagedLiquidMass_kg / actualHeatInput
		requiredReliefVaporFraction = initialTwoPhaseMolarFraction

		''STEP 12 : Feed this to the Mixed Relief Orifice Calculation
		Dim orificeSelectionSuccess As Boolean = False
		Dim orificeSizeResult As Double = Double.NaN
		'''1st Calculate CDBackPressure
		Dim calculatedBackPressure_psig As Double = _
			Round(100 * ((fullOpenPressure_kPa - atmPressure_kPa) / _
							  (setPressure_kPa - atmPressure_kPa) - 1), 6)
		Dim steps As New List(Of Mixed_Relief.DirectIntegrationStep)
		If (Mixed_Relief.CalculateOrificeSize_4(requiredArea_in2, orificeSelectionSuccess, orificeSizeResult, steps, _
												requiredRelief_kgh * kg_to_lb, Double.NaN, requiredReliefVaporFraction, _
												valveType, Kb, Kc, Kd, Kv, isCalculatedKb, _
												setPressure_kPa * kpa_to_psi, calculatedBackPressure_psig, totalBackpressure_psia, fullOpenPressure_kPa * kpa_to_psi, _
												fluid, True, True, errMsg) = CalculationStatusEnum.CalculationError) Then
			Return CalculationStatusEnum.CalculationError
		Else
			' Success clears errMsg, which drops any warning text set earlier in this method.
			errMsg = String.Empty
			Return CalculationStatusEnum.CalculationOK
		End If

	End Function

	''' <summary>
	''' Function calculates vessel areas and heat inputs and flow rates.
	''' </summary>
	Public Shared Function VesselCalculations(ByRef FIREHeatInput As Double, ByRef FIRERelFlow As Double, ByRef FIRECalcArea As Double, _
											   VesselType As VesselTypeEnum, isWetted As Boolean, isDrainage As Boolean, isAreaCalculated As Boolean, pipingContributes As Boolean, _
											   VesselNumber As Short, FIREFlameHeight As Double, FIREHeight As Double, FIREVesselElevation As Double, FIRELiqLevel As Double, FIREDiameter As Double, _
											   FIREPipingSurfaceRatio As Double, FIREFluidLatHeat As Double, FIRECoeff_F As Double, FIREHeadType As FIREHeadTypeEnum, FIREWettedAreaExponent As Double, ByRef returnMsg As String) As CalculationStatusEnum

		Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

		''----------Calculate the contact area of the vessel.
		If isAreaCalculated Then
			calcStatus = _
				Calculate_Fire_Area(FIRECalcArea, VesselType, isWetted, pipingContributes, VesselNumber, _
									FIREFlameHeight, FIREHeight, FIREVesselElevation, FIRELiqLevel, FIREDiameter, FIREPipingSurfaceRatio, FIREHeadType, _
									FireAreaStandard.Api521, returnMsg)
			If calcStatus = CalculationStatusEnum.CalculationError Then Return calcStatus
		End If

		' When the vessel is not wetted, the heat input and relief flow are left as passed in.
		If isWetted Then

			''----------Calculate the heat input for the vesselshape.
			If isDrainage Then
				' API 521 heat input in BTU/h uses 21000 for adequate drainage and 34500
				' without, with area converted to ft² (10.7639 per m²). For example, 10 m², F
				' = 1 and exponent 0.82 give about 973,600 BTU/h.
				FIREHeatInput = 21000 * FIRECoeff_F * (FIRECalcArea * 10.7639) ^ FIREWettedAreaExponent
			Else
				FIREHeatInput = 34500 * FIRECoeff_F * (FIRECalcArea * 10.7639) ^ FIREWettedAreaExponent
			End If

			''----------Calculate the heat input for the vessels in SI units.
			FIREHeatInput = FIREHeatInput * 1.05505585

			''----------Calculate the Release Rate.
			If FIRECalcArea = 0 Then
				''---------Default value to avoid dividing by "0".
				If FIREFluidLatHeat = 0 Then FIREFluidLatHeat = 25
			Else
				''---------Display a message for the user to enter the latent heat.
				If FIREFluidLatHeat = 0 Then
					' A non-zero area with zero latent heat is an error. When the area is
					' zero, the latent heat defaults to 25 so the zero heat input divides
					' safely.
					returnMsg = My.Resources.ResourceManager.GetString("EnterLatHeat") & CStr(VesselNumber) & ")!"
					calcStatus = CalculationStatusEnum.CalculationError
					Return calcStatus
				End If
			End If
			FIRERelFlow = FIREHeatInput / FIREFluidLatHeat

		End If

		Return calcStatus
	End Function

	''' <summary>
	''' Sub calculates the coefficient F.
	''' </summary>
	Public Shared Function Calculate_F(ByRef Coeff_F As Double, ByVal FIREInsThermCond As Double, ByVal FIREFluidTemp As Double, ByVal FIREInsThk As Double, ByVal VesselNumber As Integer, ByRef returnMsg As String) As CalculationStatusEnum

		''Reference:  From Fire_Calc_1-3.xls Module1 Fire_Calc_F
		''Both Coeff_F and FIREInsThk are in engineering units.

		''----------Calculate the coefficient F.
		Coeff_F = FIREInsThermCond * (1660 - FIREFluidTemp) / 21000 / FIREInsThk

		''----------Check if the value is within range.
		If Coeff_F > 1 Or Coeff_F <= 0 Then
			' F = k(1660 − T)/(21000·t). For example, k = 0.5, T = 300 and t = 2 give 0.0162.
			' A zero thickness gives infinity and is rejected here, and F is reset to 1.
			returnMsg = My.Resources.ResourceManager.GetString("FOutside") & CStr(VesselNumber) & ")."
			''-------Default value.
			Coeff_F = 1
			Return CalculationStatusEnum.CalculationError
		End If
		' A NaN F fails neither test and is returned as OK.
		Return CalculationStatusEnum.CalculationOK
	End Function

	''' <summary>
	''' Sub calculates the heat contact area of the vessel.
	''' </summary>
	''' <param name="pipingContributes">User indicator if target area should include increase for hypothetical relief piping.</param>
	Public Shared Function Calculate_Fire_Area(ByRef FIRECalcArea As Double, ByVal VesselType As VesselTypeEnum, ByVal isWetted As Boolean, ByVal pipingContributes As Boolean, ByVal VesselNumber As Short, ByVal FIREFlameHeight As Double, ByVal FIREHeight As Double, ByVal FIREVesselElevation As Double, ByVal FIRELiqLevel As Double, ByVal FIREDiameter As Double, ByVal FIREPipingSurfaceRatio As Double, FIREHeadType As FIREHeadTypeEnum, ByVal FIREStandard As FireAreaStandard, ByRef returnMsg As String) As CalculationStatusEnum
		Dim calcStatus = CalculationStatusEnum.CalculationOK
		''Tanktanlvl = "tangent to tangent length" for vertical/horizontal tanks
		''				 OR Head-(head tangent) Throat Length for Spherical tanks
		''The following variables are "working" variables that represent the liquid level used to 
		''calculate the fire area.  
		''FIRELiqLevel is used to determine the height of the tank that is engulfed by fire
		''                   The fire input is transferred to the wetted (or liquid contacted)
		''                   vessel areas
		Dim Lvl As Double = 0
		''This variable is converted to the fraction Lvl / Diameter for calculation of the spherical vessel's
		''vapor area and liquid area.
		Dim adjustedLevel As Double

		''User Defined Constants
		Const approxPi As Double = 3.14159265

		FIRECalcArea = 0

		''----------Set the level to equal the tangent to tangent length only when this
		''          subroutine is used to calculate the contact area of a dry vessel.
		''          Note, just using the radius will yield the same contact area; however, when using the
		''          Excel Worksheet set up, the tangent to tangent length variable is used to set the radius
		''          in Excel.
		If Not isWetted Then
			' A dry vessel is treated as filled to its full height.
			If VesselType = VesselTypeEnum.Sphere Or VesselType = VesselTypeEnum.Horizontal Then
				FIRELiqLevel = FIREDiameter
			Else
				FIRELiqLevel = FIREHeight
			End If
		End If

		If VesselType = VesselTypeEnum.Sphere Or VesselType = VesselTypeEnum.Horizontal Then
			FIRELiqLevel = Min(FIRELiqLevel, FIREDiameter)
		Else
			FIRELiqLevel = Min(FIRELiqLevel, FIREHeight)
		End If

		' For a sphere, the wetted level is at least half the diameter or the flame height
		' above grade, whichever is greater, but never above the liquid level.
		If VesselType = VesselTypeEnum.Sphere AndAlso FIREStandard = FireAreaStandard.Api521 Then
			''----------Calculate the level for spherical vessels.
			'''Ref[2] Section 3.1.1 NOTE 2 The wetted area of a spherical vessel should be calculated up to the highest wetted point 
			'''                             or one-half of the sphere, whichever is greater.

			Lvl = Min(FIRELiqLevel, Max((FIREFlameHeight - FIREVesselElevation), FIREDiameter / 2))
		Else
			' For other shapes the level is cut at the flame height. It becomes negative when
			' the vessel bottom is above the flame.
			If FIRELiqLevel + FIREVesselElevation > FIREFlameHeight Then
				Lvl = FIREFlameHeight - FIREVesselElevation
			Else
				Lvl = FIRELiqLevel
			End If
		End If

		Select Case VesselType
			Case VesselTypeEnum.Horizontal
				''The outside area includes all four semicircular ends on the cylinder.
				''Ref[2] middle of page 27, and then more generically middle of page 28.

				If Lvl > 0 Then

					' The ratio runs from −1 (empty) to 1 (full). It is capped at 1 so Asin
					' stays defined.
					Dim Lvl_Diameter_AsRatio As Double = Min((Lvl - FIREDiameter / 2) / (FIREDiameter / 2), 1)

					''----------Calculate area for the horizontal shell.
					Dim vesselBarrelArea As Double
					If Lvl_Diameter_AsRatio = 1 Then
						vesselBarrelArea = approxPi * FIREDiameter * FIREHeight
					Else
						' Atan(x / Sqrt(1 − x²)) equals Asin(x). The wetted barrel is the
						' lower half plus Asin(x)·D·length, so x = 0 (level at the centreline)
						' gives exactly half of πDL.
						Dim BarrelAnglularDegree = Atan(Lvl_Diameter_AsRatio / (-Lvl_Diameter_AsRatio * Lvl_Diameter_AsRatio + 1) ^ 0.5)
						vesselBarrelArea = approxPi * FIREDiameter / 2 * FIREHeight + BarrelAnglularDegree * FIREDiameter * FIREHeight
					End If

					''----------Calculate area for the heads.
					Dim vesselHeadArea As Double
					Dim vesselHemisphericalHeadArea As Double
					Dim vesselFlatHeadArea As Double
					Select Case FIREHeadType
						Case FIREHeadTypeEnum.Ellipsoidal
							Dim Depth_Diameter As Double = Lvl / FIREDiameter
							''------Calculate the straight flanged area of the heads below the liquid level.
							vesselHeadArea = Math.PI / 4 * FIREDiameter * FIREDiameter * (Sqrt(1 + 12 * (Depth_Diameter - 1 / 2) ^ 2) * (Depth_Diameter - 1 / 2) + 1 + 0.2887 * Log((3.464 * (Depth_Diameter - 1 / 2) + Sqrt(1 + 12 * (Depth_Diameter - 1 / 2) ^ 2)) / (2 - Sqrt((3)))))

							' This head formula is written in terms of depth/diameter.
							' Depth_Diameter = 1 gives the full area of both heads, as used in
							' the API 2000 branch.
							FIRECalcArea = vesselBarrelArea + vesselHeadArea
						Case FIREHeadTypeEnum.Flat
							''----------Calculate area for the flat bottom head
							Dim Theta = 2 * Acos((FIREDiameter - 2 * Lvl) / FIREDiameter)
							' This is the circular-segment area D²/8·(θ − sin θ). For example,
							' Lvl = D/2 gives θ = π, which is half the circle, πD²/8.
							vesselFlatHeadArea = 0.125 * FIREDiameter ^ 2 * (Theta - Sin(Theta))
							FIRECalcArea = vesselBarrelArea + 2 * vesselFlatHeadArea
						Case Else ''Hemispherical
							' The two hemispherical heads together form one sphere, whose band
							' up to height Lvl has area 2πr·Lvl = πD·Lvl.
							vesselHemisphericalHeadArea = approxPi * Lvl * FIREDiameter / 2
							FIRECalcArea = vesselBarrelArea + 2 * vesselHemisphericalHeadArea
					End Select

				Else
					FIRECalcArea = 0
					''----------Message appears for the user.
					returnMsg = My.Resources.FlameLow & CStr(VesselNumber) & "."
					calcStatus = CalculationStatusEnum.CalculationWarning
				End If

			Case VesselTypeEnum.Vertical_BotHead
				' A negative level only warns. The bottom-head area is still counted because
				' Lvl is clamped to 0.
				If Lvl < 0 Then
					''----------Message appears for the user.
					returnMsg = My.Resources.FlameLow & CStr(VesselNumber) & "."
					calcStatus = CalculationStatusEnum.CalculationWarning
				End If

				Lvl = Max(0, Lvl)

				Select Case FIREHeadType
					Case FIREHeadTypeEnum.Ellipsoidal
						' 1.084·D² is the surface of a 2:1 ellipsoidal head. A hemispherical
						' head is πD²/2 and a flat head is πD²/4.
						FIRECalcArea = approxPi * FIREDiameter * Lvl + 1.084 * FIREDiameter ^ 2
					Case FIREHeadTypeEnum.Hemispherical
						FIRECalcArea = approxPi * FIREDiameter * Lvl + 0.5 * approxPi * FIREDiameter ^ 2
					Case Else ''Flat
						FIRECalcArea = approxPi * FIREDiameter * Lvl + 0.25 * approxPi * FIREDiameter ^ 2
				End Select


			Case VesselTypeEnum.Vertical_NoBotHead
				If Lvl > 0 Then
					''----------Calculate area for vertical shell.
					FIRECalcArea = approxPi * FIREDiameter * Lvl
				Else
					FIRECalcArea = 0
					''----------Message appears for the user.
					returnMsg = My.Resources.FlameLow & CStr(VesselNumber) & "."
					calcStatus = CalculationStatusEnum.CalculationWarning
				End If

			Case VesselTypeEnum.Sphere
				''----------Calculate area for the sphere.
				''----Dimensionless "Level" (i.e. Diameter/2 - Liquid Level)/(Diameter/2)
				adjustedLevel = Max((FIREDiameter / 2 - Lvl) / (FIREDiameter / 2), -1)
				' adjustedLevel = (r − Lvl)/r: a value of −1 means filled to the top and 1
				' means an empty sphere.
				If adjustedLevel = -1 Then
					''--------liq level -1 is the same as with a dry vessel.
					FIRECalcArea = 4 * approxPi * (FIREDiameter / 2) ^ 2
				ElseIf adjustedLevel = 1 Then
					FIRECalcArea = 0
				Else
					''--------Ref[2] 3.1.1 NOTE 1
					Dim AngularDegree As Double = Atan(-adjustedLevel / (-adjustedLevel * adjustedLevel + 1) ^ 0.5) + 2 * Atan(1)
					' The atan expression equals acos(adjustedLevel), so this reduces to
					' 2πr²(1 − adjustedLevel) = πD·Lvl. For example, Lvl = D/2 gives 2πr²,
					' which is half the sphere.
					FIRECalcArea = 2 * approxPi * (FIREDiameter / 2) ^ 2 * (Sin(AngularDegree - approxPi / 2) + 1)
				End If
		End Select

		' API 2000 takes at least 75% of the total horizontal surface or 55% of the sphere.
		' Vertical vessels are unchanged.
		If FIREStandard = FireAreaStandard.Api2000 Then
			Select Case VesselType

				Case VesselTypeEnum.Horizontal
					Dim api2000_barrel_area = Math.PI * FIREDiameter * FIREHeight
					Dim api2000_head_area As Double = 0.0#
					Select Case FIREHeadType
						Case FIREHeadTypeEnum.Flat
							api2000_head_area = 2 * Math.PI * Pow(FIREDiameter / 2, 2)
						Case FIREHeadTypeEnum.Hemispherical
							api2000_head_area = 4 * Math.PI * Pow(FIREDiameter / 2, 2)
						Case FIREHeadTypeEnum.Ellipsoidal
							Dim Depth_Diameter As Double = 1.0#
							api2000_head_area = Math.PI / 4 * FIREDiameter * FIREDiameter * (Sqrt(1 + 12 * (Depth_Diameter - 1 / 2) ^ 2) * (Depth_Diameter - 1 / 2) + 1 + 0.2887 * Log((3.464 * (Depth_Diameter - 1 / 2) + Sqrt(1 + 12 * (Depth_Diameter - 1 / 2) ^ 2)) / (2 - Sqrt((3)))))
					End Select
					Dim api2000_2_3_area = 0.75 * (api2000_barrel_area + api2000_head_area)
					FIRECalcArea = Max(FIRECalcArea, api2000_2_3_area)

				Case VesselTypeEnum.Sphere
					Dim api2000_2_3_area = 0.55 * (4 * Math.PI * Pow((FIREDiameter / 2), 2))
					FIRECalcArea = Max(FIRECalcArea, api2000_2_3_area)
			End Select

		End If

		If pipingContributes Then
			' The piping ratio is a percentage, so 10 multiplies the area by 1.1.
			FIRECalcArea = FIRECalcArea * (1 + (FIREPipingSurfaceRatio / 100))
		End If

		Return calcStatus
	End Function

	''' <summary>
	''' Function calculates the fire heat input.
	''' </summary>
	Public Shared Function FireHeatInput(ByRef HeatInput As Double, ByVal Drainage As Boolean, ByVal CalcF As Boolean, ByRef Coeff_F As Double, ByVal InsCond As Double, ByVal InsThk As Double, ByVal FlTemp As Double, ByVal Area As Double, ByVal VesselNumber As Integer, ByVal WettedAreaExponent As Double, ByRef returnMsg As String) As CalculationStatusEnum
		Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

		''----------Check if the coefficient of heat transfer must be calculated.
		If CalcF Then
			calcStatus = Calculate_F(Coeff_F, InsCond, FlTemp, InsThk, VesselNumber, returnMsg)
		End If

		If calcStatus = CalculationStatusEnum.CalculationError Then
			Return calcStatus
		Else

			''----------Calculate the heat input.
			If Drainage Then
				HeatInput = 21000 * Coeff_F * (Area * 10.7639) ^ WettedAreaExponent
			Else
				HeatInput = 34500 * Coeff_F * (Area * 10.7639) ^ WettedAreaExponent
			End If

			' Only an error from Calculate_F stops the calculation. Otherwise OK is returned.
			Return CalculationStatusEnum.CalculationOK
		End If
	End Function

	''' <summary>
	''' Given the volume of liquid in a vessel, determine the fire area.
	''' </summary>
	''' <param name="vesselType">Vessel type</param>
	''' <param name="currentLevel">Current liquid level in the vessel.</param>
	Public Shared Function CalculateAreaFromVolume( _
			ByRef calcArea As Double, ByRef calcLevel As Double, _
			fluidVolume As Double, vesselType As VesselTypeEnum, headType As FIREHeadTypeEnum, _
			vesselNumber As Short, _
			flameHeight As Double, height As Double, diameter As Double, elevation As Double, currentLevel As Double, _
			pipingContributes As Boolean, pipingRatio As Double) _
			As (CalculationStatusEnum, String)

		' errMsg stays Nothing unless Calculate_Fire_Area sets a message.
		Dim errMsg As String = Nothing
		Dim calcStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

		Dim lowestTangentLevel As Double = 0.0#
		Dim highestTangentLevel As Double

		Select Case vesselType
			Case VesselTypeEnum.Horizontal, VesselTypeEnum.Sphere
				highestTangentLevel = diameter
			Case Else
				highestTangentLevel = height
				Select Case headType
					Case FIREHeadTypeEnum.Ellipsoidal
						lowestTangentLevel -= 0.25 * diameter     '' Doesn't depend on Geometric Model.
						highestTangentLevel += 0.25 * diameter     '' Doesn't depend on Geometric Model.

					Case FIREHeadTypeEnum.Hemispherical
						lowestTangentLevel -= 0.5 * diameter       '' Doesn't depend on Geometric Model.
						highestTangentLevel += 0.5 * diameter       '' Doesn't depend on Geometric Model.
				End Select

		End Select

		Dim volumeToLevelModel As Func(Of Double, Double) = _
			Function(level As Double) _
				PartialVolume(vesselType, headType, height, diameter, level) - fluidVolume

		Try
			' The search starts from currentLevel and is bracketed by the head depths below
			' and above the tangents.
			calcLevel = RootFinder.FindRoot(volumeToLevelModel, currentLevel, lowestTangentLevel, highestTangentLevel, 0.0, Nothing, 0.000001)
		Catch ex As RootFinder.RootFailedException
			Dim root_exception As RootFinder.RootFailedException = ex

			Select Case root_exception.Reason
				' A volume above or below the bracket is clamped to the top or bottom level.
				' Any other solver failure returns NaN with an error.
				Case RootFinder.RootFailureType.OutOfBoundsHigh
					calcLevel = highestTangentLevel

				Case RootFinder.RootFailureType.OutOfBoundsLow
					calcLevel = lowestTangentLevel

				Case Else
					calcArea = Double.NaN
					calcLevel = Double.NaN

					calcStatus = CalculationStatusEnum.CalculationError
					errMsg = String.Format(My.Resources.LevelFailed, vesselNumber)

					Return (calcStatus, errMsg)
			End Select
		End Try

		calcStatus = _
			Calculate_Fire_Area(calcArea, vesselType, True, pipingContributes, vesselNumber, _
								flameHeight, height, elevation, calcLevel, diameter, pipingRatio, headType, FireAreaStandard.Api521, errMsg)

		Return (calcStatus, errMsg)
	End Function

	''' <summary>
	''' Returns the volume of liquid in a vessel.
	''' </summary>
	Public Shared Function PartialVolume(vesselType As VesselTypeEnum, _
										 headType As FIREHeadTypeEnum, _
										 height As Double, diameter As Double, liqLevel As Double) As Double
		Dim partialVol As Double

		Select Case vesselType
			Case VesselTypeEnum.Horizontal
				' Levels above the vessel top are clamped. Negative levels are not, and they
				' give NaN in the horizontal segment formula.
				If liqLevel > diameter Then liqLevel = diameter
				partialVol = _
					CalculatePartialVolume_Horizontal(diameter, _
													  height, _
													  liqLevel, _
													  headType)
			Case VesselTypeEnum.Sphere
				If liqLevel > diameter Then liqLevel = diameter
				partialVol = _
					CalculatePartialVolume_Spherical(diameter, liqLevel)
			Case Else
				Dim maxLevel As Double = height
				Select Case headType
					Case FIREHeadTypeEnum.Ellipsoidal
						maxLevel += 0.25 * diameter

					Case FIREHeadTypeEnum.Hemispherical
						maxLevel += 0.5 * diameter
				End Select
				If liqLevel > maxLevel Then liqLevel = maxLevel

				partialVol = _
					CalculatePartialVolume_Vertical(diameter, _
													height, _
													liqLevel, _
													headType)
		End Select
		Return partialVol
	End Function

	Public Shared Function CalculatePartialVolume_Vertical(ByVal Diam As Double, ByVal Height As Double, LL As Double, headType As FIREHeadTypeEnum) As Double

		''REVISED: Function is a line-by-line port of Fire_Calc_1-3.xls MODULE1 CalcVesselVol()
		''         Rewritten from LLL_Angle_Calculations_Ver1.3.xls LLL_Angle_Calcs()

		''Sub Arguments:
		''SI: Diam, Height, LL
		''U.S.: LL... Area

		''Variable Declarations
		Dim Lvl, sphereLLL As Double
		Dim sphereVapHeight As Double
		Dim cylinderHeight As Double
		Dim linearDisplacement As Double
		Dim Volume As Double

		''------Subroutine uses 4 different series of equations to calculate the volume of (the top and
		''  the bottom heads) a vertical vessel, (assuming the vessel rests on a pedestal, i.e.
		''  no allowance is necessary of the elevation for the heads below the tangent to tangent
		''  length.
		If headType = FIREHeadTypeEnum.Ellipsoidal Then
			Lvl = Height
			sphereLLL = Diam / 4
			' A level more than one head depth above the top tangent returns NaN.
			' PartialVolume clamps before calling, so this is only reached through direct
			' calls.
			If LL > Lvl + sphereLLL Then
				Return Double.NaN
			End If


			''----------The following equations are taken from "LLL_Angle_Calculations_Ver_1-3.xls" Spreadsheet, 
			''          in the sheet entitled, "Top-Bot_Heads&Bot_Shell."
			''The level passed to the sub-routine will be less than "tangent to tangent" length plus one
			''major radius.
			LL += sphereLLL

			' LL has just been shifted by D/4, so it is now measured from the bottom of the
			' bottom head.
			If LL > sphereLLL Then
				''---------The sphereVapor Height (sphereVapHeight) equal one 
				''          sphere's diameter which in turns equals one-fourth of the 
				''          vessel's diameter.
				sphereVapHeight = sphereLLL
				If LL < Lvl + sphereLLL Then
					''-------With a sphereVapHeight, there is a cylinder's height.
					cylinderHeight = LL - sphereLLL
					linearDisplacement = 0
				Else
					''------With a sphereVapHeight, there is a cylinder's height equal to 
					''       the maximum Lvl.
					cylinderHeight = Lvl
					linearDisplacement = LL - (Lvl + sphereLLL)
				End If
			Else
				''------If the liquid level (LL) is less than the heads' height then the
				''      head behaves as a sphere.
				sphereVapHeight = LL
				cylinderHeight = 0
				linearDisplacement = 0
			End If
			''-----Calculate the volume of a vessel that is bottom head headed.
			Dim cylinder_volume As Double = 0.25 * Diam ^ 2 * 3.141592653589793 * cylinderHeight
			Dim depth_diameter As Double = (2.0# * sphereLLL) / Diam
			' With s = h/(2·sphereLLL) this is s²(3 − 2s). It is 0.5 when the bottom head is
			' just full (h = D/4) and 1 when both heads are full (h = D/2).
			Dim dimensionlessLinearDisplacement = -((sphereVapHeight + linearDisplacement) / (2.0# * sphereLLL) * (sphereVapHeight + linearDisplacement) / (2.0# * sphereLLL)) * (-3.0# + (sphereVapHeight + linearDisplacement) / sphereLLL)
			' π/6 · 0.5 · D³ = πD³/12 is the volume of both 2:1 heads together, so s = 0.5
			' gives one head, πD³/24.
			Dim sphericalheadVolumeoffset = 0.5235987755982988 * depth_diameter * Diam ^ 3 * dimensionlessLinearDisplacement
			Volume = cylinder_volume + sphericalheadVolumeoffset
		ElseIf headType = FIREHeadTypeEnum.Flat Then
			''-----The volume of Flay heads, is simply the circular volume of the
			''      Vertical Vessel.
			Volume = 3.141592653589793 * (Diam ^ 2) * 0.25 * LL

		Else
			If LL > Height + 0.5 * Diam Then
				Return Double.NaN
			Else
				''----------The following equations are taken from the "LLL_Angle_Calculations_Ver_1-3.xls" spreadsheet, sheet entitled "Top-Top_Heads&Top_Shell."
				Volume = 0.25 * (Diam ^ 2) * 3.141592653589793 * Min(LL, Height) + 4.1887902047863905 * (Diam / 2) ^ 3 * 0.5
				''----------The cylinder stops at the top tangent. When LL goes above it, the filled part of
				''          the top hemisphere (the half-sphere less its empty cap) is added.
				If LL > Height Then
					' LL2 is the empty height of the top hemisphere. The cap π·LL2²(1.5D −
					' LL2)/3 is subtracted from the half-sphere volume.
					Dim LL2 As Double = 0.5 * Diam - (LL - Height)
					Dim VolRemain As Double = 3.141592653589793 * LL2 * LL2 * (1.5 * Diam - LL2) / 3.0#
					Volume += 0.5 * (4.1887902047863905 * (Diam / 2) ^ 3) - VolRemain
				End If
			End If
		End If

		Return Volume
	End Function

	Public Shared Function CalculatePartialVolume_Horizontal(ByVal diam As Double, ByVal height As Double, ByVal LL As Double, headType As FIREHeadTypeEnum) As Double

		''------Subroutine Arguments:
		''Units are marked as US or SI
		''Imperial: LL, Area      ; SI: Diam, Height, LL

		''------Variable Declaration
		''L is a working variable for the vessel's Liquid Level.
		Dim L As Double = LL
		''H is a working variable for the cylinder's height of the horizontal vessel.
		Dim H As Double = height
		''Head_Lvl is the head's height for the ellipsoidal vessels.
		Dim Head_Lvl As Double
		''Diam is a working variable for the horizontal vessel's diameter
		Dim D As Double = diam
		''r is the working variable for the vessel's radius for the horizontal vessel
		Dim r As Double = D * 0.5
		''----------The "dimensionless" y is the fraction of the ellipsoidal heads' volume that has liquid
		Dim y As Double
		Dim Area, headVolume, Volume As Double

		''Initialize Variables.
		y = 1.0#
		Volume = 0.0#

		''----dimensionless theta = arccos(n/r) where n = r-L ... note 0<L<d
		''Tangenial_Area = r^2 * arccos(dimensionless_theta) - n * (r^2 - n^2)^.5

		If headType = FIREHeadTypeEnum.Ellipsoidal Then
			Head_Lvl = D / 4.0#
			' A 2:1 head has a depth of D/4, so volumeScalar is 0.5.
			Dim volumeScalar As Double = 2 * Head_Lvl / D
			''----------Calculate the volume of the cylindrical shell and the ellipsoidal heads.
			If L = D Then
				Area = 3.141592653589793 * D * D * H / 4
				headVolume = 3.141592653589793 * volumeScalar * D * D * D / 6
			Else
				' r²·acos((r − L)/r) − (r − L)·√(2rL − L²) is the liquid segment area. L = D
				' gives πr² and L = r gives half of it.
				Area = (r * r * Acos((r - L) / r) - (r - L) * Sqrt(2 * r * L - L * L)) * H
				headVolume = 3.141592653589793 * volumeScalar * D * D * D / 6
				' y = (L/D)²(3 − 2L/D) scales the combined head volume: L = D/2 gives 0.5 and
				' L = D gives 1.
				y = -(L / D) * (L / D) * (-3 + 2 * L / D)
			End If
			Volume = Area + headVolume * y
		ElseIf headType = FIREHeadTypeEnum.Flat Then
			Volume = (r * r * Acos((r - L) / r) - (r - L) * Sqrt(2 * r * L - L * L)) * H
		Else
			''----------Calculate the hemispherical ends by evaluating a sphere
			''          filled up to the liquid level.
			Area = (r * r * Acos((r - L) / r) - (r - L) * Sqrt(2 * r * L - L * L)) * H
			' 1.0472 is π/3 to four places. The two hemispherical ends together form one
			' sphere, so this is a single cap πL²(1.5D − L)/3.
			headVolume = 1.0472 * L ^ 2 * (1.5 * D - L)
			Volume = Area + headVolume
		End If

		Return Volume
	End Function

	Public Shared Function CalculatePartialVolume_Spherical(ByVal diameter As Double, ByVal liqLevel As Double) As Double

		''REVISED from LLL_Angle_Calculations_Ver_1-3.xls using Vertical()

		''------Subroutine Arguments:
		''Units are marked as US or SI
		''Imperial: Level, Volume, Area      ; SI: Diam, Height, LL

		''------Variable Declaration
		''Circumference is the distance from the Liquid Level surface to the center of the 
		''horizontal vessel, upto the wall of the shell of the vessel.
		Dim SurfaceToLiqCenter As Double
		''Partial area of the sphere.
		Dim RiseLiqArea As Double

		''------Variable Initialization.
		SurfaceToLiqCenter = 0
		RiseLiqArea = 0

		''------Calculate the Volume of a spherical vessel.
		If liqLevel <= (diameter / 2.0#) Then
			''-----The fire's heat source is on the bottom half of the sphere.
			RiseLiqArea = 3.141592653589793 * liqLevel * liqLevel * (3.0# * diameter / 2.0# - liqLevel) / 3.0#
		Else
			''-----The fire's heat source is on the top half of the sphere.

			''-----TotalArea is the Total Area of the Sphere.
			Dim TotalArea As Double = 4.1887902047863905 * ((diameter / 2.0#) ^ 3)

			' Above mid-height, the volume is the whole sphere minus the empty top cap of
			' height D − level.
			SurfaceToLiqCenter = diameter - liqLevel

			''-----VapArea is the Partial Area of the Top Half of the Sphere.
			Dim VapArea As Double = 3.141592653589793 * SurfaceToLiqCenter * SurfaceToLiqCenter * (3.0# * diameter / 2.0# - SurfaceToLiqCenter) / 3.0#

			RiseLiqArea = TotalArea - VapArea
		End If

		Return RiseLiqArea
	End Function

	''' <summary>
	''' Calculates the volume of a tank.
	''' </summary>
	''' <returns>Total volume of the tank in cubic meters.</returns>
	Public Shared Function TotalVolume(ByVal vesselType As VesselTypeEnum, ByVal diam As Double, ByVal tantan As Double, ByVal headType As FIREHeadTypeEnum) As Double
		Dim totVol As Double = 0
		' 4.18879 is 4π/3, so a sphere's volume is 4π/3·(D/2)³.
		If vesselType = VesselTypeEnum.Sphere Then
			totVol = 4.1887902047863905 * Pow(diam, 3) * 0.125
		ElseIf headType = FIREHeadTypeEnum.Ellipsoidal Then
			' 2:1 ellipsoidal heads add πD³/12 for both heads together, and hemispherical
			' heads add one full sphere. Any other head type counts as flat.
			totVol = (1 / 2) * (PI / 6) * Pow(diam, 3) + PI / 4 * Pow(diam, 2) * tantan
		ElseIf headType = FIREHeadTypeEnum.Hemispherical Then
			totVol = PI * Pow(diam, 2) * 0.25 * tantan + 4.1887902047863905 * Pow(diam / 2, 3)
		Else
			totVol = PI * Pow(diam, 2) * 0.25 * tantan
		End If
		Return totVol
	End Function
	#End Region
End Class
