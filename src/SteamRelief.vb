''' <summary>
''' Holds only shared functions and keeps no state between calls.
''' </summary>
Public Class SteamRelief

#Region "Steam"
    ''' <summary>
    ''' Calculate orifice size for steam service, according to Edition.
    ''' </summary>
    ''' <param name="CalcOrifice">Calculated orifice size</param>
    ''' <param name="CriticPress">Criticality pressure [psia]</param>
    ''' <param name="Coeff_C">Coefficent C as per API 520 [-]</param>
    ''' <param name="RelievingFlow">Required relieving flow [Lb/hr]</param>
    ''' <param name="RelievingTemp">Relieving temperature [R]</param>
    ''' <param name="ValveType">Type of relief valve</param>
    ''' <param name="Coeff_Kb">Coefficient Kb for vapors [-]</param>
    ''' <param name="Coeff_Kc">Coefficient Kc for rupture disk [-]</param>
    ''' <param name="Coeff_Kd">Coefficient Kd for vapors (effective coefficient of discharge) [-]</param>
    ''' <param name="Coeff_Kn">Coefficient Kn for steam (Napier correction factor) [-]</param>
    ''' <param name="Coeff_Ksh">Coefficient Ksh for steam (superheat correction factor) [-]</param>
    ''' <param name="calculateKb">Must Kb be calculated</param>
    ''' <param name="calculateKsh">Must Ksh be calculated</param>
    ''' <param name="KshEdition">Edition number of API520 Part I standard. Can be 9 or 10</param>
    ''' <param name="SetPress">Set pressure [psig]</param>
    ''' <param name="OverPress">Overpressure [%]</param>
    ''' <param name="AtmPress">Atmosferic pressure [psia]</param>
    ''' <param name="TotBackPress">Total back-pressure [psig]</param>
    ''' <param name="SpecHeatRatio">Heat capacity ratio [-]</param>
    ''' <param name="Compress">Compressibility factor [-]</param>
    ''' <param name="MolWeight">Molecular weight [Lb/Lbmole]</param>
    ''' <returns>Enumeration as CalculationStatusEnum.CalculationOK if no errors, CalculationWarning otherwise</returns>
    Public Shared Function CalculateOrificeSize(ByRef CalcOrifice As Double,
                                         ByRef isFlowCritical As Boolean,
                                         ByRef CriticPress As Double,
                                         ByRef Coeff_C As Double,
                                         ByVal RelievingFlow As Double,
                                         ByVal RelievingTemp As Double,
                                         ByVal ValveType As ValveTypeEnum,
                                         ByRef Coeff_Kb As Double,
                                         ByVal Coeff_Kc As Double,
                                         ByVal Coeff_Kd As Double,
                                         ByRef Coeff_Kn As Double,
                                         ByRef Coeff_Ksh As Double,
                                         ByVal calculateKb As Boolean,
                                         ByVal calculateKsh As Boolean,
                                         ByVal KshEdition As Api520Part1Edition,
                                         ByVal SetPress As Double,
                                         ByVal OverPress As Double,
                                         ByVal AtmPress As Double,
                                         ByVal TotBackPress As Double,
                                         ByVal SpecHeatRatio As Double,
                                         ByVal Compress As Double,
                                         ByVal MolWeight As Double,
                                         ByRef txtMsg As String) As CalculationStatusEnum

        'Status enumeration
        Dim status As CalculationStatusEnum = CalculationStatusEnum.CalculationOK
        'Relieving pressure [psig]
        Dim RelievingPress As Double
        ' SetPress is handled as absolute here: only its gauge part (SetPress - AtmPress) is
        ' raised by the overpressure, then AtmPress is added back. With SetPress 114.7, AtmPress
        ' 14.7 and OverPress 10, this gives 100 * 1.1 + 14.7 = 124.7. The critical pressure and
        ' Coefficient C that follow need SpecHeatRatio above 1, since k = 1 divides by zero in
        ' their exponents. At k = 1.3 the critical ratio is about 0.546 and C is about 347.
        RelievingPress = (SetPress - AtmPress) * (1.0 + OverPress / 100.0) + AtmPress
        'STEP1 = calculate critical absolute pressure [psia]
        CriticPress = (RelievingPress) * (2.0 / (SpecHeatRatio + 1.0)) ^ (SpecHeatRatio / (SpecHeatRatio - 1.0))
        'STEP 2 = Calculate Coefficient C
        Dim CoeffC As Double = 520 * (SpecHeatRatio * (2.0 / (SpecHeatRatio + 1)) ^ ((SpecHeatRatio + 1) / (SpecHeatRatio - 1))) ^ 0.5
        'STEP 3 = Calculate backpressure Ratio
        Dim TotBackPressAbs As Double
        Dim BackPressRatio As Double
        TotBackPressAbs = TotBackPress   'API 520 part I provides back-pressure in atmospherics pressure
        ' Only the subcritical branch uses this ratio. The back pressure is used as given both
        ' here and in the comparison with CriticPress.
        BackPressRatio = TotBackPressAbs / RelievingPress
        'STEP 4 = calculate Kb
        Coeff_C = CoeffC
        ' Kn depends on relieving pressure alone and is always computed, although the subcritical
        ' equation does not use it.
        Coeff_Kn = CalculateKn(RelievingPress)
        ' When calculateKb or calculateKsh is False, the caller's Coeff_Kb or Coeff_Ksh is used as
        ' given. Both divide the area, so a zero there gives an infinite area rather than an
        ' exception.
        If calculateKb = True Then
            Coeff_Kb = ValveUtilities.CalculateKb(ValveType,
                                     SetPress,
                                     OverPress,
                                     AtmPress,
                                     TotBackPress,
                                     50,
                                     CriticPress, txtMsg)
            ' This is the only place status changes, so a warning never stops the area
            ' calculation.
            If Not String.IsNullOrEmpty(txtMsg) Then
                'remember if there is any warning
                status = CalculationStatusEnum.CalculationWarning
            End If
        End If
        If calculateKsh = True Then
            ' There is no Case Else, so any other edition value leaves Coeff_Ksh as passed in.
            Select Case KshEdition
                Case Api520Part1Edition.Edition9
                    ' The 9th edition table is entered with gauge set pressure and no
                    ' overpressure, while the 10th edition table is entered with absolute
                    ' relieving pressure. The two editions therefore differ in both pressure basis
                    ' and values.
                    Coeff_Ksh = CalculateKsh9thEd(RelievingTemp, SetPress - AtmPress)
                Case Api520Part1Edition.Edition10
                    Coeff_Ksh = CalculateKsh10thEd(RelievingTemp, RelievingPress)
            End Select
        End If
        'Now, calculate orifice size
        If TotBackPressAbs <= CriticPress Then
            '   CHOKED FLOW  
            CalcOrifice = (RelievingFlow / 51.5 / RelievingPress / Coeff_Kd / Coeff_Kb / Coeff_Kc / Coeff_Kn / Coeff_Ksh)
            ' Choked area example: flow 10000, RelievingPress 124.7 and all coefficients 1 give
            ' 10000 / 51.5 / 124.7, about 1.557.
            isFlowCritical = True
        Else
            ' Above critical pressure a balanced bellows valve still uses the choked equation. The
            ' back-pressure effect is then carried only through Kb.
            If ValveType = ValveTypeEnum.BalancedBellows Then
                '   CHOKED FLOW EQUATION  
                CalcOrifice = (RelievingFlow / 51.5 / RelievingPress / Coeff_Kd / Coeff_Kb / Coeff_Kc / Coeff_Kn / Coeff_Ksh)
                ' This case is reported as not critical because back pressure exceeds CriticPress,
                ' even though the area comes from the choked equation.
                isFlowCritical = False
            Else
                '   SUBCRITICAL FLOW  
                'This value is from figure 16 of API520 Par I 6th ed.
                Dim F2 As Double = (((SpecHeatRatio / (SpecHeatRatio - 1)) _
                                         * BackPressRatio ^ (2 / SpecHeatRatio) _
                                         * (1 - BackPressRatio ^ ((SpecHeatRatio - 1) / SpecHeatRatio)) _
                                         / (1 - BackPressRatio)) ^ 0.5)

                ' Kb, Kn and Ksh do not enter this equation; Compress, RelievingTemp and MolWeight
                ' do. For example, k = 1.3 with BackPressRatio 0.6 gives F2 of about 0.74. Back
                ' pressure equal to relieving pressure divides by zero inside the root.
                CalcOrifice = (RelievingFlow _
                                    / 735 / F2 / Coeff_Kd / Coeff_Kc _
                                    * ((Compress * RelievingTemp / MolWeight) / RelievingPress / (RelievingPress - TotBackPressAbs)) ^ 0.5)

                isFlowCritical = False
            End If
        End If
        ' The ByRef outputs are filled whether the status is OK or Warning.
        Return status
    End Function

    ''' <summary>
    ''' Napier correction taken from upstream absolute pressure.
    ''' </summary>
    Private Shared Function CalculateKn(ByVal UpstrPress As Double) As Double
        Dim Kn As Double

        Kn = 1
        ' Kn is 1 up to 1500 and follows the ratio only above it. Just above 1500 the ratio gives
        ' about 0.996, and at 2000 it gives (381.2 - 1000) / (458.4 - 1061), about 1.027.
        If UpstrPress > 1500 Then
            Kn = (0.1906 * UpstrPress - 1000) / (0.2292 * UpstrPress - 1061)
        End If
        Return Kn

    End Function
    ''' <summary>
    ''' Determines Ksh for steam applications from environment temperature and Set pressure according to API520 9th ed, same as AD code
    ''' </summary>
    ''' <param name="RelievingTemp">Relieving temperature [Rankine]</param>
    ''' <param name="SetPress">Set-pressure [psig]</param>
    Public Shared Function CalculateKsh9thEd(ByVal RelievingTemp As Double, ByVal SetPress As Double) As Double
        'Ksh is ALWAYS referred to a 10% overpressure. depends on temp of air atmosphere and Set pressure.
        'Rankine temperature --> Fahrenheit
        RelievingTemp = RelievingTemp + r_to_f_offset

        ' RelievingTemp is now in F. SetPress is gauge, as passed by CalculateOrificeSize.
        Dim vt() As Double, vP() As Double, m(,) As Double
        'GetKshData returns the vector with temperature (10 values), pressure (28) and Ksh table (28x10)
        ' This coeff has the temperature as natural dimension used for columns indexing, pressure used to determines rows
        'Temperature must be included 300F to 1200F, Pressure must be included in 15 to 3000 psig
        Dim kshData = GetKshData9thEd()
        vt = kshData.dataT
        vP = kshData.dataP
        m = kshData.dataKsh

        'If temperature is outsize the allowable range, then use the maximum or minimum coefficient value as per 9th ed.
        If RelievingTemp > 1200 Then RelievingTemp = 1200
        ' Clamping keeps the inputs inside the table ends, so InterpolateKshFromTable does not
        ' throw for finite values. Below 300 F every row of this table reads 1.
        If RelievingTemp < 300 Then RelievingTemp = 300

        'if pressure above 3000 psig no correction is possible.
        If SetPress > 3000 Then SetPress = 3000
        ' This clamps pressure to the first and last rows of the 9th edition table, 15 and 3000
        ' psig.
        If SetPress < 15 Then SetPress = 15

        ' Bilinear interpolation between the four surrounding table points. For example, 450 F and
        ' 30 psig lie halfway between 400/500 F and 20/40 psig, so the result is (0.98 + 0.99 +
        ' 0.93 + 0.93) / 4 = 0.9575.
        Return InterpolateKshFromTable(RelievingTemp, SetPress, vt, vP, m)

    End Function
    ''' <summary>
    ''' Determines Ksh for steam applications from environment temperature and Relieving pressure (set pressure plus overpressrue and atmosphere) according to API520 10th ed, same as AD code
    ''' Both editions remain available and give different results for the same data.
    ''' </summary>
    ''' <param name="RelievingTemp_R">Relieving temperature [Rankine]</param>
    ''' <param name="RelievingPressure_psia">Relieveing Pressure [psia]</param>
    ''' <returns></returns>
    ''' <remarks>As per API520 10th edition</remarks>
    Public Shared Function CalculateKsh10thEd(ByVal RelievingTemp_R As Double, ByVal RelievingPressure_psia As Double) As Double

        'let temperature be referred to F with limitation given by API520 10th ed
        Dim T_F As Double

        ' This converts Rankine to F, then clamps to the 10th edition table ends, 400 to 1200 F
        ' and 50 to 3200 psia, so the interpolation does not throw.
        T_F = RelievingTemp_R + r_to_f_offset

        Dim dataT(), dataP(), dataKsh(,) As Double

        Dim kshData = GetKshData10thEd()
        dataT = kshData.dataT
        dataP = kshData.dataP
        dataKsh = kshData.dataKsh

        If T_F > 1200 Then T_F = 1200
        If T_F < 400 Then T_F = 400

        'if pressure above 3200 psia no correction is possible as given by 10th ed.
        If RelievingPressure_psia > 3200 Then RelievingPressure_psia = 3200
        If RelievingPressure_psia < 50 Then RelievingPressure_psia = 50

        Return InterpolateKshFromTable(T_F, RelievingPressure_psia, dataT, dataP, dataKsh)
    End Function

    ''' <summary>
    ''' Interpolates the Ksh table by using external temperature and set pressure or relieving pressure as target to look for.
    ''' The table has the tabulated data of Ksh and appropriate pressure and temperature
    ''' </summary>
    ''' <param name="refT">Required temperature</param>
    ''' <param name="refP">Required pressure</param>
    ''' <param name="dataT">Vector with the stored values of temperature</param>
    ''' <param name="dataP">Vector with the stored values of pressure</param>
    ''' <param name="dataKsh">Matrix array with stored data of Ksh</param>
    ''' <returns></returns>
    Private Shared Function InterpolateKshFromTable(ByVal refT As Double, ByVal refP As Double,
                                                 ByVal dataT() As Double, ByVal dataP() As Double, ByVal dataKsh(,) As Double) As Double
        'Select the closest height in the temperature table only if value is equal or immediatly before target value
        Dim h1 As Integer
        Dim h2 As Integer
        h1 = 999 : h2 = 999
        ' Both axes must be strictly ascending. The bracket test assumes this, and VB And
        ' evaluates dataT(i + 1) on every pass, so an unordered axis can index past the end. A
        ' repeated value would make the denominator below zero.
        For i = LBound(dataT) To UBound(dataT)
            ' This range check throws on the first pass if refT is outside the table. Both callers
            ' clamp beforehand.
            If refT < dataT(LBound(dataT)) Or refT > dataT(UBound(dataT)) Then
                Throw New InvalidOperationException("Internal error: T out of bounds calculating Ksh")
            ElseIf refT = dataT(i) Then
                ' At an exact grid value the matched point gets the full weight, so the choice of
                ' neighbour does not change the result.
                If i < UBound(dataT) Then
                    h1 = i
                    h2 = i + 1  'just take the next one since the current one is actually the smallest in the table
                Else
                    h1 = i - 1  'get the previous one since the last one is actually the highest so there is nothing beyond
                    h2 = i
                End If
                Exit For
            ElseIf refT > dataT(i) And refT < dataT(i + 1) Then
                h1 = i : h2 = i + 1
                Exit For
            End If
        Next i
        'Select the closest pressure in the table only if equal or higher
        Dim p1 As Integer
        Dim p2 As Integer
        p1 = 999 : p2 = 999
        For ip = LBound(dataP) To UBound(dataP)
            ' This is the same range check as for temperature, applied to refP.
            If refP < dataP(LBound(dataP)) Or refP > dataP(UBound(dataP)) Then
                Throw New InvalidOperationException("Internal error: P out of bounds calculating Ksh")
            ElseIf refP = dataP(ip) Then
                If ip < UBound(dataP) Then
                    p1 = ip
                    p2 = ip + 1  'just take the next one since the current one is actually the smallest in the table
                Else
                    p1 = ip - 1  'get the previous one since the last one is actually the highest so there is nothing beyond
                    p2 = ip
                End If
                Exit For
            ElseIf refP > dataP(ip) And refP < dataP(ip + 1) Then
                p1 = ip : p2 = ip + 1
                Exit For
            End If
        Next ip

        Dim calcKsh As Double = Double.NaN
        'Now conduct the interpolation of Ksh
        If p1 <> 999 And p2 <> 999 And h1 <> 999 And h2 <> 999 Then
            Dim denominator As Double 'store the denominator since the same for all terms
            ' dataKsh is indexed (pressure row, temperature column). The four weights sum to one
            ' over the cell.
            denominator = (dataP(p2) - dataP(p1)) * (dataT(h2) - dataT(h1))
            calcKsh = 0
            calcKsh += (dataP(p2) - refP) * (dataT(h2) - refT) * dataKsh(p1, h1) / denominator
            calcKsh += (refP - dataP(p1)) * (dataT(h2) - refT) * dataKsh(p2, h1) / denominator
            calcKsh += (dataP(p2) - refP) * (refT - dataT(h1)) * dataKsh(p1, h2) / denominator
            calcKsh += (refP - dataP(p1)) * (refT - dataT(h1)) * dataKsh(p2, h2) / denominator
        Else
            Throw New InvalidOperationException("Internal error: T or P out of bounds calculating Ksh")
        End If
        Return calcKsh
    End Function
#End Region

#Region "Aux methods"
    ''' <summary>
    ''' Provides data of Ksh for vapor with pressure as in steam tables. To be used by all steam procedures
    ''' </summary>
    ''' <returns>The vector of temperature discretization, the vector of pressure discretization and the correction factor in a bi-dimensional array (p, t)</returns>
    ''' <remarks>This is as per API520 9th edition</remarks>
    Friend Shared Function GetKshData9thEd() As (dataT As Double(), dataP As Double(), dataKsh As Double(,))
        'Create the temperature scale
        Dim dT() As Double = {300, 400, 500, 600, 700, 800, 900, 1000, 1100, _
                             1200}
        'Create the pressure scale
        Dim dP() As Double = {15, 20, 40, 60, 80, 100, 120, 140, 160, _
                             180, 200, 220, 240, 260, 280, 300, _
                             350, 400, 500, 600, 800, 1000, _
                             1250, 1500, 1750, 2000, 2500, 3000}

        'Create the Ksh table
        Dim KshT(,) As Double = {{1, 0.98, 0.93, 0.88, 0.84, 0.8, 0.77, 0.74, 0.72, 0.7}, {1, 0.98, 0.93, 0.88, 0.84, 0.8, 0.77, 0.74, 0.72, 0.7}, _
                               {1, 0.99, 0.93, 0.88, 0.84, 0.81, 0.77, 0.74, 0.72, 0.7}, {1, 0.99, 0.93, 0.88, 0.84, 0.81, 0.77, 0.75, 0.72, 0.7}, _
                               {1, 0.99, 0.93, 0.88, 0.84, 0.81, 0.77, 0.75, 0.72, 0.7}, {1, 0.99, 0.94, 0.89, 0.84, 0.81, 0.77, 0.75, 0.72, 0.7}, _
                               {1, 0.99, 0.94, 0.89, 0.84, 0.81, 0.78, 0.75, 0.72, 0.7}, {1, 0.99, 0.94, 0.89, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 0.99, 0.94, 0.89, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, {1, 0.99, 0.94, 0.89, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 0.99, 0.95, 0.89, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 0.99, 0.95, 0.89, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, {1, 1, 0.95, 0.9, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 1, 0.95, 0.9, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, {1, 1, 0.96, 0.9, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 1, 0.96, 0.9, 0.85, 0.81, 0.78, 0.75, 0.72, 0.7}, {1, 1, 0.96, 0.9, 0.86, 0.82, 0.78, 0.75, 0.72, 0.7}, _
                               {1, 1, 0.96, 0.91, 0.86, 0.82, 0.78, 0.75, 0.72, 0.7}, {1, 1, 0.96, 0.92, 0.86, 0.82, 0.78, 0.75, 0.73, 0.7}, _
                               {1, 1, 0.97, 0.92, 0.87, 0.82, 0.79, 0.75, 0.73, 0.7}, {1, 1, 1, 0.95, 0.88, 0.83, 0.79, 0.76, 0.73, 0.7}, _
                               {1, 1, 1, 0.96, 0.89, 0.84, 0.78, 0.76, 0.73, 0.71}, {1, 1, 1, 0.97, 0.91, 0.85, 0.8, 0.77, 0.74, 0.71}, _
                               {1, 1, 1, 1, 0.93, 0.86, 0.81, 0.77, 0.74, 0.71}, {1, 1, 1, 1, 0.94, 0.86, 0.81, 0.77, 0.73, 0.7}, _
                               {1, 1, 1, 1, 0.95, 0.86, 0.8, 0.76, 0.72, 0.69}, {1, 1, 1, 1, 0.95, 0.85, 0.78, 0.73, 0.69, 0.66}, _
                               {1, 1, 1, 1, 1, 0.82, 0.74, 0.69, 0.65, 0.62}}
        'assign to outbound variables
        Return (dT, dP, KshT)
    End Function

    ''' <summary>
    ''' Provides data of Ksh for vapor with pressure as in steam tables. To be used by all steam procedures
    ''' </summary>
    ''' <returns>The vector of temperature discretization, the vector of pressure discretization and the correction factor in a bi-dimensional array (p, t)</returns>
    ''' <remarks>This is as per API520 10th edition</remarks>
    Friend Shared Function GetKshData10thEd() As (dataT As Double(), dataP As Double(), dataKsh As Double(,))
        'temperature range and allowed values in API520 10th ed
        Dim dataT() As Double = New Double() {400, 450, 500, 550, 600, 650, 700, 750, 800, 850, 900, 950, 1000, 1050, 1100, 1150, 1200}
        ' There are 64 absolute pressures, 50 to 3200 psia in steps of 50. KshT must have one row
        ' per entry and 17 columns, one per dataT value, or the interpolation indexes out of
        ' range.
        Dim dataP() As Double = New Double() {50, 100, 150, 200, 250, 300, 350, 400, 450, 500, 550, 600, 650, 700, 750, 800, 850, 900, 950, _
                             1000, 1050, 1100, 1150, 1200, 1250, 1300, 1350, 1400, 1450, 1500, 1550, 1600, 1650, 1700, 1750, 1800, 1850, 1900, _
                             1950, 2000, 2050, 2100, 2150, 2200, 2250, 2300, 2350, 2400, 2450, 2500, 2550, 2600, 2650, 2700, 2750, 2800, 2850, _
                             2900, 2950, 3000, 3050, 3100, 3150, 3200}

        Dim KshT(,) As Double = {{0.987, 0.957, 0.93, 0.905, 0.882, 0.861, 0.841, 0.823, 0.805, 0.789, 0.774, 0.759, 0.745, 0.732, 0.719, 0.708, 0.696}, _
                                 {0.998, 0.963, 0.935, 0.909, 0.885, 0.864, 0.843, 0.825, 0.807, 0.79, 0.775, 0.76, 0.746, 0.733, 0.72, 0.708, 0.697}, _
                                 {0.984, 0.97, 0.94, 0.913, 0.888, 0.866, 0.846, 0.826, 0.808, 0.792, 0.776, 0.761, 0.747, 0.733, 0.721, 0.709, 0.697}, _
                                 {0.979, 0.977, 0.945, 0.917, 0.892, 0.869, 0.848, 0.828, 0.81, 0.793, 0.777, 0.762, 0.748, 0.734, 0.721, 0.709, 0.698}, _
                                 {1, 0.972, 0.951, 0.921, 0.895, 0.871, 0.85, 0.83, 0.812, 0.794, 0.778, 0.763, 0.749, 0.735, 0.722, 0.71, 0.698}, _
                                 {1, 0.968, 0.957, 0.926, 0.898, 0.874, 0.852, 0.832, 0.813, 0.796, 0.78, 0.764, 0.75, 0.736, 0.723, 0.71, 0.699}, _
                                 {1, 0.968, 0.963, 0.93, 0.902, 0.877, 0.854, 0.834, 0.815, 0.797, 0.781, 0.765, 0.75, 0.736, 0.723, 0.711, 0.699}, _
                                 {1, 1, 0.963, 0.935, 0.906, 0.88, 0.857, 0.836, 0.816, 0.798, 0.782, 0.766, 0.751, 0.737, 0.724, 0.712, 0.7}, _
                                 {1, 1, 0.961, 0.94, 0.909, 0.883, 0.859, 0.838, 0.818, 0.8, 0.783, 0.767, 0.752, 0.738, 0.725, 0.712, 0.7}, _
                                 {1, 1, 0.961, 0.946, 0.914, 0.886, 0.862, 0.84, 0.82, 0.801, 0.784, 0.768, 0.753, 0.739, 0.725, 0.713, 0.701}, _
                                 {1, 1, 0.962, 0.952, 0.918, 0.889, 0.864, 0.842, 0.822, 0.803, 0.785, 0.769, 0.754, 0.74, 0.726, 0.713, 0.701}, _
                                 {1, 1, 0.964, 0.958, 0.922, 0.892, 0.867, 0.844, 0.823, 0.804, 0.787, 0.77, 0.755, 0.74, 0.727, 0.714, 0.702}, _
                                 {1, 1, 0.968, 0.958, 0.927, 0.896, 0.869, 0.846, 0.825, 0.806, 0.788, 0.771, 0.756, 0.741, 0.728, 0.715, 0.702}, _
                                 {1, 1, 1, 0.958, 0.931, 0.899, 0.872, 0.848, 0.827, 0.807, 0.789, 0.772, 0.757, 0.742, 0.728, 0.715, 0.703}, _
                                 {1, 1, 1, 0.958, 0.936, 0.903, 0.875, 0.85, 0.828, 0.809, 0.79, 0.774, 0.758, 0.743, 0.729, 0.716, 0.703}, _
                                 {1, 1, 1, 0.96, 0.942, 0.906, 0.878, 0.852, 0.83, 0.81, 0.792, 0.774, 0.759, 0.744, 0.73, 0.716, 0.704}, _
                                 {1, 1, 1, 0.962, 0.947, 0.91, 0.88, 0.855, 0.832, 0.812, 0.793, 0.776, 0.76, 0.744, 0.73, 0.717, 0.704}, _
                                 {1, 1, 1, 0.965, 0.953, 0.914, 0.883, 0.857, 0.834, 0.813, 0.794, 0.777, 0.76, 0.745, 0.731, 0.718, 0.705}, _
                                 {1, 1, 1, 0.969, 0.958, 0.918, 0.886, 0.86, 0.836, 0.815, 0.796, 0.778, 0.761, 0.746, 0.732, 0.718, 0.705}, _
                                 {1, 1, 1, 0.974, 0.959, 0.923, 0.89, 0.862, 0.838, 0.816, 0.797, 0.779, 0.762, 0.747, 0.732, 0.719, 0.706}, _
                                 {1, 1, 1, 1, 0.96, 0.927, 0.893, 0.864, 0.84, 0.818, 0.798, 0.78, 0.763, 0.748, 0.733, 0.719, 0.707}, _
                                 {1, 1, 1, 1, 0.962, 0.931, 0.896, 0.867, 0.842, 0.82, 0.8, 0.781, 0.764, 0.749, 0.734, 0.72, 0.707}, _
                                 {1, 1, 1, 1, 0.964, 0.936, 0.899, 0.87, 0.844, 0.821, 0.801, 0.782, 0.765, 0.749, 0.735, 0.721, 0.708}, _
                                 {1, 1, 1, 1, 0.966, 0.941, 0.903, 0.872, 0.846, 0.823, 0.802, 0.784, 0.766, 0.75, 0.735, 0.721, 0.708}, _
                                 {1, 1, 1, 1, 0.969, 0.946, 0.906, 0.875, 0.848, 0.825, 0.804, 0.785, 0.767, 0.751, 0.736, 0.722, 0.709}, _
                                 {1, 1, 1, 1, 0.973, 0.952, 0.91, 0.878, 0.85, 0.826, 0.805, 0.786, 0.768, 0.752, 0.737, 0.723, 0.709}, _
                                 {1, 1, 1, 1, 0.977, 0.958, 0.914, 0.88, 0.852, 0.828, 0.807, 0.787, 0.769, 0.753, 0.737, 0.723, 0.71}, _
                                 {1, 1, 1, 1, 0.982, 0.963, 0.918, 0.883, 0.854, 0.83, 0.808, 0.788, 0.77, 0.754, 0.738, 0.724, 0.71}, _
                                 {1, 1, 1, 1, 0.987, 0.968, 0.922, 0.886, 0.857, 0.832, 0.809, 0.79, 0.771, 0.754, 0.739, 0.724, 0.711}, _
                                 {1, 1, 1, 1, 0.993, 0.97, 0.926, 0.889, 0.859, 0.833, 0.811, 0.791, 0.772, 0.755, 0.74, 0.725, 0.711}, _
                                 {1, 1, 1, 1, 1, 0.972, 0.93, 0.892, 0.861, 0.835, 0.812, 0.792, 0.773, 0.756, 0.74, 0.726, 0.712}, _
                                 {1, 1, 1, 1, 1, 0.973, 0.934, 0.894, 0.863, 0.836, 0.813, 0.792, 0.774, 0.756, 0.74, 0.726, 0.712}, _
                                 {1, 1, 1, 1, 1, 0.973, 0.936, 0.895, 0.863, 0.836, 0.812, 0.791, 0.772, 0.755, 0.739, 0.724, 0.71}, _
                                 {1, 1, 1, 1, 1, 0.973, 0.938, 0.895, 0.863, 0.835, 0.811, 0.79, 0.771, 0.754, 0.738, 0.723, 0.709}, _
                                 {1, 1, 1, 1, 1, 0.974, 0.94, 0.896, 0.862, 0.835, 0.81, 0.789, 0.77, 0.752, 0.736, 0.721, 0.707}, _
                                 {1, 1, 1, 1, 1, 0.975, 0.942, 0.897, 0.862, 0.834, 0.81, 0.788, 0.768, 0.751, 0.735, 0.72, 0.705}, _
                                 {1, 1, 1, 1, 1, 0.976, 0.944, 0.897, 0.862, 0.833, 0.809, 0.787, 0.767, 0.749, 0.733, 0.718, 0.704}, _
                                 {1, 1, 1, 1, 1, 0.977, 0.946, 0.898, 0.862, 0.832, 0.807, 0.785, 0.766, 0.748, 0.731, 0.716, 0.702}, _
                                 {1, 1, 1, 1, 1, 0.979, 0.949, 0.898, 0.861, 0.832, 0.806, 0.784, 0.764, 0.746, 0.729, 0.714, 0.7}, _
                                 {1, 1, 1, 1, 1, 0.982, 0.952, 0.899, 0.861, 0.831, 0.805, 0.782, 0.762, 0.744, 0.728, 0.712, 0.698}, _
                                 {1, 1, 1, 1, 1, 0.985, 0.954, 0.899, 0.86, 0.83, 0.804, 0.781, 0.761, 0.742, 0.726, 0.71, 0.696}, _
                                 {1, 1, 1, 1, 1, 0.988, 0.956, 0.9, 0.86, 0.828, 0.802, 0.779, 0.759, 0.74, 0.724, 0.708, 0.694}, _
                                 {1, 1, 1, 1, 1, 1, 0.956, 0.9, 0.859, 0.827, 0.801, 0.778, 0.757, 0.738, 0.722, 0.706, 0.692}, _
                                 {1, 1, 1, 1, 1, 1, 0.955, 0.901, 0.859, 0.826, 0.799, 0.776, 0.755, 0.736, 0.72, 0.704, 0.69}, _
                                 {1, 1, 1, 1, 1, 1, 0.954, 0.901, 0.858, 0.825, 0.797, 0.774, 0.753, 0.734, 0.717, 0.702, 0.687}, _
                                 {1, 1, 1, 1, 1, 1, 0.953, 0.901, 0.857, 0.823, 0.795, 0.772, 0.751, 0.732, 0.715, 0.699, 0.685}, _
                                 {1, 1, 1, 1, 1, 1, 0.952, 0.902, 0.856, 0.822, 0.794, 0.769, 0.748, 0.729, 0.712, 0.697, 0.682}, _
                                 {1, 1, 1, 1, 1, 1, 0.952, 0.902, 0.855, 0.82, 0.791, 0.767, 0.746, 0.727, 0.71, 0.694, 0.679}, _
                                 {1, 1, 1, 1, 1, 1, 0.951, 0.902, 0.854, 0.818, 0.789, 0.765, 0.743, 0.724, 0.707, 0.691, 0.677}, _
                                 {1, 1, 1, 1, 1, 1, 0.951, 0.902, 0.852, 0.816, 0.787, 0.762, 0.74, 0.721, 0.704, 0.688, 0.674}, _
                                 {1, 1, 1, 1, 1, 1, 0.951, 0.902, 0.851, 0.814, 0.784, 0.759, 0.738, 0.718, 0.701, 0.685, 0.671}, _
                                 {1, 1, 1, 1, 1, 1, 0.951, 0.903, 0.849, 0.812, 0.782, 0.756, 0.735, 0.715, 0.698, 0.682, 0.664}, _
                                 {1, 1, 1, 1, 1, 1, 0.952, 0.903, 0.848, 0.809, 0.779, 0.754, 0.731, 0.712, 0.695, 0.679, 0.664}, _
                                 {1, 1, 1, 1, 1, 1, 0.952, 0.903, 0.846, 0.807, 0.776, 0.75, 0.728, 0.708, 0.691, 0.675, 0.661}, _
                                 {1, 1, 1, 1, 1, 1, 0.953, 0.903, 0.844, 0.804, 0.773, 0.747, 0.724, 0.705, 0.687, 0.671, 0.657}, _
                                 {1, 1, 1, 1, 1, 1, 0.956, 0.903, 0.842, 0.801, 0.769, 0.743, 0.721, 0.701, 0.684, 0.668, 0.653}, _
                                 {1, 1, 1, 1, 1, 1, 0.959, 0.902, 0.839, 0.798, 0.766, 0.739, 0.717, 0.697, 0.679, 0.663, 0.649}, _
                                 {1, 1, 1, 1, 1, 1, 0.963, 0.902, 0.836, 0.794, 0.762, 0.735, 0.713, 0.693, 0.675, 0.659, 0.645}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.902, 0.834, 0.79, 0.758, 0.731, 0.708, 0.688, 0.671, 0.655, 0.64}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.901, 0.831, 0.786, 0.753, 0.726, 0.704, 0.684, 0.666, 0.65, 0.635}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.899, 0.827, 0.782, 0.749, 0.722, 0.699, 0.679, 0.661, 0.645, 0.63}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.896, 0.823, 0.777, 0.744, 0.716, 0.693, 0.673, 0.656, 0.64, 0.625}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.894, 0.819, 0.772, 0.738, 0.711, 0.688, 0.668, 0.65, 0.634, 0.62}, _
                                 {1, 1, 1, 1, 1, 1, 1, 0.889, 0.815, 0.767, 0.733, 0.705, 0.682, 0.662, 0.644, 0.628, 0.614}
                                 }
        'assign to outbound variables
        Return (dataT, dataP, KshT)
    End Function

#End Region
End Class
