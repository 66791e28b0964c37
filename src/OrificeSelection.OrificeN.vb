Option Strict Off
Option Explicit On

Partial Public Class OrificeSelection

    ''' <summary>
    ''' Checks whether orifice N can be used for the given valve type, material, design temperature,
    ''' set pressure and total back pressure. On success it returns True and fills the four
    ''' inlet/outlet size and rating fields. On failure it returns False, blanks those fields and
    ''' puts the text of the Unrec, BadDesT, SetPTooHigh or BPHigh resource in mErrorMessage. The
    ''' checks run in this order: type, material, temperature, set pressure, back pressure. Only the
    ''' first failing check is reported, so a bad temperature combined with a high back pressure
    ''' gives BadDesT.
    ''' </summary>
    Public Function Orifice_N(ByVal SetPress As Double, ByVal DesTemp As Double,
                              ByVal TotBackPress As Double, ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean
        ' ASME Section VIII: This table provides some values of orifices available for a given valve associated with a specific design
        ' pressure or design temperature.

        ' Valve with the orifice 'N'

        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            ' The material must equal one of the Case strings for its valve type. A near match
            ' goes to Case Else and gives Unrec, not a range error.
            Select Case ValveMaterial
                ' Carbon steel spring valves are accepted from -20 up to 800 in three temperature
                ' ranges, and each range splits set pressure into bands that choose an OK block.
                ' Inside a band, the valve type only selects the back-pressure limit. Example: a
                ' Conventional valve at 60 degrees with a set pressure of 300 and a back pressure
                ' of 100 takes the second band and returns True through ValveOK2, which gives a
                ' 300 inlet and a 150 outlet rating.
                Case "Carbon Steel"
                    ' Every comparison with NaN is False. A NaN design temperature therefore ends
                    ' in BadDesT, a NaN set pressure in SetPTooHigh, and a NaN back pressure in
                    ' BPHigh, for every material.
                    If DesTemp >= -20 And DesTemp <= 100 Then
                        ' In this temperature range the set-pressure bands use strict upper
                        ' limits below the top. Exactly 285 moves to the second band. The top
                        ' band, like the carbon steel ranges above 100, accepts 1000.
                        If SetPress < 285 Then
                            ' The set-pressure band is chosen before the valve type is looked at,
                            ' so both types in the same band end in the same OK block. Example: a
                            ' set pressure of 200 points both types at ValveOK1. A back pressure
                            ' of 120 then passes a Conventional valve (limit 285) but rejects a
                            ' Balanced-Bellow valve (limit 80).
                            If ValveType = "Conventional" Then
                                ' For carbon steel, the Conventional back-pressure limit is 285 in
                                ' every band. Only the Balanced-Bellow limit depends on the band:
                                ' 80 in the first band and 160 above it.
                                If TotBackPress <= 285 Then
                                    ' The back-pressure tests are inclusive, so exactly 285
                                    ' passes. No lower bound is checked, so a zero or negative
                                    ' back pressure passes every limit in this function.
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    ' The message is stored before the jump because ValveNotOK
                                    ' only blanks the size and rating fields and sets the result.
                                    ' It does not write mErrorMessage.
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                ' The first-band bellows limit of 80 is the same for every
                                ' spring-valve material. Exceeding it rejects the valve even when
                                ' the set pressure is low.
                                If TotBackPress <= 80 Then
                                    ' Example: a back pressure of 80 reaches ValveOK1, while 80.5
                                    ' reports BPHigh.
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress >= 285 And SetPress < 740 Then
                            ' The first band has a strict upper test, so a set pressure of exactly
                            ' 285 reaches this band. This band's own upper test is also strict, so
                            ' 740 moves on to the third band.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    ' ValveOK2 raises the inlet rating to 300 and keeps the 150
                                    ' outlet.
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                ' Here a bellows valve may take up to 160, twice the first-band
                                ' limit. Example: a back pressure of 150 rejects a bellows valve
                                ' set at 280 but passes one set at 290.
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress >= 740 And SetPress <= 1000 Then
                            ' This band ends in ValveOK3 with its 600 inlet. That is the highest
                            ' inlet rating for carbon steel spring valves between -20 and 100.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    ' Example: a Balanced-Bellow valve at 80 degrees, set at 900,
                                    ' with a back pressure of 161 reports BPHigh and not
                                    ' SetPTooHigh, because a set-pressure band has already
                                    ' matched.
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' The three bands above leave no gap for finite values, so only a set
                            ' pressure above 1000 reaches this Else. Example: 1000 is accepted and
                            ' 1000.1 gives SetPTooHigh.
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 450 Then
                        ' No band has a lower bound on set pressure, so zero or negative values
                        ' land in the first band of their range. The bands include their upper
                        ' limit: 185 gives ValveOK1 and 185.5 gives ValveOK2.
                        If SetPress <= 185 Then
                            ' Above 100 and up to 450, the carbon steel thresholds drop to 185,
                            ' 615 and 1000, so the same set pressure can need a higher rating.
                            ' Example: a set pressure of 700 goes to ValveOK3 here but only to
                            ' ValveOK2 at 50 degrees.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 185 And SetPress <= 615 Then
                            ' Example: a Balanced-Bellow valve at 300 degrees with a set pressure
                            ' of 400 and a back pressure of 150 lands in this band, passes the 160
                            ' limit and returns ValveOK2.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 615 And SetPress <= 1000 Then
                            ' Example: a set pressure of 616 at 200 degrees is just above the
                            ' second band and needs the 600 inlet rating of ValveOK3.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' The upper limits 185, 615 and 1000 are all inclusive and the bands
                            ' meet, so only set pressures above 1000 reach this Else.
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 450 And DesTemp <= 800 Then
                        ' Above 450 and up to 800, the first band ends at 80 and a fourth band is
                        ' added, so carbon steel uses all four spring OK blocks in this range.
                        ' Example: a set pressure of 81 already moves from ValveOK1 to ValveOK2.
                        If SetPress <= 80 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    ' Example: a set pressure of 50 at 700 degrees with a back
                                    ' pressure of 200 returns ValveOK1 for a Conventional valve.
                                    ' The same values give BPHigh for a Balanced-Bellow valve.
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 80 And SetPress <= 410 Then
                            ' Example: a Conventional valve at 600 degrees with a set pressure of
                            ' 300 and a back pressure of 290 fits this band but fails the 285
                            ' limit, so it reports BPHigh.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 410 And SetPress <= 825 Then
                            ' Set pressures above 410 and up to 825 take ValveOK3. Exactly 825
                            ' still stays here and does not need ValveOK4.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 825 And SetPress <= 1000 Then
                            ' Only in this carbon steel range does a set pressure above 825 and up
                            ' to 1000 need the 900 inlet rating of ValveOK4. At -20 to 100 the
                            ' same pressures stop at ValveOK3.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    ' ValveOK4 gives a 900 inlet and a 150 outlet. Example: a
                                    ' Conventional valve at 700 degrees with a set pressure of 900
                                    ' and a back pressure of 100 returns True through this jump.
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' In this temperature range, only set pressures above 1000 get this
                            ' error. That is the same ceiling as in the two lower ranges.
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' The carbon steel spring temperature ranges meet without gaps from -20 to
                        ' 800, so this Else takes design temperatures below -20 or above 800.
                        ' Example: -30 gives BadDesT before the set pressure or back pressure is
                        ' looked at.
                        GoTo ValveNotOK
                    End If
                ' Chrome / Molybd. spring valves are accepted up to a design temperature of 1000,
                ' in two ranges whose set-pressure ceilings are 1000 and 650.
                Case "Chrome / Molybd."
                    ' Chrome / Molybd. starts at 451, while other materials start their next band
                    ' just above 450. A design temperature such as 450.5 matches no band and
                    ' reports BadDesT, as does anything below 451. This material has no ValveOK1
                    ' band, so its lowest set pressures already need a 300 inlet rating.
                    If DesTemp >= 451 And DesTemp <= 800 Then
                        ' Example: a Conventional valve at 600 degrees with a set pressure of 400
                        ' and a back pressure of 200 lands in this band and returns ValveOK2 with
                        ' a 300 inlet.
                        If SetPress <= 510 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 510 And SetPress <= 1000 Then
                            ' Set pressures above 510 and up to 1000 use the 600 inlet of
                            ' ValveOK3. This range has no fourth band, so 1000 is its ceiling.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' In this range, only a set pressure above 1000 reaches this error.
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                        ' Above 800 and up to 1000, the thresholds drop to 215, 430 and 650.
                        ' Example: a set pressure of 300 at 900 degrees needs ValveOK3 here, while
                        ' at 600 degrees it would take ValveOK2.
                        If SetPress <= 215 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 215 And SetPress <= 430 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 430 And SetPress <= 650 Then
                            ' Set pressures above 430 and up to 650 need ValveOK4 here. This is
                            ' the only Chrome / Molybd. band that uses the 900 inlet rating.
                            If ValveType = "Conventional" Then
                                ' Example: a Conventional Chrome / Molybd. valve at 950 degrees
                                ' with a set pressure of 600 and a back pressure of 200 returns
                                ' ValveOK4, with a 900 inlet and a 150 outlet.
                                If TotBackPress <= 285 Then
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' At this temperature, set pressures above 650 give SetPTooHigh, even
                            ' though the lower range accepts up to 1000.
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Apart from the cases below 451, any design temperature above 1000 also
                        ' ends here.
                        GoTo ValveNotOK
                    End If
                ' Stainless steel is the only spring-valve material accepted below -20, down to
                ' -450, and its last range runs to 1000.
                Case "Stainless Steel"
                    ' Example: a Balanced-Bellow valve at -100 degrees with a set pressure of 500
                    ' and a back pressure of 150 takes the second band and returns ValveOK2.
                    If DesTemp >= -450 And DesTemp <= 100 Then
                        If SetPress <= 275 Then
                            If ValveType = "Conventional" Then
                                ' For stainless steel the Conventional back-pressure limit is 275
                                ' in every band, 10 lower than for carbon steel.
                                If TotBackPress <= 275 Then
                                    ' Example: a Conventional stainless valve set at 100 with a
                                    ' back pressure of 280 gives BPHigh. The same values for
                                    ' carbon steel at 50 degrees pass.
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 275 And SetPress <= 720 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 720 And SetPress <= 1000 Then
                            ' Set pressures above 720 and up to 1000 take ValveOK3. As for carbon
                            ' steel at these temperatures, there is no ValveOK4 band.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' In this range, only set pressures above 1000 reach here.
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 450 Then
                        ' Above 100 and up to 450, the stainless thresholds are 180, 495 and 975.
                        ' Each is lower than the carbon steel value of 185, 615 or 1000 at the
                        ' same temperatures.
                        If SetPress <= 180 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 180 And SetPress <= 495 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 495 And SetPress <= 975 Then
                            ' At 100 to 450 the stainless set-pressure range ends at 975, not
                            ' 1000. Values above 975 give SetPTooHigh.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 450 And DesTemp <= 800 Then
                        ' Above 450 and up to 800, the stainless first band ends at 80 as it does
                        ' for carbon steel, but the last band stops at 845.
                        If SetPress <= 80 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 80 And SetPress <= 420 Then
                            ' Example: a Conventional valve at 500 degrees with a set pressure of
                            ' 100 and a back pressure of 276 falls in this band and fails the 275
                            ' limit, giving BPHigh.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 420 And SetPress <= 845 Then
                            ' Stainless at 450 to 800 has no ValveOK4 band. Set pressures above
                            ' 845 give SetPTooHigh instead.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                        ' Above 800 the stainless first band covers only set pressures up to 20.
                        ' The range ends at 700.
                        If SetPress <= 20 Then
                            ' Example: at 900 degrees a set pressure of 25 already needs ValveOK2,
                            ' while a set pressure of 20 stays on ValveOK1.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 20 And SetPress <= 350 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 350 And SetPress <= 700 Then
                            ' The 600 inlet of ValveOK3 serves set pressures from just above 350
                            ' up to and including 700.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 275 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' The stainless ranges meet without gaps from -450 to 1000, so only design
                        ' temperatures below -450 or above 1000 reach this Else.
                        GoTo ValveNotOK
                    End If
                Case "Nickel / Copper Alloy"
                    ' Nickel / Copper Alloy has one temperature range for spring valves, -20 to
                    ' 600. It has three set-pressure bands that end at 720 and no ValveOK4.
                    If DesTemp >= -20 And DesTemp <= 600 Then
                        ' Example: a Conventional valve at 200 degrees with a set pressure of 300
                        ' and a back pressure of 100 lands in the second band and returns
                        ' ValveOK2.
                        If SetPress <= 140 Then
                            If ValveType = "Conventional" Then
                                ' The Conventional back-pressure limit for this material is 140 in
                                ' every band.
                                If TotBackPress <= 140 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    ' Example: a bellows valve at 100 degrees, set at 100, with a
                                    ' back pressure of 90 reports BPHigh, even though this
                                    ' material's later bands allow 140.
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 140 And SetPress <= 360 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 140 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                ' Above the first band, the Balanced-Bellow limit for Nickel /
                                ' Copper Alloy is 140, the same as Conventional. Other materials
                                ' use 160 in these bands.
                                If TotBackPress <= 140 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 360 And SetPress <= 720 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 140 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 140 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' Set pressures above 720 reach this error for a Nickel / Copper Alloy
                            ' spring valve at any accepted temperature.
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' This Else takes design temperatures below -20 or above 600.
                        GoTo ValveNotOK
                    End If
                ' Alloy 20 spring valves accept design temperatures from -20 to 300 only, in two
                ' ranges.
                Case "Alloy 20"
                    ' Example: a Balanced-Bellow valve at 50 degrees with a set pressure of 650
                    ' and a back pressure of 100 lands in the third band and returns ValveOK3.
                    If DesTemp >= -20 And DesTemp <= 100 Then
                        If SetPress <= 230 Then
                            If ValveType = "Conventional" Then
                                ' The Conventional back-pressure limit for Alloy 20 is 230 in
                                ' every band.
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                ' Alloy 20 bellows valves use 80 in the first band and 160 after
                                ' it, the same limits as most other materials. Only the
                                ' Conventional limit of 230 is specific to Alloy 20.
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 230 And SetPress <= 600 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 600 And SetPress <= 1000 Then
                            If ValveType = "Conventional" Then
                                ' Example: a Conventional valve at 80 degrees, set at 1000, with a
                                ' back pressure of 230 returns ValveOK3. A back pressure of 230.1
                                ' gives BPHigh.
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 300 Then
                        ' Above 100 and up to 300, the thresholds become 180, 465, 930 and 1000.
                        ' The fourth band ends in ValveOK4.
                        If SetPress <= 180 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 80 Then
                                    GoTo ValveOK1
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 180 And SetPress <= 465 Then
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK2
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 465 And SetPress <= 930 Then
                            ' Set pressures above 465 and up to 930 need ValveOK3 at this
                            ' temperature.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK3
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        ElseIf SetPress > 930 And SetPress <= 1000 Then
                            ' Three spring bands jump to ValveOK4: this one, carbon steel above
                            ' 825 at design temperatures from 450 to 800, and Chrome / Molybd.
                            ' above 430 at design temperatures above 800.
                            If ValveType = "Conventional" Then
                                If TotBackPress <= 230 Then
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            ElseIf ValveType = "Balanced-Bellow" Then
                                If TotBackPress <= 160 Then
                                    GoTo ValveOK4
                                Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                    GoTo ValveNotOK
                                End If
                            Else : GoTo ValveUnrec
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Design temperatures below -20 or above 300 end here.
                        GoTo ValveNotOK
                    End If
                ' Any material string not listed above, for a Conventional or Balanced-Bellow
                ' valve, is reported as Unrec.
                Case Else
                    GoTo ValveUnrec
            End Select
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot Operated has no "Chrome / Molybd." case. That material falls to Case Else and
            ' is reported as Unrec, not as a temperature or pressure error.
            Select Case ValveMaterial
                ' Pilot Operated branches test only the back pressure inside each band. Their set
                ' pressures reach much higher than for spring valves, up to 3705 for carbon steel.
                Case "Carbon Steel"
                    If DesTemp >= -20 And DesTemp <= 100 Then
                        ' These pilot carbon steel bands are closed at the bottom and open at the
                        ' top (< 285, then >= 285). The other temperature ranges use inclusive
                        ' upper limits. A set pressure of exactly 285 therefore takes ValveOK2
                        ' here.
                        If SetPress < 285 Then
                            ' Pilot valves have no Conventional/bellows split, so each band has
                            ' one back-pressure limit. For carbon steel it is 285 up to ValveOK3
                            ' and 740 for ValveOK5 and ValveOK6.
                            If TotBackPress <= 285 Then
                                ' ValveOK1 here gives the same 150/150 ratings as for a spring
                                ' valve, because the OK blocks do not depend on the valve type.
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress >= 285 And SetPress < 740 Then
                            ' Example: a set pressure of 285 at 50 degrees with a back pressure of
                            ' 285 returns ValveOK2.
                            If TotBackPress <= 285 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress >= 740 And SetPress < 1480 Then
                            ' Example: a set pressure of 1479 with a back pressure of 300 fails
                            ' this band's 285 limit and gives BPHigh. A set pressure of 1480 with
                            ' the same back pressure moves to the next band and returns ValveOK5.
                            If TotBackPress <= 285 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress >= 1480 And SetPress < 2220 Then
                            ' From this band onward the back-pressure limit rises to 740, matching
                            ' the 300 outlet rating of ValveOK5 and ValveOK6.
                            If TotBackPress <= 740 Then
                                ' After ValveOK3, pilot branches go straight to ValveOK5, not
                                ' ValveOK4.
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                            If TotBackPress <= 740 Then
                                ' ValveOK6 gives the 1500 inlet and the 300 outlet. A set pressure
                                ' of exactly 3705 is still accepted because this upper test is
                                ' inclusive.
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' Only set pressures above 3705 reach this Else.
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 500 Then
                        ' Above 100 and up to 500, the pilot carbon steel thresholds are 170, 600,
                        ' 1200, 1795 and 2995, all inclusive upper limits.
                        If SetPress <= 170 Then
                            If TotBackPress <= 285 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 170 And SetPress <= 600 Then
                            If TotBackPress <= 285 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 600 And SetPress <= 1200 Then
                            If TotBackPress <= 285 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1200 And SetPress <= 1795 Then
                            ' Example: a set pressure of 1500 at 300 degrees with a back pressure
                            ' of 500 passes the 740 limit and returns ValveOK5.
                            If TotBackPress <= 740 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1795 And SetPress <= 2995 Then
                            If TotBackPress <= 740 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Pilot carbon steel stops at 500. A design temperature such as 600, which
                        ' a Conventional carbon steel valve accepts, gives BadDesT here.
                        GoTo ValveNotOK
                    End If
                Case "Stainless Steel"
                    ' Pilot stainless limits are 275 back pressure up to ValveOK3 and 720 above.
                    ' Its set-pressure bands end at 3600 and 2390 in the two temperature ranges.
                    If DesTemp >= -450 And DesTemp <= 100 Then
                        ' Example: at -200 degrees, a set pressure of 2000 with a back pressure of
                        ' 500 lands in the fourth band and returns ValveOK5. A back pressure of
                        ' 721 in the same band would give BPHigh.
                        If SetPress <= 275 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 275 And SetPress <= 720 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 720 And SetPress <= 1440 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1440 And SetPress <= 2160 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 2160 And SetPress <= 3600 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 500 Then
                        ' Above 100 and up to 500, the pilot stainless thresholds are 170, 480,
                        ' 955, 1435 and 2390.
                        If SetPress <= 170 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 170 And SetPress <= 480 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 480 And SetPress <= 955 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 955 And SetPress <= 1435 Then
                            ' Example: at 300 degrees, a set pressure of 1000 falls in this band,
                            ' so a back pressure of 300 passes the 720 limit and returns ValveOK5.
                            ' A set pressure of 950 with the same back pressure fails the 275
                            ' limit of the band below.
                            If TotBackPress <= 720 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1435 And SetPress <= 2390 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Pilot stainless is accepted only from -450 to 500. Design temperatures
                        ' above 500, which stainless spring valves accept up to 1000, give BadDesT
                        ' here.
                        GoTo ValveNotOK
                    End If
                Case "Nickel / Copper Alloy"
                    ' Pilot Nickel / Copper Alloy accepts design temperatures only up to 500,
                    ' where spring valves of this material reach 600.
                    If DesTemp >= -20 And DesTemp <= 500 Then
                        ' The bands end at 140, 360, 720, 1080 and 1800. Example: a set pressure
                        ' of 1000 with a back pressure of 600 returns ValveOK5.
                        If SetPress <= 140 Then
                            ' The pilot limit for Nickel / Copper Alloy is 275, not the 140 used
                            ' for spring valves of the same material.
                            If TotBackPress <= 275 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 140 And SetPress <= 360 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 360 And SetPress <= 720 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 720 And SetPress <= 1080 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1080 And SetPress <= 1800 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            ' Set pressures above 1800 reach here.
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Design temperatures below -20 or above 500 end here.
                        GoTo ValveNotOK
                    End If
                Case "Alloy 20"
                    ' Up to 100, the pilot Alloy 20 bands end at 230, 600, 1200, 1800 and 3000.
                    ' The first two thresholds match its spring valves, but the third moves from
                    ' 1000 to 1200.
                    If DesTemp >= -20 And DesTemp <= 100 Then
                        If SetPress <= 230 Then
                            ' Pilot Alloy 20 also uses the 275 and 720 back-pressure limits, not
                            ' the 230 used for its spring valves.
                            If TotBackPress <= 275 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 230 And SetPress <= 600 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 600 And SetPress <= 1200 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1200 And SetPress <= 1800 Then
                            ' Example: a pilot Alloy 20 valve at 50 degrees set at 1500 with a
                            ' back pressure of 700 returns ValveOK5.
                            If TotBackPress <= 720 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1800 And SetPress <= 3000 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    ElseIf DesTemp > 100 And DesTemp <= 300 Then
                        ' Above 100 and up to 300, the bands end at 180, 465, 930, 1395 and 2330.
                        ' The first three match the Alloy 20 spring thresholds in this range.
                        If SetPress <= 180 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK1
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 180 And SetPress <= 465 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK2
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 465 And SetPress <= 930 Then
                            If TotBackPress <= 275 Then
                                GoTo ValveOK3
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 930 And SetPress <= 1395 Then
                            ' Example: at 200 degrees a set pressure of 1000 is above 930, so a
                            ' back pressure of 500 passes the 720 limit and gives ValveOK5 instead
                            ' of BPHigh.
                            If TotBackPress <= 720 Then
                                GoTo ValveOK5
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        ElseIf SetPress > 1395 And SetPress <= 2330 Then
                            If TotBackPress <= 720 Then
                                GoTo ValveOK6
                            Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ValveNotOK
                            End If
                        Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("SetPTooHigh")
                            GoTo ValveNotOK
                        End If
                    Else : mErrorMessage = My.Resources.Resources.ResourceManager.GetString("BadDesT")
                        ' Design temperatures below -20 or above 300 end here, the same limits as
                        ' for Alloy 20 spring valves.
                        GoTo ValveNotOK
                    End If
                Case Else
                    GoTo ValveUnrec
            End Select
        Else : GoTo ValveUnrec
        End If
' This is reached by a jump for an unknown valve type or material. It is also reached by any path
' that leaves the If block above without a jump.
ValveUnrec:
        ' GetString called with only a key looks up the text for the current UI culture, so the
        ' language of the message follows that setting.
        mErrorMessage = My.Resources.Resources.ResourceManager.GetString("Unrec")
        ' This jump is required because ValveOK1 comes next. Without it, an unrecognised type or
        ' material would fall into ValveOK1 and return True with 150-rated sizes filled in.
        GoTo ValveNotOK
' Orifice N always has a 4 inlet and a 6 outlet. Only the flange ratings differ between the OK
' blocks. All four fields are strings.
ValveOK1:
        mValveInSize = "4"
        mValveInRating = "150"
        mValveOutSize = "6"
        mValveOutRating = "150"
        ' Assigning to the function name sets the return value without leaving the function. That
        ' is why each OK block still needs its own jump.
        Orifice_N = True
        ' Each OK block must jump over the blocks below it. If it fell through, the following
        ' blocks would overwrite its ratings, and ValveNotOK would then blank them and return
        ' False.
        GoTo SubEnd
' ValveOK2 is the lowest block that Chrome / Molybd. spring valves reach. Every other material
' takes it for its second set-pressure band.
ValveOK2:
        mValveInSize = "4"
        mValveInRating = "300"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_N = True
        GoTo SubEnd
' ValveOK3, with its 600 inlet, is the top block for stainless and Nickel / Copper Alloy spring
' valves, and for carbon steel spring valves up to 450.
ValveOK3:
        mValveInSize = "4"
        mValveInRating = "600"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_N = True
        GoTo SubEnd
' ValveOK4 is reached only from Conventional or Balanced-Bellow branches. No pilot branch jumps
' here.
ValveOK4:
        ' Its 150 outlet matches the other blocks reached by spring valves, unlike the 300 outlet
        ' of the pilot blocks.
        mValveInSize = "4"
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_N = True
        GoTo SubEnd
' ValveOK5 and ValveOK6 are reached only from pilot branches. ValveOK5 has the same 900 inlet as
' ValveOK4 but a 300 outlet rating.
ValveOK5:
        mValveInSize = "4"
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Orifice_N = True
        GoTo SubEnd
' This is the highest inlet rating for this orifice. It is used only for the top pilot
' set-pressure band of each material and temperature range.
ValveOK6:
        mValveInSize = "4"
        mValveInRating = "1500"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Orifice_N = True
        ' This is the last OK block. The jump is the only thing that stops ValveNotOK from
        ' clearing the sizes that were just set.
        GoTo SubEnd
' Every rejection ends here, including Unrec, and mErrorMessage is always set before the jump. The
' success blocks never touch mErrorMessage, so after a True result it still holds whatever an
' earlier failing call stored.
ValveNotOK:
        ' Blanking the four fields means a rejected call leaves no sizes behind from an earlier
        ' successful call. Example: after a True result with a 600 inlet, a later call with a set
        ' pressure of 5000 leaves all four fields empty.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' Setting the result to False here gives every rejection its return value. None of the
        ' jumps into this label sets Orifice_N itself.
        Orifice_N = False
' ValveNotOK falls into this label without a jump. Every path has assigned Orifice_N by the time
' it gets here.
SubEnd:
    End Function

End Class
