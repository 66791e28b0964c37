''' <summary>
''' Sizes a liquid relief valve orifice and picks one from a list. Both public entry points feed one
''' implementation. The capacity-certified form sizes at relieving pressure with Kp fixed at 1. The
''' non-certified form sizes at 125% of gauge set pressure, with Kp supplied by the caller or
''' computed by ValveUtilities.CalculateKp. The implementation alternates between choosing the first
''' listed orifice larger than the required area and recomputing that area with a viscosity factor
''' Kv taken from the chosen orifice's Reynolds number.
''' </summary>
Public Class LiquidRelief

    ''' <summary>
    ''' Coeff_Kp is a local set to 1 and calculatedKp is passed as False, so callers of this form
    ''' neither supply nor receive Kp.
    ''' </summary>
    Public Shared Function CalculateOrificeSize(ByRef CalcOrifice As Double, ByRef Coeff_Kw As Double, ByRef Coeff_Kv As Double, _
        ByVal RelievingFlow As Double, ByVal ValveType As ValveTypeEnum, ByVal ApiEdition As Api520Part1Edition, ByVal Coeff_Kc As Double, _
        ByVal Coeff_Kd As Double, ByVal calculatedKw As Boolean, ByVal SetPress As Double, ByVal OverPress As Double, ByVal TotBackPress As Double, _
        ByVal AtmPress As Double, ByVal SpecGravity As Double, ByVal FluidVisc As Double, ByVal LiftRestriction As Double, _
        ByVal AvailOrifices As Double(), ByRef txtMsg As String) As CalculationStatusEnum

        Dim Coeff_Kp As Double = 1.0R
        Return _CalculateOrificeSizeImpl(CalcOrifice, Coeff_Kw, Coeff_Kv, Coeff_Kp, True, RelievingFlow, ValveType, ApiEdition, Coeff_Kc, Coeff_Kd, _
            calculatedKw, False, SetPress, OverPress, TotBackPress, AtmPress, SpecGravity, FluidVisc, LiftRestriction, AvailOrifices, txtMsg)
    End Function

    Public Shared Function CalculateOrificeSizeNonCertified(ByRef CalcOrifice As Double, ByRef Coeff_Kw As Double, ByRef Coeff_Kp As Double, _
        ByRef Coeff_Kv As Double, ByVal RelievingFlow As Double, ByVal ValveType As ValveTypeEnum, ByVal ApiEdition As Api520Part1Edition, _
        ByVal Coeff_Kc As Double, ByVal Coeff_Kd As Double, ByVal calculatedKw As Boolean, ByVal calculatedKp As Boolean, ByVal SetPress As Double, _
        ByVal OverPress As Double, ByVal TotBackPress As Double, ByVal AtmPress As Double, ByVal SpecGravity As Double, ByVal FluidVisc As Double, _
        ByVal LiftRestriction As Double, ByVal AvailOrifices As Double(), ByRef txtMsg As String) As CalculationStatusEnum

        Return _CalculateOrificeSizeImpl(CalcOrifice, Coeff_Kw, Coeff_Kv, Coeff_Kp, False, RelievingFlow, ValveType, ApiEdition, Coeff_Kc, Coeff_Kd, _
            calculatedKw, calculatedKp, SetPress, OverPress, TotBackPress, AtmPress, SpecGravity, FluidVisc, LiftRestriction, AvailOrifices, txtMsg)
    End Function

    Private Shared Function _CalculateOrificeSizeImpl(ByRef CalcOrifice As Double, ByRef Coeff_Kw As Double, ByRef Coeff_Kv As Double, _
        ByRef Coeff_Kp As Double, ByVal isCapacityCertified As Boolean, ByVal RelievingFlow As Double, ByVal ValveType As ValveTypeEnum, _
        ByVal ApiEdition As Api520Part1Edition, ByVal Coeff_Kc As Double, ByVal Coeff_Kd As Double, ByVal calculatedKw As Boolean, _
        ByVal calculatedKp As Boolean, ByVal SetPress As Double, ByVal OverPress As Double, ByVal TotBackPress As Double, ByVal AtmPress As Double, _
        ByVal SpecGravity As Double, ByVal FluidVisc As Double, ByVal LiftRestriction As Double, ByVal AvailOrifices As Double(), _
        ByRef txtMsg As String) As CalculationStatusEnum

        Dim RelievingPress As Double
        Dim CalculationStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        Dim ReynoldsNum As Double
        Dim LiquidDensity_lbft3 As Double
        Dim VolumetricFlow_gpm As Double
        Dim SelectedOrifice As Double
        Dim SizingPress As Double = Double.NaN

        ' Gauge set pressure × (1 + OverPress/100) + atmosphere: set 1100, atmosphere 100 and
        ' overpressure 10 give 1200, while the non-certified branch gives 1.25 × 1000 + 100 =
        ' 1350.
        RelievingPress = (SetPress - AtmPress) * (1 + OverPress / 100) + AtmPress
        If isCapacityCertified Then
            SizingPress = RelievingPress
        Else
            SizingPress = 1.25 * (SetPress - AtmPress) + AtmPress
        End If
        Coeff_Kv = 1
        LiquidDensity_lbft3 = SpecGravity * 62.4
        ' When calculatedKw is False the caller's Kw is kept as passed. The same applies to Kp
        ' below in the non-certified case.
        If calculatedKw Then
            Coeff_Kw = ValveUtilities.CalculateKw(ValveType, SetPress, AtmPress, TotBackPress)
        End If
        If isCapacityCertified Then
            Coeff_Kp = 1
        ElseIf calculatedKp Then
            Coeff_Kp = ValveUtilities.CalculateKp(OverPress)
        End If

        ' Zero flow returns an area of 0, after Kv, Kw and Kp have already been written back.
        If RelievingFlow = 0 Then
            CalcOrifice = 0
            Return CalculationStatus
        End If

        ' Convert the mass flow to a volumetric flow
        VolumetricFlow_gpm = RelievingFlow / LiquidDensity_lbft3 / 8.020833333333334
        ' Required area = Q/(38·Kd·Kw·Kc·Kv·Kp)·√(SG/(Psizing − Pback)). Kv is still 1 here, so
        ' this first area ignores viscosity.
        CalcOrifice = VolumetricFlow_gpm / 38 / Coeff_Kd / Coeff_Kw / Coeff_Kc / Coeff_Kv / Coeff_Kp * (SpecGravity / (SizingPress - TotBackPress)) ^ 0.5
        Do
            ' Select the next available orifice that is larger than the required area
            Dim orificeFound As Boolean = False
            For i As Integer = 0 To AvailOrifices.Length - 1
                ' Entries are scanned in their given order and the first whose lift-scaled area
                ' strictly exceeds the requirement is taken. This gives the smallest fit only for
                ' an ascending list.
                If CalcOrifice < LiftRestriction * AvailOrifices(i) Then
                    SelectedOrifice = LiftRestriction * AvailOrifices(i)
                    orificeFound = True
                    Exit For
                End If
            Next
            ' With no fit the selection becomes infinity, which ends the loop with the Kv = 1 area
            ' and a warning.
            If Not orificeFound Then
                Coeff_Kv = 1
                SelectedOrifice = Double.PositiveInfinity
                txtMsg = My.Resources.LiquidKvSelectedOrifice
                CalculationStatus = CalculationStatusEnum.CalculationWarning
            Else
                ' Viscosity correction based on the Reynolds number of the selected orifice
                ReynoldsNum = VolumetricFlow_gpm * 2800 * SpecGravity / FluidVisc / SelectedOrifice ^ 0.5
                If ApiEdition = Api520Part1Edition.Edition9 Then
                    Coeff_Kv = (0.9935 + 2.878 / ReynoldsNum ^ 0.5 + 342 / ReynoldsNum ^ 1.5) ^ (-1)
                ElseIf FluidVisc > 100 Then
                    If ReynoldsNum >= 80 Then
                        ' Re = 1000 gives Kv = 1/√1.17 ≈ 0.925, which raises the required area by
                        ' about 8%.
                        Coeff_Kv = 1 / Math.Sqrt(170 / ReynoldsNum + 1)
                    Else
                        Coeff_Kv = 1
                        ' Re below 80 reverts Kv to 1 and sets the selection to infinity, so the
                        ' loop ends with a warning.
                        SelectedOrifice = Double.PositiveInfinity
                        txtMsg = My.Resources.LiquidKvReTooLow
                        CalculationStatus = CalculationStatusEnum.CalculationWarning
                    End If
                Else
                    ' Outside Edition9, a viscosity of 100 or less skips the correction and ends
                    ' the loop without a warning.
                    Coeff_Kv = 1
                    SelectedOrifice = Double.PositiveInfinity
                End If
            End If
            ' A smaller Kv enlarges the area. If the area now exceeds the chosen orifice the loop
            ' repeats and picks a larger one; otherwise the current selection stands.
            CalcOrifice = VolumetricFlow_gpm / 38 / Coeff_Kd / Coeff_Kw / Coeff_Kc / Coeff_Kv / Coeff_Kp * (SpecGravity / (SizingPress - TotBackPress)) ^ 0.5
        Loop While CalcOrifice > SelectedOrifice

        Return CalculationStatus
    End Function
End Class
