' Computes vapor mass flow from an expansion factor built on a valve-type Xt and the CpCv ratio,
' times the root of x·MW/(T·z). The drop ratio comes from calculateXp and is checked against Xt·Fk
' before use.
Imports PSVSizingEngine.ControlValveSizing

Namespace ControlValveSizing

    Friend Class VaporPhase_Valtek
        Inherits VaporPhase_ValveSpecific

        Friend Sub New(ByRef massFlowCalculation As MassFlowCalculation)
            MyBase.New(massFlowCalculation)
        End Sub

        Protected Overrides Function vaporMassFlow(z As Double, AV As Double, CpCv As Double, pr As Double, deltaP As Double, pcv As Double) As Double 'Critically Evaluated - this is fine
            Dim Xt As Double = GetXt(mfc.valveTypeVal)
            Dim Fk As Double = CpCv / 1.4

            Dim x As Double
            x = calculateXp(deltaP, Xt, Fk)
            x = CriticalFlowCheck(x, Xt * Fk, True)

            ' At x = Xt·Fk, Y = 1 - 1/3 = 2/3.
            Dim Y As Double = 1.0 - x / (3.0 * Fk * Xt)
            Dim W As Double = 3.464 * AV * P_upstream * Y

            Dim prho As Double = x * mfc.MW_V / (T_inKelvin * z)
            ' Abs and V_SMALL keep the root real and non-zero.
            prho = Math.Sqrt(Math.Abs(prho) + mfc.V_SMALL)
            W *= prho

            Return W
        End Function

        ''' <summary>
        ''' Maps valveTypeVal 1 to 7 to an Xt value; any other value gives 0.
        ''' </summary>
        Protected Function GetXt(valveTypeVal As Integer) As Double
            Select Case valveTypeVal
                Case 1
                    Return 0.75
                Case 2
                    Return 0.75
                Case 3
                    Return 0.7
                Case 4
                    Return 0.7
                Case 5
                    Return 0.38
                Case 6
                    Return 0.2
                Case 7
                    Return 1.0
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>
        ''' With no usable upstream pressure, x is set directly to the critical ratio Xt·Fk instead
        ''' of dividing by the pressure.
        ''' </summary>
        Protected Function calculateXp(deltaP As Double, Xt As Double, Fk As Double) As Double
            Dim x As Double
            If P_upstream > mfc.SMALL Then
                x = deltaP / P_upstream
            Else
                x = Xt * Fk
            End If
            Return x
        End Function
    End Class

End Namespace
