' Sizes tank vents under API 2000 rules, using only shared methods with no state held between
' calls. TankGeometryCalculation derives capacity, surfaces and the fire-wetted area from the
' dimensions. CalcNormalScenario turns liquid transfer flows and thermal breathing into normal
' vent flows. CalcEmergencyScenario turns the wetted area into a fire heat input and a relief
' flow. Calculate_Coeff_F and InsulationFactor supply the environment and insulation factors those
' two use. Both scenarios end in FlowArea, which gives an orifice area that is then converted to
' an equivalent circular diameter.
Option Explicit On

Public Class TankVent

    '**************************************************************************************************************
    'Procedure to calculate the tank geometry for area and volume calculation
    '**************************************************************************************************************
    Public Shared Sub TankGeometryCalculation(ByRef TKCapacity As Double, ByRef TKRoofSurface As Double, ByRef TKWettedHeight As Double, ByRef TKCalcArea As Double,
                                              ByRef TKTotVesselArea As Double, ByRef TKShellSurface As Double, ByRef TKHeadsSurface As Double, ByRef TKTotalSurfaceVap As Double,
                                              TKDiameter As Double, TKHeight As Double, TKVesselElevation As Double, TKFlameHeight As Double, vesselType As VesselTypeEnum,
                                              normalScenario As Boolean, emergencyScenario As Boolean)
        Dim pi As Double = 3.14159265
        Dim wettedShellSurface As Double
        Dim wettedHeadsSurface As Double

        ' Each vessel shape fills only the outputs it needs; outputs a branch does not assign keep
        ' whatever value the caller passed in by reference.
        Select Case vesselType
            Case VesselTypeEnum.Vertical_NoBotHead
                If normalScenario Then
                    ' Capacity is a plain cylinder volume, πD²/4 times the height.
                    TKCapacity = pi * TKDiameter ^ 2 / 4 * TKHeight
                    TKRoofSurface = pi * TKDiameter ^ 2 / 4
                End If

                If emergencyScenario Then
                    ' The wetted height is capped at the flame height measured above the vessel
                    ' base. With height 10, elevation 2 and flame height 9, the sum 12 exceeds 9,
                    ' so the wetted height is 9 − 2 = 7.
                    If TKHeight + TKVesselElevation > TKFlameHeight Then
                        TKWettedHeight = TKFlameHeight - TKVesselElevation
                    Else
                        TKWettedHeight = TKHeight
                    End If
                End If
            Case VesselTypeEnum.Vertical_BotHead
                If normalScenario Then
                    TKCapacity = pi * TKDiameter ^ 2 / 4 * TKHeight
                    ' A vessel with a bottom head counts the circular area twice, once for the
                    ' roof and once for the bottom.
                    TKRoofSurface = pi * TKDiameter ^ 2 / 4 * 2
                End If

                If emergencyScenario Then
                    If TKHeight + TKVesselElevation > TKFlameHeight Then
                        TKWettedHeight = TKFlameHeight - TKVesselElevation
                    Else
                        TKWettedHeight = TKHeight
                    End If
                End If
            Case VesselTypeEnum.Sphere
                If normalScenario Then
                    ' A sphere uses its diameter both for its volume and as the full wettable
                    ' height.
                    TKCapacity = 4 / 3 * pi * (TKDiameter / 2) ^ 3
                End If

                If emergencyScenario Then
                    If TKDiameter + TKVesselElevation > TKFlameHeight Then
                        TKWettedHeight = TKFlameHeight - TKVesselElevation
                    Else
                        TKWettedHeight = TKDiameter
                    End If
                End If
            Case VesselTypeEnum.Horizontal
                If normalScenario Then
                    ' The second term adds two heads of πD³/24 each to the cylindrical volume
                    ' between them.
                    TKCapacity = pi * TKDiameter ^ 2 / 4 * TKHeight + 2 * pi / 24 * TKDiameter ^ 3
                    TKShellSurface = pi * TKDiameter * TKHeight
                    ' Each head is given a surface of 1.09·D², and TKWettedSurface scales its
                    ' wetted-head result against this same figure.
                    TKHeadsSurface = 1.09 * TKDiameter ^ 2 * 2
                    ' The shell and head surfaces left above the wetted height, reported as
                    ' TKTotalSurfaceVap, come from subtracting TKWettedSurface's wetted parts from
                    ' the totals.
                    TKWettedSurface(TKWettedHeight, TKDiameter, TKHeight, wettedShellSurface, wettedHeadsSurface)
                    TKTotalSurfaceVap = TKShellSurface - wettedShellSurface + (TKHeadsSurface - wettedHeadsSurface)
                End If

                If emergencyScenario Then
                    If TKDiameter + TKVesselElevation > TKFlameHeight Then
                        TKWettedHeight = TKFlameHeight - TKVesselElevation
                    Else
                        TKWettedHeight = TKDiameter
                    End If
                End If
        End Select

        If emergencyScenario Then
            Dim unusedStr As String = Nothing
            ' Flat heads are passed for vertical tanks with a bottom head and ellipsoidal heads
            ' for every other shape, before the fire area is computed to the API 2000 method into
            ' TKCalcArea.
            Dim headType As FIREHeadTypeEnum = FIREHeadTypeEnum.Ellipsoidal
            If vesselType = VesselTypeEnum.Vertical_BotHead Then
                headType = FIREHeadTypeEnum.Flat
            End If
            Call FireScenario.Calculate_Fire_Area(TKCalcArea, vesselType, False, True, 0, TKFlameHeight, TKHeight, TKVesselElevation, TKWettedHeight, TKDiameter, 0, headType, _
                                     FireAreaStandard.Api2000, unusedStr)
        End If

    End Sub

    Private Shared Sub NormalThermalEffectsTableA3(ByRef TKInbreathing As Double, ByRef TKOutbreathing As Double, TKCapacity As Double, TKVolatileLiq As Boolean)
        ' The two arrays are parallel: each inbreathing value belongs to the capacity at the same
        ' index. The capacities must stay in ascending order for the search below.
        Dim valCapacityA3 As Double() = {10, 20, 100, 200, 300, 500, 700, 1000, 1500, 2000, 3000, 3180, 4000, 5000, 6000, 7000, 8000, 9000, 10000, 12000, 14000, 16000, 18000, 20000, 25000, 30000}
        Dim valInbreathingA3 As Double() = {1.69, 3.38, 16.9, 33.8, 50.4, 84.5, 118, 169, 254, 338, 507, 537, 647, 787, 896, 1003, 1077, 1136, 1210, 1345, 1480, 1615, 1750, 1877, 2179, 2495}

        TKInbreathing = 0
        TKOutbreathing = 0

        ' Capacities of zero or less, or above the last table entry, leave both outputs at zero.
        If TKCapacity > 0 And TKCapacity <= 30000 Then
            '  Calculation of the Inbreathing values
            Dim ii As Integer = 0
            Dim flag As Boolean = False

            ' The loop stops at the first table capacity that is not below the tank capacity.
            ' Because of the range check above it always finds one.
            Do While Not flag And ii < valCapacityA3.Length
                If TKCapacity <= valCapacityA3(ii) Then
                    flag = True
                Else
                    ii = ii + 1
                End If
            Loop

            If flag Then
                ' Capacities at or below the first entry take its value flat, with no
                ' extrapolation.
                If ii = 0 Or TKCapacity = valCapacityA3(ii) Then
                    TKInbreathing = valInbreathingA3(ii)
                Else
                    ' This interpolates linearly between entries ii−1 and ii. For a capacity of
                    ' 15, ii = 1 and the slope is (3.38 − 1.69)/10 = 0.169, so the result is
                    ' 0.169·(15 − 20) + 3.38 = 2.535.
                    TKInbreathing = (valInbreathingA3(ii) - valInbreathingA3(ii - 1)) / (valCapacityA3(ii) - valCapacityA3(ii - 1)) * (TKCapacity - valCapacityA3(ii)) + valInbreathingA3(ii)
                End If
            End If

            'Calculation of the Outbreathing value
            If TKVolatileLiq = True Then
                TKOutbreathing = TKInbreathing
            Else
                ' Non-volatile liquids breathe out 60% of the thermal inbreathing.
                TKOutbreathing = 0.6 * TKInbreathing
            End If
        End If
    End Sub

    '**************************************************************************************************************
    Public Shared Function CalcNormalScenario(ByRef TKNormOutArea As Double, ByRef TKNormOutSize As Double, ByRef TKNormInArea As Double, ByRef TKNormInSize As Double,
                                              ByRef TKThermInBreath As Double, ByRef TKThermOutBreath As Double, ByRef TKInbreathing As Double, ByRef TKOutBreathing As Double,
                                              ByRef TKTotInBreathing As Double, ByRef TKTotOutBreathing As Double, TKCapacity As Double, TKInsFactor As Double, TKInFlow As Double,
                                              TKEvaporRate As Double, TKOutFlow As Double, latitude As LatitudeEnum, relVapPress As RelVapPressEnum,
                                              TKInitialTemp As Double, TKNormDevSetPress As Double, At As Double, TKVapSpaceMolWeight As Double,
                                              TKNormDevSetVacPress As Double, TKNormalCalcMethod As TankNormalAPIEditionEnum, TKVolatileLiquid As Boolean, ByRef txtMsg As String) As CalculationStatusEnum

        Dim pi As Double = 3.14159265
        Dim c As Double
        Dim d As Double
        Dim f4 As Double
        Dim C5 As Double

        Dim returnStatus As CalculationStatusEnum = CalculationStatusEnum.CalculationOK

        ' Calculation of Total Outbreathing
        If TKNormalCalcMethod = TankNormalAPIEditionEnum.Edition7Annex Then
            ' API 2000 - Edition 7 - Annex
            If TKCapacity > 30000 Then
                ' Because this is an ElseIf chain, only the first Annex limit that is exceeded is
                ' reported. The calculation still runs in full, and the status is only a warning.
                returnStatus = CalculationStatusEnum.CalculationWarning
                txtMsg = My.Resources.API2000_Annex_Capacity
            ElseIf TKInitialTemp < 44.01 Or TKInitialTemp > 53.790000000000006 Then
                returnStatus = CalculationStatusEnum.CalculationWarning
                txtMsg = My.Resources.API2000_Annex_OpTemp
            ElseIf TKInsFactor < 1 Then
                returnStatus = CalculationStatusEnum.CalculationWarning
                txtMsg = My.Resources.API2000_Annex_Insulation
            End If
        End If

        Select Case TKNormalCalcMethod
            ' The Annex outbreathing scales the inflow and adds no evaporation. The other editions
            ' add TKEvaporRate after the inflow term.
            Case TankNormalAPIEditionEnum.Edition7Annex
                ' API 2000 - Edition 7 - Annex
                If TKVolatileLiquid Then TKOutBreathing = TKInFlow * 2.02 Else TKOutBreathing = TKInFlow * 1.01

            Case Else
                If TKNormalCalcMethod = TankNormalAPIEditionEnum.Edition7 Then
                    If TKVolatileLiquid Then TKOutBreathing = 2 * TKInFlow Else TKOutBreathing = TKInFlow
                Else
                    TKOutBreathing = TKInFlow 'In the previous version of Tank program, Outflow multiplied by 2 for volatile liquid determin
                End If
                TKOutBreathing = TKOutBreathing + TKEvaporRate
        End Select

        Select Case TKNormalCalcMethod
            Case TankNormalAPIEditionEnum.Edition7 'API 2000 - Edition 7
                TKInbreathing = TKOutFlow
            Case TankNormalAPIEditionEnum.Edition7Annex 'API 2000 - Edition 7 Annex
                ' The Annex reduces pump-out inbreathing to 94% of the outflow, while the other
                ' methods use the outflow unchanged.
                TKInbreathing = TKOutFlow * 0.94
            Case Else
                TKInbreathing = TKOutFlow
        End Select

        ' Thermal outbreathing and inbreathing (Use the latitude as well)

        If TKNormalCalcMethod = TankNormalAPIEditionEnum.Edition7Annex Then
            ' API 2000 - Edition 7 - Annex
            Call NormalThermalEffectsTableA3(TKThermInBreath, TKThermOutBreath, TKCapacity, TKVolatileLiquid)
        Else
            If latitude = LatitudeEnum.LessThan42 Then
                If relVapPress = RelVapPressEnum.SimilarToHexane Then
                    ' c depends on latitude band, vapour pressure class and whether the
                    ' temperature is below 25. If latitude or relVapPress matches none of the
                    ' listed values, c stays at 0 and thermal inbreathing comes out as zero.
                    If TKInitialTemp < 25 Then c = 4 Else c = 6.5
                ElseIf relVapPress = RelVapPressEnum.MoreThanHexane_orUnknown Then
                    If TKInitialTemp < 25 Then c = 6.5 Else c = 6.5
                End If
            ElseIf latitude = LatitudeEnum.Between42and58 Then
                If relVapPress = RelVapPressEnum.SimilarToHexane Then
                    If TKInitialTemp < 25 Then c = 3 Else c = 5
                ElseIf relVapPress = RelVapPressEnum.MoreThanHexane_orUnknown Then
                    If TKInitialTemp < 25 Then c = 5 Else c = 5
                End If
            ElseIf latitude = LatitudeEnum.GreaterThan58 Then
                If relVapPress = RelVapPressEnum.SimilarToHexane Then
                    If TKInitialTemp < 25 Then c = 2.5 Else c = 4
                ElseIf relVapPress = RelVapPressEnum.MoreThanHexane_orUnknown Then
                    If TKInitialTemp < 25 Then c = 4 Else c = 4
                End If
            End If

            ' For c = 4 and a capacity of 1000, 1000^0.7 ≈ 125.9, so the thermal inbreathing is
            ' about 503.6 times the insulation factor.
            TKThermInBreath = c * TKCapacity ^ 0.7 * TKInsFactor

            If latitude = LatitudeEnum.LessThan42 Then
                d = 0.32
            ElseIf latitude = LatitudeEnum.Between42and58 Then
                d = 0.25
            ElseIf latitude = LatitudeEnum.GreaterThan58 Then
                d = 0.2
            End If

            ' With d = 0.32 and a capacity of 1000, 1000^0.9 ≈ 501.2, giving about 160.4 times the
            ' insulation factor.
            TKThermOutBreath = d * TKCapacity ^ 0.9 * TKInsFactor

        End If

        TKTotInBreathing = TKInbreathing + TKThermInBreath
        TKTotOutBreathing = TKOutBreathing + TKThermOutBreath

        'Calculation of Outbreathing orifice area

        C5 = TKTotOutBreathing
        ' The local variables are reused as FlowArea's arguments: f4 is 110% of the set pressure,
        ' d the absolute temperature in kelvin and c the discharge coefficient 0.45. The latitude
        ' meanings of c and d no longer apply here.
        f4 = TKNormDevSetPress * 1.1
        d = TKInitialTemp + 273.15
        c = 0.45

        TKNormOutArea = FlowArea(C5, f4, At, TKVapSpaceMolWeight, d, c)
        ' Converts the area to the diameter of a circle of equal area, d = √(4A/π). An area of
        ' 0.01 gives about 0.113.
        TKNormOutSize = (4 * TKNormOutArea / pi) ^ 0.5

        'Calculation of Inbreathing orifice area

        C5 = TKTotInBreathing
        ' The vacuum set pressure is normally negative, and FlowArea handles negative pressures
        ' separately.
        f4 = TKNormDevSetVacPress * 1.1
        d = TKInitialTemp + 273.15
        c = 0.45

        TKNormInArea = FlowArea(C5, f4, At, TKVapSpaceMolWeight, d, c)
        TKNormInSize = (4 * TKNormInArea / pi) ^ 0.5

        Return returnStatus
    End Function

    '**************************************************************************************************************
    Public Shared Sub CalcEmergencyScenario(ByRef TKEmergOutArea As Double, ByRef TKEmergOutSize As Double, ByRef TKCalcHeatInput As Double, ByRef TKCalcRelFlow As Double,
                                            TKCalcArea As Double, TKDesPress As Double, TKCoeff_F As Double, TKFluidLatHeat As Double, TKEmergDevGasTemp As Double,
                                            TKEmergDevGasMolWeight As Double, TKEmergDevSetPress As Double, At As Double)

        Dim pi As Double = 3.14159265
        Dim d As Double
        Dim n As Double
        Dim c As Double

        ' Calculation of areas and heat input
        If TKCalcArea < 18.6 Then
            ' The heat input steps through power laws of the wetted area. For example, an area of
            ' 50 falls in the second band and gives 224200·50^0.566 ≈ 2.05e6. At 260 and above,
            ' design pressures up to 0.07 get a constant value.
            TKCalcHeatInput = 63150 * TKCalcArea
        ElseIf TKCalcArea >= 18.6 And TKCalcArea < 93 Then
            TKCalcHeatInput = 224200 * TKCalcArea ^ 0.566
        ElseIf TKCalcArea >= 93 And TKCalcArea < 260 Then
            TKCalcHeatInput = 630400 * TKCalcArea ^ 0.338
        ElseIf TKCalcArea >= 260 And TKDesPress <= 0.07 Then
            TKCalcHeatInput = 4129700
        ElseIf TKCalcArea >= 260 And TKDesPress > 0.07 Then
            TKCalcHeatInput = 43200 * TKCalcArea ^ 0.82
        End If

        ' Calculation of Relief Flow
        TKCalcRelFlow = 906.6 * TKCalcHeatInput * TKCoeff_F / TKFluidLatHeat * Math.Sqrt((TKEmergDevGasTemp + 273.15) / TKEmergDevGasMolWeight)

        ' The relief flow above scales heat input by F over latent heat and by √(T/M) at the gas
        ' temperature in kelvin. The relieving pressure here is 110% of the emergency set
        ' pressure.
        n = TKEmergDevSetPress * 1.1
        c = TKEmergDevGasTemp + 273.15
        d = 0.45
        TKEmergOutArea = FlowArea(TKCalcRelFlow, n, At, TKEmergDevGasMolWeight, c, d)

        TKEmergOutSize = Math.Sqrt(4 * TKEmergOutArea / pi)

    End Sub

    '**************************************************************************************************************
    ' Used to calculate the area of emergency and normal scenario for tanks
    '
    ' Vr  [N m3 /h]         is the discharge rate in Normal m3 / h at 0 °C and 101.3 kPa (14.40 PSIA)
    ' P1  [kPa m3 /h]       is the upstream relieving pressure
    ' T   [K]               is the absolute temperature at flowing conditions * , K ( ºC + 273)
    ' M   [Kg/Kmole]        is the molecular mass
    ' Kd                    the discharge coefficient
    '**************************************************************************************************************
    Private Shared Function FlowArea(Vr As Double, P1 As Double, At As Double, M As Double, T As Double, Kd As Double)
        Dim k As Double
        Dim Z As Double
        Dim PCR As Double 'Critical pressure
        Dim Temp As Double


        k = 1.4
        Z = 1
        ' The downstream pressure is taken as one tenth of the upstream pressure. k = 1.4 and Z =
        ' 1 are fixed for every call.
        PCR = 0.1 * P1

        ' For vacuum cases the two pressures are swapped so that the pressure ratio stays below 1.
        ' P1 = −2 gives PCR = −0.2, and after the swap the ratio with At = 101.3 is 99.3/101.1 ≈
        ' 0.982.
        If P1 < 0 Then
            Temp = PCR
            PCR = P1
            P1 = Temp
        End If


        ' Divides the flow by a compressible-flow capacity per unit area. The capacity uses
        ' absolute pressures P + At and the ratio r = (PCR+At)/(P1+At) in the term r^(2/k) −
        ' r^((k+1)/k). For P1 = 11 and At = 101.3, r = 102.4/112.3 ≈ 0.912.
        FlowArea = (Vr / (12515 * Kd * (P1 + At) * Math.Sqrt(k / (M * T * Z * (k - 1)) *
                   (((PCR + At) / (P1 + At)) ^ (2 / k) - ((PCR + At) / (P1 + At)) ^ ((k + 1) / k)))))


    End Function

    '**************************************************************************************************************
    Public Shared Sub TKWettedSurface(TKWettedHeight As Double, TKDiameter As Double, TKHeight As Double, ByRef TKCylWettedSurface As Double, ByRef TKHeadsWettedSurface As Double)
        Dim d As Double ' used in argument of ArcSinus and ArcTangent functions
        Dim pi As Double = 3.14159265
        Dim f As Double
        Dim response As Short

        ' d is the liquid level measured from the centreline, as a fraction of the radius, so it
        ' runs from −1 (empty) to 1 (full).
        d = (TKWettedHeight - TKDiameter / 2) / (TKDiameter / 2)

        ' When d exceeds 1, the level is above the diameter: a message box is shown and both
        ' outputs are left unchanged.
        If d = 1 Then
            TKCylWettedSurface = pi * TKDiameter * TKHeight
        ElseIf d > 1 Then
            response = MsgBox(My.Resources.ResourceManager.GetString("LevelHigherThan"), MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        Else
            ' The arctangent of d/√(1−d²) is arcsin d, so the wetted shell is D·L·(π/2 + arcsin
            ' d). That gives half the shell at d = 0 and all of it at d = 1.
            f = Math.Atan(d / (-d * d + 1) ^ 0.5)
            TKCylWettedSurface = pi * TKDiameter / 2 * TKHeight + f * TKDiameter * TKHeight
        End If

        If (TKWettedHeight - TKDiameter / 2) > 0 Then
            ' These branches give the circular segment area below the level, for levels above,
            ' below and exactly at the centreline.
            TKHeadsWettedSurface = (TKWettedHeight - TKDiameter / 2) * ((TKDiameter / 2) ^ 2 - (TKWettedHeight - TKDiameter / 2) ^ 2) ^ 0.5 - ((TKDiameter / 2) ^ 2) * Math.Atan(((TKDiameter / 2) ^ 2 - (TKWettedHeight - TKDiameter / 2) ^ 2) ^ 0.5 / (TKWettedHeight - TKDiameter / 2)) + pi * (TKDiameter / 2) ^ 2
        ElseIf (TKWettedHeight - TKDiameter / 2) < 0 Then
            TKHeadsWettedSurface = -(TKDiameter / 2 - TKWettedHeight) * (
                (TKDiameter / 2) ^ 2 - (TKDiameter / 2 - TKWettedHeight) ^ 2) ^ 0.5 + (TKDiameter / 2) ^ 2 *
                Math.Atan(((TKDiameter / 2) ^ 2 - (TKDiameter / 2 - TKWettedHeight) ^ 2) ^ 0.5 / (TKDiameter / 2 - TKWettedHeight))
        Else
            TKHeadsWettedSurface = pi * (TKDiameter / 2) ^ 2 / 2
        End If
        ' The segment is turned into a fraction of the full circle and applied to the 1.09·D² head
        ' surface, times two heads. Half full gives 1.09·D².
        TKHeadsWettedSurface = TKHeadsWettedSurface / (pi * (TKDiameter / 2) ^ 2) * 1.09 * TKDiameter ^ 2 * 2
    End Sub

    '**************************************************************************************************************
    Public Shared Sub TKSphereSurface(TKWettedHeight As Double, TKDiameter As Double, ByRef TKCalcArea As Double)
        Dim d As Double ' used in argument of ArcSinus and ArcTangent functions
        Dim pi As Double = 3.14159265
        Dim f As Double
        Dim response As Short

        ' d runs from 1 with no liquid to −1 when the sphere is full.
        d = (TKDiameter / 2 - TKWettedHeight) / (TKDiameter / 2)

        If d = -1 Then
            TKCalcArea = 4 * pi * (TKDiameter / 2) ^ 2
        ElseIf d = 1 Then
            TKCalcArea = 0
        ElseIf d < -1 Then
            response = MsgBox(My.Resources.ResourceManager.GetString("LevelHigherThan"), MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        Else
            ' f equals arccos d, so the area reduces to 2πr²(1 − d) = 2πr·h, the spherical cap
            ' area for wetted height h.
            f = Math.Atan(-d / (-d * d + 1) ^ 0.5) + 2 * Math.Atan(1)
            TKCalcArea = 2 * pi * (TKDiameter / 2) ^ 2 * (Math.Sin(f - pi / 2) + 1)
        End If
    End Sub

    '**************************************************************************************************************
    ' Procedure to calculate the value of coefficient F 
    ' last update = fix bug which occurs when a poor insulation layer (like 0.001) is entry => therm_coeff_ext > 1 is an error
    '**************************************************************************************************************
    Public Shared Function Calculate_Coeff_F(ByRef TKCoeff_F As Double, emergencyScenario As Boolean, coeff_F_isCalc As Boolean, TKInsThermCondFire As Double,
                                      TKInsThk As Double, ByRef returnMsg As String) As CalculationStatusEnum
        If Not emergencyScenario Then
            Return CalculationStatusEnum.CalculationOK
        End If

        ' When F is not calculated, TKCoeff_F keeps the value passed in and is not range-checked.
        If coeff_F_isCalc Then
            TKCoeff_F = TKInsThermCondFire * 904 / (66570 * TKInsThk)
            ' An F outside the range (0, 1] is replaced by 1 and reported with a warning. Thin
            ' insulation is one way to push F above 1.
            If TKCoeff_F > 1 Or TKCoeff_F <= 0 Then
                returnMsg = My.Resources.ResourceManager.GetString("BadF")
                TKCoeff_F = 1
                Return CalculationStatusEnum.CalculationWarning
            End If
        End If
        Return CalculationStatusEnum.CalculationOK
    End Function

    '**************************************************************************************************************
    Public Shared Function InsulationFactor(TKInsRatio As Double, TKInsThk As Double, TKInsThermCond As Double, TKAreaFracUncontain As Double) As Double
        'TKInsFactor for Normal Thermal Inbreathing

        If TKAreaFracUncontain < 1 And TKAreaFracUncontain >= 0 Then
            ' An uncontained area fraction in [0, 1) takes priority over the insulation data. A
            ' fraction of 0.4 gives 0.25 + 0.75·0.4 = 0.55.
            Return 0.25 + 0.75 * TKAreaFracUncontain
        ElseIf TKInsRatio > 0 Then
            ' With thickness 0.1 and conductivity 0.05, the factor is 1/(1 + 8) ≈ 0.111.
            Dim TKInsulatFact As Double = 1 / (1 + 4 * TKInsThk / TKInsThermCond)
            If TKInsRatio < 1 Then
                ' A partly insulated tank blends the full factor with 1 by area ratio: a ratio of
                ' 0.5 turns 0.111 into about 0.556.
                TKInsulatFact = TKInsRatio * TKInsulatFact + (1 - TKInsRatio)
            End If
            Return TKInsulatFact
        Else
            Return 1
        End If
    End Function
End Class
