' Sizes relief inlet and outlet lines with one friction form: drop = L/100·f·v²·ρ/(12.6988·ID).
' Velocity is hourly mass flow over density and a circular area built from an inch diameter, and f
' comes from ValveUtilities.FrictionFactor. Vapor sizing iterates on the outlet entry pressure and
' checks for choking. The two-phase methods use either a homogeneous mixture density or pressure
' ratios with Omega, and CalculateReactionForce reuses the choked exit-pressure rule.
Imports System.Math

Public Class LineSizing

    ''' <summary>
    ''' The inlet drop uses the density at set pressure. The outlet is solved by stepping a guessed
    ''' entry pressure until exit pressure plus friction drop matches it within 0.05, and all
    ''' results are returned through ByRef arguments.
    ''' </summary>
    Public Shared Function VaporSizeLines(ByRef InPressDrop As Double, ByRef InAvgDensity As Double, ByRef InAvgVelocity As Double, _
        ByRef OutPressDrop As Double, ByRef OutAvgDensity As Double, ByRef OutAvgVelocity As Double, ByRef OutExitVelocity As Double, _
        ByRef CritVel As Double, ByRef CriticPress As Double, ByRef ChokedFlag As Boolean, _
        ByVal InID As Double, ByVal InEquivLength As Double, ByVal InRough As Double, ByVal OutID As Double, ByVal OutEquivLength As Double, _
        ByVal OutRough As Double, ByVal UpRatedFlow As Double, ByVal RelievingTemp As Double, ByVal SetPress As Double, ByVal SpecHeatRatio As Double, _
        ByVal Compress As Double, ByVal MolWeight As Double, ByVal FluidVisc As Double, ByVal SuperImpConstBackPress As Double, ByVal SuperImpVarBackPress As Double, _
        ByVal VarBackPress As Double, ByRef returnMsg As String) As CalculationStatusEnum

        Dim VelAccuracy As Double
        Dim FricInlet As Double
        Dim Aoutlet As Double
        Dim FricOutlet As Double
        Dim DensExitCk As Double
        Dim VelOutExitCK As Double
        Dim TempOutExitCK As Double
        Dim TempOutPressDrop As Double
        Dim Aflowin As Double

        Dim CalculationStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        ' Sonic velocity √(k·8314·T/MW) with T in kelvin; it is reported as the exit velocity when
        ' the flow is choked.
        CritVel = (SpecHeatRatio * 8314 * (RelievingTemp + 273.15) / MolWeight) ^ 0.5
        CriticPress = 0.0000323 * (UpRatedFlow / (OutID * 0.0254) ^ 2) * (Compress * (RelievingTemp + 273.15) / (SpecHeatRatio * MolWeight)) ^ 0.5 / 100
        ' Calculate inlet frictional pressure drop
        Aflowin = 3.1416 * (InID * 0.0254) ^ 2 / 4
        ' Gas density from pressure, molecular weight, absolute temperature and compressibility;
        ' the outlet densities below use the same expression without Compress.
        InAvgDensity = SetPress / 1.013 * MolWeight / 0.0805 / (RelievingTemp + 273.15) / Compress
        InAvgVelocity = UpRatedFlow / InAvgDensity / Aflowin / 3600
        ' Reynolds number ρ·v·D/μ, with D converted from inches to metres by 0.0254 and the
        ' viscosity scaled by 1/1000.
        FricInlet = ValveUtilities.FrictionFactor(InAvgVelocity * InAvgDensity * (InID * 0.0254) / (FluidVisc / 1000), InRough, InID)
        InPressDrop = InEquivLength / 100 * (FricInlet * InAvgVelocity ^ 2 * InAvgDensity / (12.6988 * InID))

        ' Iterate to calculate backpressure choking pressure and discharge pressure drop
        Aoutlet = 3.1416 * (OutID * 0.0254) ^ 2 / 4
        TempOutPressDrop = SuperImpConstBackPress + SuperImpVarBackPress + VarBackPress
        Dim Counter = 0
        Do
            ' Calculate Disc Pressure drop
            CriticPress = TempOutPressDrop * ((2 / (SpecHeatRatio + 1)) ^ (SpecHeatRatio / (SpecHeatRatio - 1)))
            TempOutExitCK = SuperImpConstBackPress + SuperImpVarBackPress
            ' Exit pressure is the larger of the superimposed back pressure and the critical
            ' pressure; a tie counts as choked.
            If CriticPress >= TempOutExitCK Then
                TempOutExitCK = CriticPress
                ChokedFlag = True
            Else
                ChokedFlag = False
            End If
            DensExitCk = TempOutPressDrop / 1.013 * MolWeight / 0.0805 / (RelievingTemp + 273.15)
            ' VelOutExitCK holds the gas density at exit pressure. Averaged with the entry density
            ' it gives the outlet mean density, and on its own it gives the exit velocity.
            VelOutExitCK = TempOutExitCK / 1.013 * MolWeight / 0.0805 / (RelievingTemp + 273.15)
            OutAvgDensity = (DensExitCk + VelOutExitCK) / 2
            OutExitVelocity = UpRatedFlow / VelOutExitCK / Aoutlet / 3600
            ' Calculate outlet frictional pressure drop
            OutAvgVelocity = UpRatedFlow / OutAvgDensity / Aoutlet / 3600
            FricOutlet = ValveUtilities.FrictionFactor(OutAvgVelocity * OutAvgDensity * (OutID * 0.0254) / (FluidVisc / 1000), OutRough, OutID)
            OutPressDrop = OutEquivLength / 100 * (FricOutlet * OutAvgVelocity ^ 2 * OutAvgDensity / (12.6988 * OutID))
            ' Calculate new outlet pressure
            VelAccuracy = TempOutExitCK + OutPressDrop
            If Abs(VelAccuracy - TempOutPressDrop) > 0.05 Then
                If TempOutPressDrop - VelAccuracy < 0 Then
                    TempOutPressDrop = TempOutPressDrop + 0.01
                Else : TempOutPressDrop = TempOutPressDrop - 0.01
                End If
            End If
            Counter = Counter + 1
            ' At 0.01 per pass, the 50000-pass limit lets the guess travel at most 500 pressure
            ' units before the error status and a NaN outlet drop are returned.
            If Counter > 50000 Then
                returnMsg = My.Resources.ResourceManager.GetString("TooManyIter")

                CalculationStatus = CalculationStatusEnum.CalculationError
                Exit Do
            End If
        Loop While Abs(VelAccuracy - TempOutPressDrop) > 0.05

        If CalculationStatus <> CalculationStatusEnum.CalculationError Then
            If ChokedFlag Then
                ' Choked flow adds the rise from superimposed back pressure up to critical
                ' pressure onto the reported drop, and sets the exit velocity to sonic.
                OutPressDrop = OutPressDrop + (CriticPress - SuperImpConstBackPress - SuperImpVarBackPress)
                OutExitVelocity = CritVel
            End If
        Else
            OutPressDrop = Double.NaN
        End If

        Return CalculationStatus
    End Function

    ''' <summary>
    ''' Returns a momentum term, 129·(W/3600)·√(k·T/((k+1)·MW)), plus 0.1 × outlet area in mm² (via
    ''' the 10^6 factor) × (exit pressure − AtmPress). The exit pressure is chosen as in
    ''' VaporSizeLines.
    ''' </summary>
    Public Shared Function CalculateReactionForce(ByVal RelievingFlow As Double, ByVal RelievingTemp As Double, ByVal CriticPress As Double, _
        ByVal SuperImpConstBackPress As Double, ByVal SuperImpVarBackPress As Double, ByVal AtmPress As Double, ByVal OutID As Double, _
        ByVal SpecHeatRatio As Double, ByVal MolWeight As Double) As Double

        Dim Aoutlet = 3.1416 * (OutID * 0.0254) ^ 2 / 4
        Dim TempOutExitCK = SuperImpConstBackPress + SuperImpVarBackPress
        If CriticPress >= TempOutExitCK Then
            TempOutExitCK = CriticPress
        End If
        ' Calculate the force
        Return 129 * RelievingFlow / 3600 * (SpecHeatRatio * (RelievingTemp + 273.15) / ((SpecHeatRatio + 1) * MolWeight)) ^ 0.5 + 0.1 * Aoutlet * 10 ^ 6 * (TempOutExitCK - AtmPress)
    End Function

    ''' <summary>
    ''' Uses the same friction form as the vapor method, with caller-supplied densities and no
    ''' iteration or choking. It always returns CalculationOK and leaves returnMsg untouched.
    ''' </summary>
    Public Shared Function LiquidSizeLines(ByRef InPressDrop As Double, ByRef InAvgVelocity As Double, ByRef OutPressDrop As Double, _
        ByRef OutAvgVelocity As Double, ByVal InID As Double, ByVal InAvgDensity As Double, ByVal InEquivLength As Double, _
        ByVal InRough As Double, ByVal OutID As Double, ByVal OutAvgDensity As Double, ByVal OutRough As Double, _
        ByVal OutEquivLength As Double, ByVal UpratedFlow As Double, ByVal FluidVisc As Double, ByRef returnMsg As String) As CalculationStatusEnum

        Dim FricInlet As Double
        Dim FricOutlet As Double

        Dim CalculationStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        ' Calculate inlet frictional pressure drop
        Dim FlowAreaInlet_ft2 = 3.1416 * (InID * 0.0254) ^ 2 / 4
        ' FlowAreaInlet_ft2 and FlowAreaOutlet_ft2 are computed in square metres from inch
        ' diameters.
        InAvgVelocity = UpratedFlow / InAvgDensity / FlowAreaInlet_ft2 / 3600
        FricInlet = ValveUtilities.FrictionFactor(InAvgVelocity * InAvgDensity * (InID * 0.0254) / (FluidVisc / 1000), InRough, InID)
        InPressDrop = InEquivLength / 100 * (FricInlet * InAvgVelocity ^ 2 * InAvgDensity / (12.6988 * InID))
        ' Calculate outlet frictional pressure drop
        Dim FlowAreaOutlet_ft2 = 3.1416 * (OutID * 0.0254) ^ 2 / 4
        OutAvgVelocity = UpratedFlow / OutAvgDensity / FlowAreaOutlet_ft2 / 3600
        FricOutlet = ValveUtilities.FrictionFactor(OutAvgVelocity * OutAvgDensity * (OutID * 0.0254) / (FluidVisc / 1000), OutRough, OutID)
        OutPressDrop = OutEquivLength / 100 * (FricOutlet * OutAvgVelocity ^ 2 * OutAvgDensity / (12.6988 * OutID))

        Return CalculationStatus
    End Function

    ''' <summary>
    ''' Fails on a zero inlet area or a negative inlet equivalent length, and warns when the outlet
    ''' chokes. Otherwise the outlet equivalent length comes from pressure ratios to Po.
    ''' </summary>
    Public Shared Function CalculateTwoPhaseLine_Leung(ByRef INK_in As Double, ByRef Ph2InEquivLength As Double, ByRef Ph2OutEquivLength As Double, _
        ByRef Ph2Out_isChoked As Boolean, ByVal Ph2InID As Double, ByVal Ph2OutID As Double, ByVal INK_pipe As Double, ByVal Ph2INK_Entrance As Double, _
        ByVal G As Double, ByVal Po As Double, ByVal vo As Double, ByVal Kd As Double, ByVal A_n As Double, ByVal Ps As Double, _
        ByVal W As Double, ByVal Omega As Double, ByVal SuperImpConstBackPress As Double, ByVal SuperImpVarBackPress As Double, ByVal VarBackPress As Double, _
        ByRef returnMsg As String) As CalculationStatusEnum

        Dim Pi = 3.14

        Dim CalculationStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        ' Assume that the downstream is at critical back pressure
        Dim FlowAreaInlet = Pi * (Ph2InID ^ 2) / 4 * 0.00064516

        ' The area divides A_n in the velocity-head step, so a zero area is rejected first.
        If FlowAreaInlet = 0 Then
            returnMsg = My.Resources.ResourceManager.GetString("PipeDiam")
            CalculationStatus = CalculationStatusEnum.CalculationError
            Return CalculationStatus
        End If

        ' Calculate mass velocity at inlet
        Dim mVelInlet = G / (Po / vo) ^ 0.5
        ' Calculate velocity head at inlet
        INK_in = 2 * ((0.9 / (Kd * mVelInlet)) ^ 2) / ((A_n / FlowAreaInlet) ^ 2) * (0.03 * (1 - (101353 / Ps)) / (1.1 * (1 - (101353 / Ps)) + (101353 / Ps)))
        ' Calculate meters of Kd velocity head for inlet (i.e. sudden contraction)
        INK_pipe = INK_in - Ph2INK_Entrance
        ' INK_pipe is ByVal, so the allowance left after the entrance loss only feeds this length.
        Ph2InEquivLength = INK_pipe * Ph2InID / 12 / 0.02
        ' A negative length means the entrance loss Ph2INK_Entrance already exceeds INK_in.
        If Ph2InEquivLength < 0 Then
            returnMsg = My.Resources.ResourceManager.GetString("PipeLength")
            CalculationStatus = CalculationStatusEnum.CalculationError
            Return CalculationStatus
        End If

        ' Calculate chocking flow rate
        Dim FlowAreaOutlet_ft2 = Pi * (Ph2OutID ^ 2) / 4 * 0.00064516
        ' W/A·√(Po·Omega·vo), scaled by the same factor used to rescale Po below; the result is
        ' then compared as a pressure with the superimposed back pressure.
        Dim MassFlowChoking_kgprSEC = W / FlowAreaOutlet_ft2 * (Po * Omega * vo) ^ 0.5 * 0.000145038
        Dim BackPress_psia = SuperImpConstBackPress + SuperImpVarBackPress
        If MassFlowChoking_kgprSEC > BackPress_psia Then
            BackPress_psia = MassFlowChoking_kgprSEC
            Ph2Out_isChoked = True
        Else
            Ph2Out_isChoked = False
        End If

        ' Total backpressure that has already been checked against atmosphere.
        Dim TotalBackPress_sisg = BackPress_psia + VarBackPress
        ' VarBackPress appears on both sides, so this holds exactly when the choked branch raised
        ' BackPress_psia. Every choked case therefore returns the BackHigh warning.
        If BackPress_psia + VarBackPress > SuperImpConstBackPress + SuperImpVarBackPress + VarBackPress Then
            returnMsg = My.Resources.ResourceManager.GetString("BackHigh")
            CalculationStatus = CalculationStatusEnum.CalculationWarning
        End If
        Po *= 0.000145038   'change Po from sisg to psia

        Dim tempPo = TotalBackPress_sisg / Po           'outlet total pressure ratio
        Dim TempPtImport = BackPress_psia / Po          'inlet total pressure ratio
        ' Po returns to its original units because the length formula uses it together with vo.
        Po /= 0.000145038

        ' Omega = 1 divides by zero, and a non-positive argument to either Log gives NaN.
        Ph2OutEquivLength = Ph2OutID / 12 / 0.02 * (2 * Po * (1 / vo) / ((W / FlowAreaOutlet_ft2) ^ 2) * _
            ((tempPo - TempPtImport) / (1 - Omega) + Omega / (1 - Omega) ^ 2 * Log(((1 - Omega) * TempPtImport + Omega) / ((1 - Omega) * tempPo + Omega))) _
            - 2 * Log(((1 - Omega) * TempPtImport + Omega) / ((1 - Omega) * tempPo + Omega) * tempPo / TempPtImport))

        Return CalculationStatus
    End Function

    ''' <summary>
    ''' The vapor mass fraction becomes a volume fraction, then the mixture density and
    ''' mass-weighted viscosity feed the standard friction drop; the method always returns
    ''' CalculationOK.
    ''' </summary>
    Public Shared Function CalculateTwoPhaseLine_Homogeneous(ByRef PressDrop As Double, ByRef AvgVel As Double, ByRef AvgRhoV2 As Double, _
        ByVal VapFract As Double, ByVal GasDens As Double, ByVal LiqDens As Double, ByVal ID As Double, ByVal Flowrate As Double, _
        ByVal ViscGas As Double, ByVal ViscLiq As Double, ByVal EquivLength As Double, ByVal Rough As Double) As CalculationStatusEnum

        Dim ReMix As Double
        Dim Friction As Double
        Dim VolFract As Double
        Dim CrossSectArea As Double
        Dim LocalVel As Double
        Dim LocalViscosity As Double

        Dim CalculationStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        ' Below 0.001 counts as all liquid and above 0.99 as all vapor. Between them, x = 0.5, ρg
        ' = 10, ρl = 1000 gives α ≈ 0.990 and a mixture density of about 19.8.
        If VapFract < 0.001 Then
            VolFract = 0
        ElseIf VapFract > 0.99 Then
            VolFract = 1
        Else : VolFract = 1 / (1 + (1 - VapFract) / VapFract * GasDens / LiqDens)
        End If
        Dim AvgMix_kgprM3 = LiqDens * (1 - VolFract) + GasDens * VolFract
        'Calculate pressure drop through entrance pipe 
        CrossSectArea = 3.1416 * (ID * 0.0254) ^ 2 / 4
        ' LocalVel is mass flux per second per unit area, so the Reynolds number divides it only
        ' by viscosity.
        LocalVel = Flowrate / 3600 / CrossSectArea
        LocalViscosity = (VapFract * ViscGas + (1 - VapFract) * ViscLiq) * 0.001
        ReMix = LocalVel * (ID * 0.0254) / LocalViscosity
        AvgVel = Flowrate / AvgMix_kgprM3 / CrossSectArea / 3600
        AvgRhoV2 = AvgMix_kgprM3 * AvgVel ^ 2
        Friction = ValveUtilities.FrictionFactor(ReMix, Rough, ID)
        PressDrop = EquivLength / 100 * (Friction * AvgVel ^ 2 * AvgMix_kgprM3 / (12.6988 * ID))

        Return CalculationStatus
    End Function

    ''' <summary>
    ''' Repeats the inlet part of VaporSizeLines for a single line and returns only the friction
    ''' drop.
    ''' </summary>
    Public Shared Function LinesPressDrop(ByVal ID As Double, ByVal SetPress As Double, ByVal MolWeight As Double, ByVal RelievingTemp As Double, _
        ByVal Compress As Double, ByVal RatedFlow As Double, ByVal FluidVisc As Double, ByVal EquivLength As Double, _
        ByVal Rough As Double, ByVal SpecHeatRatio As Double) As Double

        Dim Aflowin = 3.1416 * (ID * 0.0254) ^ 2 / 4
        Dim CritVel = (SpecHeatRatio * 8314 * (RelievingTemp + 273.15) / MolWeight) ^ 0.5
        Dim FricInlet As Double
        Dim InAvgDensity = SetPress / 1.013 * MolWeight / 0.0805 / (RelievingTemp + 273.15) / Compress
        Dim InAvgVelocity = RatedFlow / InAvgDensity / Aflowin / 3600
        FricInlet = ValveUtilities.FrictionFactor(InAvgVelocity * InAvgDensity * (ID * 0.0254) / (FluidVisc / 1000), Rough, ID)
        Return EquivLength / 100 * (FricInlet * InAvgVelocity ^ 2 * InAvgDensity / (12.6988 * ID))
    End Function
End Class
