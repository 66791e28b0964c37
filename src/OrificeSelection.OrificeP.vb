' Chooses the flange ratings of a bypass valve for a relief valve. It works from the valve type,
' the body material, the design temperature, the set pressure and the total back pressure, using a
' fixed table of temperature and set-pressure bands. Control runs down nested If blocks in this
' order: valve type, material, temperature band, set-pressure band, then a back-pressure limit.
' Each leaf jumps with GoTo either to one of eight ValveNBypass labels or to ErrHandler. A
' ValveNBypass label writes the class's inlet and outlet size and rating fields and returns True.
' ErrHandler blanks those four fields and returns False after a resource message has been stored
' in mErrorMessage.
Option Explicit On

Partial Public Class OrificeSelection

    ''' <summary>
    ''' Returns True when the inputs land in a table cell, with mValveInSize, mValveInRating,
    ''' mValveOutSize and mValveOutRating filled. Otherwise it returns False with those four fields
    ''' set to empty strings. Pressures are compared as psig and DesTemp as degrees F by plain
    ''' Double comparison with no rounding, so 185.0 and 185.001 can select different ratings.
    ''' ValveType and ValveMaterial must equal the literal strings tested below, or the call ends at
    ''' Unrec. Success paths never write mErrorMessage, so a caller should read it only after a
    ''' False result.
    ''' </summary>
    Private Function Orifice_P(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double, ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean

        ' Conventional set points from app. M - Set Pressure <= 225 psig
        'Carbon Steel            -20 F <= T <= 100 F    Set Pressure < 285 psi(g)       285 psi(g) >= Set Pressure < 525 psi(g)       525 psi(g) >= Set Pressure <= 1000 psi(g)
        '100 F < T <= 450 F     Set Pressure <= 185 psi(g)   185 psi(g) < Set Pressure <= 525 psi(g)   525 psi(g) < Set Pressure <= 1000 psi(g)
        '450 F < T <= 800 F     Set Pressure <= 80 psi(g)   80 psi(g) < Set Pressure <= 410 psi(g)   410 psi(g) < Set Pressure <= 825 psi(g)   825 psi(g) < Set Pressure <= 1000 psi(g)
        'Chrome / Molybd.       Good up to 490 psii
        '451 F < T <= 800 F     Set Pressure <= 510 psi(g)   510 psi(g) < Set Pressure <= 1000 psi(g)
        '800 F < T <= 1000 F     Set Pressure <= 215 psi(g)   215 psi(g) < Set Pressure <= 430 psi(g)   430 psi(g) < Set Pressure <= 650 psi(g)
        'Stainless Steel                  Note:  Same as Carbon Steel Up To 450 F    Same as Carbon Steel
        '-450 F <= T <= 1000 F
        '-450 F <= T <= 100 F     Set Pressure <= 275 psi(g)   275 psi(g) < Set Pressure <= 525 psi(g)  525 psi(g) < Set Pressure <= 1000 psi(g)
        '100 F < T <= 450 F     Set Pressure <= 180 psi(g)  180 psi(g) < Set Pressure <= 495 psi(g)   495 psi(g) < Set Pressure <= 975 psi(g)
        '451 F < T <= 800 F     Set Pressure <= 80 psi(g)    80 psi(g) < Set Pressure <= 420 psi(g)   420 psi(g) < Set Pressure <= 845 psi(g)
        '800 F < T <= 1000 F     Set Pressure <= 20 psi(g)    20 psi(g) < Set Pressure <= 350 psi(g)  350 psi(g) < Set Pressure <= 700 psi(g)
        'Nickel / Copper Alloy
        '-20 F <= T <= 600 F     Set Pressure <= 140 psi(g)   140 psi(g) < Set Pressure <= 360 psi(g)   360 psi(g) < Set Pressure <= 720 psi(g)
        'Alloy 20
        '-20 F <= T <= 100 F     Set Pressure <= 230 psi(g)   230 psi(g) < Set Pressure <= 525 psi(g)  525 psi(g) < Set Pressure <= 1000 psi(g)
        '100 F < T <= 300 F     Set Pressure <= 180 psi(g)   180 psi(g) < Set Pressure <= 465 psi(g)  465 psil < Set Pressure <= 930 psi(g)   930 psi(g) < Set Pressure <= 1000 psi(g)
        ' Pilot-Operated
        '1. Values set above for Pilot Operated are not valid for Chrome/Moly Alloy
        '2. All following values assume that the Pilot Relief Operating Temperature is no More Than 464 F
        'Carbon Steel
        '-20 F <= T < 100 F     Set Pressure < 285 psi(g)    285 psi(g) <= Set Pressure < 740 psi(g)   740 psi(g) <= Set Pressure < 1305 psi(g)   1305 psi(g) <= Set Pressure < 1480 psi(g)   1480 psi(g) <= Set Pressure < 2220 psi(g)   2220 psi(g) <= Set Pressure < 3080 psi(g)
        '100 F < T <= 500 F     Set Pressure <= 170 psi(g)   170 psi(g) < Set Pressure <= 600 psi(g)   600 psi(g) < Set Pressure <= 1200 psi(g)  1200 psi(g) < Set Pressure <= 1795 psi(g)   1795 psi(g) < Set Pressure <= 2995 psi(g)
        'Stainless Steel
        '-450 F <= T <= 100 F     Set Pressure <= 275 psi(g)    275 psi(g) < Set Pressure <= 720 psi(g)   720 psi(g) < Set Pressure <= 1440 psi(g)   1440 psi(g) < Set Pressure <= 2160 psi(g)   2160 psi(g) < Set Pressure <= 3600 psi(g)
        '100 F < T <= 500 F     Set Pressure <= 170 psi(g)   170 psi(g) < Set Pressure <= 480 psi(g)   480 psi(g) < Set Pressure <= 955 psi(g)   955 psi(g) < Set Pressure <= 1435 psi(g)   1435 psi(g) < Set Pressure <= 2390 psi(g)
        'Nickel / Copper Alloy
        '-20 F <= T <= 500 F     Set Pressure <= 140 psi(g)   140 psi(g) < Set Pressure <= 360 psi(g)   360 psi(g) < Set Pressure <= 720 psi(g)   720 psi(g) < Set Pressure <= 1080 psi(g)   1080 psi(g) < Set Pressure <= 1800 psi(g)
        'Alloy 20
        '-20 F <= T <= 100 F     Set Pressure <= 230 psi(g)   230 psi(g) < Set Pressure <= 600 psi(g)   600 psi(g) < Set Pressure <= 1200 psi(g)  1200 psi(g) < Set Pressure <= 1800 psi(g)  1800 psi(g) < Set Pressure <= 3000 psi(g)
        '100 F < T <= 300 F     Set Pressure <= 180 psi(g)  180 psi(g) < Set Pressure <= 465 psi(g)   465 psi(g) < Set Pressure <= 930 psi(g)   930 psi(g) < Set Pressure <= 1395 psi(g)   1395 psi(g) < Set Pressure <= 2330 psi(g)

        'Checks Controlling Temperature for Carbon Steel and Stainless Valves. If the controlling temperature is within those specified, returns the controlling pressures

        'Conventional and Balanced-Bellow
        If (ValveType = "Conventional") Or (ValveType = "Balanced-Bellow") Then
            ' Conventional and Balanced-Bellow valves share this one table, and in every
            ' set-pressure band both types jump to the same label; the type only changes the
            ' back-pressure limit. For Balanced-Bellow that limit is 80 psig wherever the band
            ' selects Valve0Bypass and 150 psig in higher bands, except Nickel / Copper Alloy,
            ' which uses 140. For Conventional it is one constant per material: 285, 275, 140 or
            ' 230.
            If ValveMaterial = "Carbon Steel" Then

                ' Carbon Steel temperature bands are -20 to 100 inclusive, above 100 to 450, and
                ' above 450 to 800. Colder than -20, hotter than 800, or NaN (every comparison
                ' with NaN is False) reaches the BadDesT Else at the end of this chain. Example:
                ' DesTemp 100 stays in this band, while 100.5 is handled by the next one.
                If (DesTemp >= -20) And (DesTemp <= 100) Then

                    ' In this lowest carbon-steel temperature band, set-pressure edges below the
                    ' top are written as < and >=, while every other band uses <= and >. So
                    ' exactly 285 selects the 300# class here (Valve1Bypass). In the 100 to 450 F band, 185 still
                    ' selects 150# and only 185.01 moves up.
                    If SetPress < 285.0 Then
                        ' Inside each set-pressure band the type test only picks which
                        ' back-pressure ceiling applies; the destination label is fixed by the
                        ' band itself.
                        If ValveType = "Conventional" Then
                            ' Conventional Carbon Steel accepts back pressure up to and including
                            ' 285 psig in every band; 285.1 stores BPHigh and returns False.
                            If TotBackPress <= 285.0 Then
                                GoTo Valve0Bypass
                            Else
                                ' The text is fetched by key from the application's resources when
                                ' the failure happens. ResourceManager.GetString returns Nothing
                                ' if the key is absent, which would leave mErrorMessage as
                                ' Nothing.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                ' ErrHandler blanks all four output fields, so a failed call never
                                ' leaves ratings from an earlier successful call in place.
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow in the lowest band is limited to 80 psig, far below
                            ' the 285 psig Conventional limit. Example: SetPress 200 with
                            ' TotBackPress 100 returns True for Conventional but False with BPHigh
                            ' for Balanced-Bellow.
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress >= 285.0) And (SetPress < 525.0) Then
                        ' Set pressure from 285 up to just below 525 lands here; the back-pressure
                        ' limits for both types follow in the nested tests.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' From the second band upward Balanced-Bellow is allowed 150 psig.
                            ' Example: SetPress 300 with TotBackPress 120 succeeds here, though
                            ' the same back pressure fails in the first band.
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress >= 525.0) And (SetPress <= 1000.0) Then
                        ' 525 itself lands here because the previous band stops strictly below
                        ' 525; 1000 is the last value accepted.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        'pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        ' The top band in this temperature range is SetPress <= 1000, so only
                        ' set pressures above 1000 psig are rejected here, as in the 100 to 450 F
                        ' band just below.
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 450.0) Then
                    ' Zero and negative set pressures satisfy this first test and are treated as
                    ' the lowest band. Every material and temperature band in this function opens
                    ' with such an unbounded lower test, so SetPress has no lower limit anywhere.
                    If SetPress <= 185.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 185.0) And (SetPress <= 525.0) Then
                        ' The Conventional limit stays at 285 psig across every Carbon Steel band;
                        ' only the inlet rating rises with set pressure.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 525.0) And (SetPress <= 1000.0) Then
                        ' Example: DesTemp 300 with SetPress 700 passes the 185 and 525 edges and
                        ' reaches Valve2Bypass, a 600# inlet with a 150# outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Reached for SetPress above 1000 and for NaN, since NaN fails all three
                        ' band comparisons above.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 450.0) And (DesTemp <= 800.0) Then

                    ' The hottest Carbon Steel band splits set pressure four ways and is the only
                    ' Carbon Steel band that reaches Valve4Bypass. Example: DesTemp 600 with
                    ' SetPress 900 passes the 80, 410 and 825 edges and selects the 900# inlet.
                    If SetPress <= 80.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 80.0) And (SetPress <= 410.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 410.0) And (SetPress <= 825.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 825.0) And (SetPress <= 1000.0) Then
                        ' Between 825 and 1000 psig, both valve types go to Valve4Bypass, with the
                        ' same 285 and 150 back-pressure limits as the lower bands.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Set pressures above 1000 psig at 450 to 800 F end here.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                Else
                    ' Any Carbon Steel design temperature outside -20 to 800 F, or NaN, is
                    ' rejected before set pressure is looked at.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler

                End If

            ElseIf ValveMaterial = "Chrome / Molybd." Then

                ' Chrome / Molybd. has no band below 451 F, so any DesTemp under 451, including
                ' values between 450 and 451, returns False with BadDesT. Its lowest band already
                ' selects Valve1Bypass, and no Chrome / Molybd. path reaches Valve0Bypass.
                If (DesTemp >= 451.0) And (DesTemp <= 800.0) Then
                    ' From 451 to 800 F there are only two set-pressure bands: up to 510 psig
                    ' gives a 300# inlet, and above 510 up to 1000 gives a 600# inlet.
                    If SetPress <= 510.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' The Balanced-Bellow limit here is 150 rather than 80; across the
                            ' table 80 appears only where the band's label is Valve0Bypass.
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 510.0) And (SetPress <= 1000.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 1000 psig in the 451 to 800 F band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 800.0) And (DesTemp <= 1000.0) Then
                    ' Above 800 up to 1000 F the edges drop to 215, 430 and 650. Example: SetPress
                    ' 500 picks Valve4Bypass at 900 F, but at 600 F it passes only the 510 test
                    ' and picks Valve1Bypass.
                    If SetPress <= 215.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 215.0) And (SetPress <= 430.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 430.0) And (SetPress <= 650.0) Then
                        ' 430 to 650 psig at the hottest Chrome / Molybd. temperatures needs the
                        ' 900# inlet, which keeps a 150# outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' The ceiling here is 650 psig, lower than the 1000 psig of the cooler
                        ' Chrome / Molybd. band, so SetPress 700 at 900 F fails while at 600 F it
                        ' succeeds.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If
                Else
                    ' Chrome / Molybd. outside 451 to 1000 F, or NaN, ends here.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If

            ElseIf ValveMaterial = "Stainless Steel" Then

                ' Stainless Steel bands start at -450 F and step at 100, 450, 800 and 1000 F.
                ' Conventional valves use 275 psig as the back-pressure limit in every Stainless
                ' band, not Carbon Steel's 285.
                If (DesTemp >= -450.0) And (DesTemp <= 100.0) Then
                    ' The edges use <= here, so exactly 275 psig stays on the 150# inlet and
                    ' 275.01 moves to 300#.
                    If SetPress <= 275.0 Then
                        If ValveType = "Conventional" Then
                            ' Example: SetPress 200 with TotBackPress 280 succeeds for Carbon
                            ' Steel at the same temperature, but fails here with BPHigh because
                            ' 280 exceeds 275.
                            If TotBackPress <= 275.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 275.0) And (SetPress <= 525.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 525.0) And (SetPress <= 1000.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 1000 psig at -450 to 100 F.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 450.0) Then

                    ' From 100 to 450 F the edges are 180, 495 and 975. The top band stops at 975,
                    ' so SetPress 980 at 300 F returns SetPTooHigh, although Carbon Steel would
                    ' accept it.
                    If SetPress <= 180.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 180.0) And (SetPress <= 495.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 495.0) And (SetPress <= 975.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 975 psig, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 450.0) And (DesTemp <= 800.0) Then
                    ' From 450 to 800 F the edges are 80, 420 and 845. No Stainless band selects
                    ' the 900# inlet, unlike Carbon Steel at the same temperatures.
                    If SetPress <= 80.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 80.0) And (SetPress <= 420.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 420.0) And (SetPress <= 845.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 800.0) And (DesTemp <= 1000.0) Then
                    ' Above 800 F only set pressures up to 20 psig keep the 150# inlet; SetPress
                    ' 25 already goes to Valve1Bypass.
                    If SetPress <= 20.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 20.0) And (SetPress <= 350.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 350.0) And (SetPress <= 700.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 700 psig at 800 to 1000 F.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If
                Else
                    ' Stainless Steel outside -450 to 1000 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                ' Nickel / Copper Alloy has a single temperature band, -20 to 600 F, and three
                ' set-pressure bands with edges 140 and 360 and a ceiling of 720.
                If (DesTemp >= -20.0) And (DesTemp <= 600.0) Then
                    If SetPress <= 140.0 Then
                        If ValveType = "Conventional" Then
                            ' Conventional Nickel valves are limited to 140 psig back pressure in
                            ' every band, the lowest Conventional limit in this table.
                            If TotBackPress <= 140.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 140.0) And (SetPress <= 360.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Here the Balanced-Bellow limit equals the Conventional one at 140.
                            ' For the other materials the balanced limit of 150 lies below the
                            ' conventional limit.
                            If TotBackPress <= 140.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 360.0) And (SetPress <= 720.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 720 psig, the lowest ceiling of any material for these two valve
                        ' types.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If
                Else
                    ' Nickel / Copper Alloy outside -20 to 600 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If

            ElseIf ValveMaterial = "Alloy 20" Then

                ' Alloy 20 has two bands, -20 to 100 F and above 100 to 300 F. Conventional valves
                ' use a 230 psig back-pressure limit throughout.
                If (DesTemp >= -20.0) And (DesTemp <= 100.0) Then
                    If SetPress <= 230.0 Then
                        If ValveType = "Conventional" Then
                            ' Example: TotBackPress 240 fails here with BPHigh, while the same
                            ' value passes for Carbon Steel or Stainless Steel Conventional
                            ' valves.
                            If TotBackPress <= 230.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 230.0) And (SetPress <= 525.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 525.0) And (SetPress <= 1000.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 1000 psig at -20 to 100 F.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 300.0) Then

                    ' From 100 to 300 F there are four bands with edges 180, 465 and 930, and the
                    ' last one reaches Valve4Bypass. Example: SetPress 950 at 200 F with
                    ' TotBackPress 100 gives a 900# inlet for either valve type.
                    If SetPress <= 180.0 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80.0 Then
                                GoTo Valve0Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 180.0) And (SetPress <= 465.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve1Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 465.0) And (SetPress <= 930.0) Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve2Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    ElseIf (SetPress > 930.0) And (SetPress <= 1000.0) Then
                        ' Alloy 20 is the only material whose Valve4Bypass band sits at the top of
                        ' a range ending at 1000 psig.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150.0 Then
                                GoTo Valve4Bypass
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ErrHandler
                            End If
                        Else
                            GoTo Unrec
                        End If
                    Else
                        ' Above 1000 psig at 100 to 300 F.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If


                Else
                    ' Alloy 20 outside -20 to 300 F, for example 350 F, ends here.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If

            End If

        ElseIf ValveType = "Pilot Operated" Then
            ' For Pilot Operated valves there is no second type test, and the limits map straight
            ' to labels. These paths can reach the 300# and 600# outlet labels and set pressures
            ' of several thousand psig. A material not tested below, including Chrome / Molybd.,
            ' falls out of this chain to Unrec.
            If ValveMaterial = "Carbon Steel" Then

                ' The lowest pilot Carbon Steel band uses < and >= edges, like the spring-valve
                ' band at the same temperature. Example: exactly 740 selects Valve2Bypass and
                ' exactly 1305 selects Valve3Bypass.
                If (DesTemp >= -20.0) And (DesTemp <= 100.0) Then

                    ' The first three bands share a 285 psig back-pressure limit and labels with a
                    ' 150# outlet.
                    If SetPress < 285.0 Then
                        If TotBackPress <= 285.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 285.0) And (SetPress < 740.0) Then
                        ' 285 to below 740 psig selects the 300# inlet.
                        If TotBackPress <= 285.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 740.0) And (SetPress < 1305.0) Then
                        If TotBackPress <= 285.0 Then
                            GoTo Valve2Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 1305.0) And (SetPress < 1480.0) Then
                        ' From 1305 psig up, the limit rises to 740 and the labels carry a 300#
                        ' outlet. Example: SetPress 1400 with TotBackPress 500 gives Valve3Bypass,
                        ' a 600# inlet with a 300# outlet.
                        If TotBackPress <= 740.0 Then
                            GoTo Valve3Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 1480.0) And (SetPress < 2220.0) Then
                        ' 1480 to below 2220 psig gives a 900# inlet with a 300# outlet, still
                        ' under the 740 limit.
                        If TotBackPress <= 740.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 2220.0) And (SetPress < 3080.0) Then
                        ' 2220 to below 3080 psig gives a 1500# inlet with a 300# outlet.
                        If TotBackPress <= 740.0 Then
                            GoTo Valve6Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress >= 2220.0) And (SetPress <= 3705.0) Then
                        ' This branch is reached only for 3080 <= SetPress <= 3705, because the
                        ' branch above already takes every value from 2220 up to 3080. Only this
                        ' band allows back pressure up to 1480 and selects Valve7Bypass, with a
                        ' 1500# inlet and 600# outlet.
                        If TotBackPress <= 1480.0 Then
                            GoTo Valve7Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        ' Above 3705 psig, or NaN.
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 500.0) Then

                    ' From 100 to 500 F the edges go back to <= and >, at 170, 600, 1200, 1795 and
                    ' 2995. The ceiling is 2995 instead of 3705.
                    If SetPress <= 170.0 Then
                        If TotBackPress <= 285.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 170.0) And (SetPress <= 600.0) Then
                        If TotBackPress <= 285.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 600.0) And (SetPress <= 1200.0) Then
                        ' In this band back pressure picks between two labels. Up to 285 keeps the
                        ' 150# outlet of Valve2Bypass; above 285 up to 740 moves to the 300#
                        ' outlet of Valve3Bypass. Example: SetPress 900 with TotBackPress 500
                        ' gives Valve3Bypass.
                        If TotBackPress <= 285.0 Then
                            GoTo Valve2Bypass
                        ElseIf TotBackPress <= 740.0 Then
                            GoTo Valve3Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1200.0) And (SetPress <= 1795.0) Then
                        If TotBackPress <= 740.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1795.0) And (SetPress <= 2995.0) Then
                        ' The top band uses the same two-step choice: up to 740 gives Valve6Bypass
                        ' with a 300# outlet, and above 740 up to 1480 gives Valve7Bypass with a
                        ' 600# outlet.
                        If TotBackPress <= 740.0 Then
                            GoTo Valve6Bypass
                        ElseIf TotBackPress <= 1480.0 Then
                            GoTo Valve7Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        ' Above 2995 psig at 100 to 500 F, or NaN.
                        GoTo ErrHandler
                    End If
                Else
                    ' Pilot Carbon Steel outside -20 to 500 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If


            ElseIf ValveMaterial = "Stainless Steel" Then

                ' The pilot Stainless Steel table has no band that selects Valve2Bypass. Above 720
                ' psig it goes straight to 300# outlet labels with a 720 psig back-pressure limit,
                ' and the two lowest bands use 275.
                If (DesTemp >= -450.0) And (DesTemp <= 100.0) Then
                    If SetPress <= 275.0 Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 275.0) And (SetPress <= 720.0) Then
                        ' 275 to 720 psig selects the 300# inlet with a 150# outlet, under the 275
                        ' limit.
                        If TotBackPress <= 275.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 720.0) And (SetPress <= 1440.0) Then
                        ' Example: SetPress 1000 with TotBackPress 700 gives Valve3Bypass;
                        ' TotBackPress 725 returns False with BPHigh.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve3Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1440.0) And (SetPress <= 2160.0) Then
                        If TotBackPress <= 720.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 2160.0) And (SetPress <= 3600.0) Then
                        ' The top band allows up to 1440 psig back pressure and selects
                        ' Valve7Bypass directly; no pilot Stainless path reaches Valve6Bypass.
                        If TotBackPress <= 1440.0 Then
                            GoTo Valve7Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 500.0) Then
                    ' From 100 to 500 F the edges are 170, 480, 955, 1435 and 2390, with the same
                    ' labels and limits as the colder band.
                    If SetPress <= 170.0 Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 170.0) And (SetPress <= 480.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 480.0) And (SetPress <= 955.0) Then
                        ' 480 to 955 psig goes to Valve3Bypass under the 720 limit, skipping
                        ' Valve2Bypass as in the colder band.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve3Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 955.0) And (SetPress <= 1435.0) Then
                        If TotBackPress <= 720.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1435.0) And (SetPress <= 2390.0) Then
                        ' Above 1435 up to 2390 psig, back pressure up to 1440 is accepted and the
                        ' 600# outlet label is used.
                        If TotBackPress <= 1440.0 Then
                            GoTo Valve7Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If
                Else
                    ' Pilot Stainless Steel outside -450 to 500 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                ' Pilot Nickel / Copper Alloy has a single band, -20 to 500 F, which ends 100 F
                ' lower than the spring-valve Nickel band.
                If (DesTemp >= -20.0) And (DesTemp <= 500.0) Then
                    If SetPress <= 140.0 Then
                        ' The pilot table uses 275 psig here, not the 140 of the spring-valve
                        ' Nickel table, so TotBackPress 200 passes only for pilot valves.
                        If TotBackPress <= 275.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 140.0) And (SetPress <= 360.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 360.0) And (SetPress <= 720.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve2Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 720.0) And (SetPress <= 1080.0) Then
                        ' 720 to 1080 psig skips both 600# inlet labels and goes to Valve5Bypass,
                        ' a 900# inlet with a 300# outlet.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1080.0) And (SetPress <= 1800.0) Then
                        ' Back pressure splits the top band. Exactly 720 gives Valve6Bypass, 720.5
                        ' gives Valve7Bypass, and above 1440 returns BPHigh.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve6Bypass
                        ElseIf (TotBackPress > 720.0) And (TotBackPress <= 1440.0) Then
                            GoTo Valve7Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        ' Above 1800 psig, or NaN.
                        GoTo ErrHandler
                    End If

                Else
                    ' Pilot Nickel / Copper Alloy outside -20 to 500 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If
            ElseIf ValveMaterial = "Alloy 20" Then

                ' No pilot Alloy 20 path reaches Valve3Bypass or Valve7Bypass. The first three
                ' bands use a 275 limit, and the bands above 1200 psig at -20 to 100 F use 720.
                If (DesTemp >= -20.0) And (DesTemp <= 100.0) Then
                    If SetPress <= 230.0 Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 230.0) And (SetPress <= 600.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 600.0) And (SetPress <= 1200.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve2Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1200.0) And (SetPress <= 1800.0) Then
                        ' 1200 to 1800 psig gives Valve5Bypass. Back pressure above 720 fails,
                        ' because no higher-outlet alternative is offered for this material.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1800.0) And (SetPress <= 3000.0) Then
                        ' 1800 to 3000 psig gives a 1500# inlet with a 300# outlet, still under
                        ' the 720 limit.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve6Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                ElseIf (DesTemp > 100.0) And (DesTemp <= 300.0) Then
                    ' From 100 to 300 F the edges are 180, 465, 930, 1395 and 2330, with the same
                    ' labels as the colder band.
                    If SetPress <= 180.0 Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve0Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 180.0) And (SetPress <= 465.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve1Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 465.0) And (SetPress <= 930.0) Then
                        If TotBackPress <= 275.0 Then
                            GoTo Valve2Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 930.0) And (SetPress <= 1395.0) Then
                        ' Example: SetPress 1000 at 200 F with TotBackPress 600 gives
                        ' Valve5Bypass.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve5Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    ElseIf (SetPress > 1395.0) And (SetPress <= 2330.0) Then
                        ' 1395 to 2330 psig gives Valve6Bypass; there is no 1440 psig option for
                        ' Alloy 20.
                        If TotBackPress <= 720.0 Then
                            GoTo Valve6Bypass
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ErrHandler
                        End If
                    Else
                        ' set pressure too high
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ErrHandler
                    End If

                Else
                    ' Pilot Alloy 20 outside -20 to 300 F, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ErrHandler
                End If
            End If
        End If
' Reached when ValveType is none of the three tested strings, or when ValveMaterial matches none
' of the materials tested under that type. Every matched band ends in a GoTo, so matched inputs
' never fall through to this label.
Unrec:
        ' The Unrec message replaces whatever mErrorMessage held before the call.
        mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
        GoTo ErrHandler

' Every success label sets inlet size "4" and outlet size "6"; the labels differ only in their
' rating pair. All four fields are strings, so callers receive text such as "150" rather than
' numbers.
Valve0Bypass:
        '150# valves are all "A0" bypass valves
        mValveInSize = "4"
        mValveInRating = "150"
        mValveOutSize = "6"
        mValveOutRating = "150"
        ' Success returns here without touching mErrorMessage.
        Return True

' Reached from the second set-pressure band of most materials, and from both Chrome / Molybd. low
' bands.
Valve1Bypass:
        '300# valves are all "B1" bypass valves
        mValveInSize = "4"
        mValveInRating = "300"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Return True

' 600# inlet with 150# outlet, reached from spring-valve and pilot paths alike.
Valve2Bypass:
        '600# valves are "C1" bypass valves
        mValveInSize = "4"
        mValveInRating = "600"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Return True

' Reached only from Pilot Operated paths. It pairs a 600# inlet with a 300# outlet, chosen where
' back pressure may reach 720 or 740 psig.
Valve3Bypass:
        '600# valves are "C2" bypass valves
        mValveInSize = "4"
        mValveInRating = "600"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Return True

' Reached only from Conventional and Balanced-Bellow paths: the hottest Carbon Steel band, the 800
' to 1000 F Chrome / Molybd. band, and the top Alloy 20 band.
Valve4Bypass:
        '900# valves are "D1" bypass valves
        mValveInSize = "4"
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Return True

' Reached only from Pilot Operated paths: 900# inlet with 300# outlet.
Valve5Bypass:
        '900# valves are "D2" bypass valves
        mValveInSize = "4"
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Return True

' Reached only from Pilot Operated paths: 1500# inlet with 300# outlet. No pilot Stainless Steel
' band leads here.
Valve6Bypass:
        '1500# valves are "E1" bypass valves
        mValveInSize = "4"
        mValveInRating = "1500"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Return True

' Reached only from Pilot Operated paths, and it is the only label with a 600# outlet. These are
' the paths that allow back pressure above 740 psig.
Valve7Bypass:
        '1500# valves are "E2" bypass valves
        mValveInSize = "4"
        mValveInRating = "1500"
        mValveOutSize = "6"
        mValveOutRating = "600"
        Return True

' Each jump here is preceded by an assignment to mErrorMessage, either the Unrec message or one of
' the band checks above.
ErrHandler:   'Handles Error
        ' Blanking the four fields lets a caller detect failure from empty strings as well as from
        ' the False result.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' False here means no rating was chosen; mErrorMessage holds the resource text for BPHigh,
        ' SetPTooHigh, BadDesT or Unrec.
        Return False

    End Function

End Class
