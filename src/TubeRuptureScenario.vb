''' <summary>
''' Computes relief flow through a ruptured tube for vapor, liquid and mixed-phase cases, each
''' returning a CalculationStatusEnum and passing the flow, pressure drop and critical-flow flag
''' back by reference. All three choose the downstream pressure the same way: the critical pressure
''' when it exceeds the relieving pressure, otherwise the relieving pressure, with the drop taken
''' from the operating pressure. The flow area comes from the tube inner diameter, and the flow
''' direction selects between two coefficient sets. The mixed case searches for the split of that
''' area between a vapor term and a liquid term that reproduces the requested vapor ratio.
''' </summary>
Public Class TubeRuptureScenario

#Region "Tube Rupture"

    ''' <summary>
    ''' Vapor case: the flow carries an expansion correction (1 - c·Dp/OperPress) whose c is 0.317
    ''' when TRVFlowDirection is 1 and 0.4 otherwise, so a large drop relative to the operating
    ''' pressure lowers the flow.
    ''' </summary>
    Public Shared Function TubeRuptureVaporReliefFlow(ByRef TRVRelievingFlow As Double,
                                                          ByRef TRVDp As Double,
                                                          ByRef TRVIsCriticalFlow As Boolean,
                                                          TRVID As Double,
                                                          TRVFlowDirection As Short,
                                                          TRVOperPress As Double,
                                                          TRVRelievingPress As Double,
                                                          TRVCritPress As Double,
                                                          TRVVapDensity As Double,
                                                          TRVFlowCoeff As Double,
                                                          ByRef returnMsg As String) As CalculationStatusEnum

        ' Example: OperPress 200, RelievingPress 110, CritPress 120 gives critical flow with Dp =
        ' 80; CritPress 100 gives subcritical flow with Dp = 90, and equal pressures count as
        ' subcritical.
        If TRVCritPress > TRVRelievingPress Then
            TRVIsCriticalFlow = True
            TRVDp = TRVOperPress - TRVCritPress
        Else
            TRVIsCriticalFlow = False
            TRVDp = TRVOperPress - TRVRelievingPress
        End If

        ' A zero or negative drop stops before the square root, leaving TRVRelievingFlow untouched
        ' while TRVDp and the critical flag are already written back.
        If TRVDp <= 0 Then
            returnMsg = My.Resources.Resources.ResourceManager.GetString("OperPress")
            Return CalculationStatusEnum.CalculationError
        End If
        Dim tempArea As Double

        ' Same area expression as the liquid and mixed cases; doubling TRVID quadruples the area
        ' and the flow.
        tempArea = 6.28 * (TRVID ^ 2) / 4.0#
        ' Only the value 1 selects the first coefficient set; 0, 2 or any other Short falls to the
        ' second.
        If TRVFlowDirection = 1 Then
            TRVRelievingFlow = 2407.6666666666665# * tempArea * (1 - 0.317 * TRVDp / TRVOperPress) * TRVFlowCoeff * ((TRVDp * TRVVapDensity) ^ 0.5)
        Else
            TRVRelievingFlow = 2407.702702702703 * tempArea * (1 - 0.4 * TRVDp / TRVOperPress) * TRVFlowCoeff * ((TRVDp * TRVVapDensity) ^ 0.5)
        End If

        Return CalculationStatusEnum.CalculationOK
    End Function

    ''' <summary>
    ''' Liquid case: same pressure selection as the vapor case but with no expansion correction, so
    ''' flow scales with the square root of Dp times liquid density.
    ''' </summary>
    Public Shared Function TubeRuptureLiquidReliefFlow(ByRef TRLRelievingFlow As Double,
                                                           ByRef TRLDp As Double,
                                                           ByRef TRLIsCriticalFlow As Boolean,
                                                           TRLID As Double,
                                                           TRLFlowDirection As Short,
                                                           TRLOperPress As Double,
                                                           TRLRelievingPress As Double,
                                                           TRLCritPress As Double,
                                                           TRLLiqDensity As Double,
                                                           TRLFlowCoeff As Double,
                                                           ByRef returnMsg As String) As CalculationStatusEnum

        If TRLCritPress > TRLRelievingPress Then
            TRLIsCriticalFlow = True
            TRLDp = TRLOperPress - TRLCritPress
        Else
            TRLIsCriticalFlow = False
            TRLDp = TRLOperPress - TRLRelievingPress
        End If

        ' Here a zero drop passes the check and produces zero flow with status OK.
        If TRLDp < 0 Then
            returnMsg = My.Resources.Resources.OperPress
            Return CalculationStatusEnum.CalculationError
        End If

        Dim tempArea As Double

        tempArea = 6.28 * (TRLID ^ 2) / 4.0#
        If TRLFlowDirection = 1 Then
            TRLRelievingFlow = 2407.6666666666665# * TRLFlowCoeff * tempArea * ((TRLDp * TRLLiqDensity) ^ 0.5)
        Else
            TRLRelievingFlow = 2407.702702702703 * TRLFlowCoeff * tempArea * ((TRLDp * TRLLiqDensity) ^ 0.5)
        End If

        Return CalculationStatusEnum.CalculationOK
    End Function

    ''' <summary>
    ''' Mixed case: TRMVaporRatio is the target fraction of the total flow carried by the vapor
    ''' term, and the loop shifts how the tube area is shared until the computed fraction matches
    ''' it.
    ''' </summary>
    Public Shared Function TubeRuptureMixedReliefFlow(ByRef TRMRelievingFlow As Double,
                                                          ByRef TRMDp As Double,
                                                          ByRef TRMIsCriticalFlow As Boolean,
                                                          ByVal TRMID As Double,
                                                          ByVal TRMFlowDirection As Short,
                                                          ByVal TRMOperPress As Double,
                                                          ByVal TRMRelievingPress As Double,
                                                          ByVal TRMCritPress As Double,
                                                          ByVal TRMVapDensity As Double,
                                                          ByVal TRMLiqDensity As Double,
                                                          ByVal TRMVaporRatio As Double,
                                                          ByVal TRMFlowCoeff As Double,
                                                          ByRef returnMsg As String) As CalculationStatusEnum

        If TRMCritPress > TRMRelievingPress Then
            TRMIsCriticalFlow = True
            TRMDp = TRMOperPress - TRMCritPress
        Else
            TRMIsCriticalFlow = False
            TRMDp = TRMOperPress - TRMRelievingPress
        End If

        ' A zero density would make one flow term zero and a negative one would make its square
        ' root NaN, so the ratio search could never reach the target.
        If TRMDp <= 0 Then
            returnMsg = My.Resources.Resources.OperPress
            Return CalculationStatusEnum.CalculationError
        ElseIf TRMLiqDensity <= 0 Then
            returnMsg = My.Resources.Resources.TRMissingLiquidDensity
            Return CalculationStatusEnum.CalculationError
        ElseIf TRMVapDensity <= 0 Then
            returnMsg = My.Resources.Resources.TRMissingVaporDensity
            Return CalculationStatusEnum.CalculationError
        End If

        Dim VaporFlow As Double
        Dim LiquidFlow As Double
        Dim NewArea As Double
        Dim Step_Renamed As Double
        Dim StartArea As Double
        Dim TempRatio As Double

        ' NewArea is the full tube area; StartArea is the part given to the vapor term and the
        ' remainder goes to the liquid term.
        NewArea = 6.28 * (TRMID ^ 2) / 4.0#
        Step_Renamed = 0.0001
        Dim I As Integer = 0
        StartArea = 0.5 * NewArea
        ' M is the vapor share of the area; it starts at an even split and moves by Step_Renamed
        ' on each pass.
        Dim M As Double = 0.5
        Do
            StartArea = (M) * NewArea
            ' Despite its name, this remainder is the area used for the liquid term below.
            Dim VaporArea As Double = NewArea - StartArea
            If TRMFlowDirection = 1 Then
                VaporFlow = 2407.6666666666665# * TRMFlowCoeff * StartArea * (1 - 0.317 * TRMDp / TRMOperPress) * (TRMDp * TRMVapDensity) ^ 0.5
            Else
                VaporFlow = 2407.702702702703 * TRMFlowCoeff * StartArea * (1 - 0.4 * TRMDp / TRMOperPress) * (TRMDp * TRMVapDensity) ^ 0.5
            End If
            If TRMFlowDirection = 1 Then
                LiquidFlow = 2407.6666666666665# * TRMFlowCoeff * VaporArea * ((TRMDp * TRMLiqDensity) ^ 0.5)
            Else
                LiquidFlow = 2407.702702702703 * TRMFlowCoeff * VaporArea * ((TRMDp * TRMLiqDensity) ^ 0.5)
            End If

            ' TRMFlowCoeff, the direction constant and the square root of TRMDp cancel in this
            ' ratio, so it depends only on M, the two densities and the expansion correction; with
            ' densities 1 and 100, no correction and M = 0.5 it is 0.5/(0.5+5) ≈ 0.091.
            TempRatio = VaporFlow / (VaporFlow + LiquidFlow)
            ' A vapor fraction below the target raises M by 0.0001, otherwise M is lowered;
            ' starting from 0.5, reaching 0 or 1 takes 5000 passes.
            If (TempRatio - TRMVaporRatio) < 0 Then
                M = M + Step_Renamed
            Else
                M = M - Step_Renamed
            End If
            I = I + 1
            ' The pass limit ends a search that never comes within 0.001 of the target, returning
            ' an error and leaving TRMRelievingFlow unset.
            If I > 100000 Then
                returnMsg = My.Resources.Resources.ResourceManager.GetString("TooManyTo")
                Return CalculationStatusEnum.CalculationError
            End If
        Loop Until Math.Abs(TempRatio - TRMVaporRatio) < 0.001

        ' The reported flow is the sum of both terms at the last M tried, whose vapor fraction is
        ' within 0.001 of TRMVaporRatio.
        TRMRelievingFlow = VaporFlow + LiquidFlow

        Return CalculationStatusEnum.CalculationOK

    End Function

#End Region


End Class
