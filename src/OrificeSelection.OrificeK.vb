' Maps a valve type, a body material, a design temperature, a set pressure and a total back
' pressure to one of seven fixed sets of inlet and outlet size and rating strings, stored in the
' class fields mValveInSize, mValveInRating, mValveOutSize and mValveOutRating. Orifice_K walks a
' nested decision tree: type, then material, then a design temperature band, then a set pressure
' band, and last a back pressure limit. Each leaf jumps with GoTo to a labelled block at the end
' of the method. A success fills the four fields and returns True. Every failure writes a resource
' string into mErrorMessage, blanks the four fields and returns False, so the fields only mean
' something together with the returned Boolean.
Partial Public Class OrificeSelection

    ''' <summary>
    ''' Takes the pressures and design temperature as plain Doubles with no unit conversion, and two
    ''' strings that must equal one of the literal type and material names tested below. It never
    ''' throws for out of range numbers; each rejected case becomes a False return with a message
    ''' key chosen by the first test that failed. Tests run in a fixed order: type and material,
    ''' then design temperature, then set pressure, then back pressure. So an input that breaks
    ''' several rules reports only the earliest, e.g. carbon steel with DesTemp 900 and SetPress
    ''' 5000 reports BadDesT, not SetPTooHigh.
    ''' </summary>
    Private Function Orifice_K(SetPress As Double, DesTemp As Double, TotBackPress As Double, ValveType As String, ValveMaterial As String) As Boolean
        'Carbon steel and not liquid
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            ' Carbon steel covers three design temperature bands: -20 to 100, above 100 to 450,
            ' and above 450 to 800. Set pressure ceilings fall as temperature rises, so the same
            ' set pressure can need a larger size or be refused in a hotter band. For example
            ' SetPress 700 gives Size2 at DesTemp 50, Size3 at DesTemp 300 and Size3 at DesTemp
            ' 600. A material matching none of the five names in this chain has no Else either and
            ' falls through to UnRecCombo.
            If ValveMaterial = "Carbon Steel" Then
                'OrificeK
                'Decision matrix for design temps
                '-20 - 100
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'Set pressures 0 - 285
                    If SetPress < 285 Then
                        ' In this carbon steel band the set pressure tests use < for the top of
                        ' every band but the last and >= for the bottom, so a value exactly on an
                        ' inner limit moves up. 285 gives
                        ' Size2, 740 gives Size3, and 3705 still gives Size6. The pilot operated
                        ' carbon steel band at the same temperatures does the same, while every
                        ' other band uses <= and >, which keeps an exact limit in the lower band.
                        ' There is no lower limit, so zero or a negative set pressure also takes
                        ' this first band.
                        If ValveType = "Conventional" Then
                            ' In every carbon steel temperature band, conventional valves accept
                            ' back pressure up to 285 in the four lower set pressure bands and up
                            ' to 600 only where the result is Size6. With DesTemp 20 and SetPress
                            ' 100, a back pressure of 285 gives Size1 and 285.5 gives BPHigh. A
                            ' NaN back pressure fails every such test and also gets BPHigh.
                            If TotBackPress <= 285 Then
                                GoTo Size1
                            Else
                                ' The message key says only that back pressure is too high; the
                                ' limit that was broken is not passed on. The jump to
                                ' ExitWithError is what blanks the four size and rating fields, so
                                ' they never keep values from an earlier successful call.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow valves get a tighter back pressure limit than
                            ' conventional ones in every band of this table: 150 where the result
                            ' is Size1 or Size2, and 200 from Size3 upward. So DesTemp 20,
                            ' SetPress 100 and TotBackPress 180 give Size1 for a conventional
                            ' valve but BPHigh here.
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 285 - 740
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 740 - 1480
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1480 - 2220
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 2220 - 3705
                    ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 3705
                    Else
                        ' Anything above 3705 lands here before back pressure is looked at, so the
                        ' key is SetPTooHigh even when back pressure is also out of range. A NaN
                        ' SetPress fails every band test above and ends here as well.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 450
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    'Set pressures 0 - 185
                    If SetPress <= 185 Then
                        If ValveType = "Conventional" Then
                            ' Example: Conventional, DesTemp 200, SetPress 185, TotBackPress 50
                            ' stays in this band because the test is <=, and goes to Size1;
                            ' SetPress 185.5 would move to the Size2 band below.
                            If TotBackPress <= 285 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 186 - 615
                    ElseIf SetPress > 185 And SetPress <= 615 Then
                        ' Size2 band for this temperature, from just above 185 up to and including
                        ' 615. Example: Balanced-Bellow with SetPress 400 and TotBackPress 150
                        ' passes the <= 150 test and gives Size2; TotBackPress 151 gives BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 616 - 1235
                    ElseIf SetPress > 615 And SetPress <= 1235 Then
                        ' Example: Conventional, DesTemp 300, SetPress 700. 700 is above 615 and
                        ' at most 1235, so this band applies, and TotBackPress 285 gives Size3
                        ' with an inlet rated 600 and a 4 outlet rated 150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1236 - 1845
                    ElseIf SetPress > 1235 And SetPress <= 1845 Then
                        ' Above 1235 up to 1845 leads to Size4. Example: DesTemp 450, the top of
                        ' this temperature band, with SetPress 1500 and a conventional back
                        ' pressure of 250 yields inlet 3 rated 900 and outlet 6 rated 150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1846 - 2220
                    ElseIf SetPress > 1845 And SetPress <= 2220 Then
                        ' Top band at this temperature, up to and including 2220, with the
                        ' conventional limit raised to 600. Example: DesTemp 400, SetPress 2000,
                        ' TotBackPress 550 gives Size6 for Conventional and BPHigh for
                        ' Balanced-Bellow.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2220
                    Else
                        ' Only set pressures above 2220 reach this at this temperature; e.g.
                        ' SetPress 2220.5 at DesTemp 150 gets SetPTooHigh whatever the back
                        ' pressure.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '451 - 800
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    'Set pressures 0 - 80
                    If SetPress <= 80 Then
                        ' Highest carbon steel band, above 450 up to 800 inclusive; design
                        ' temperatures above 800 go to the BadDesT branch. Example: SetPress 80 at
                        ' DesTemp 500 gives Size1 for either type if back pressure fits, while
                        ' SetPress 81 moves to Size2. The same SetPress 81 at DesTemp 400 would
                        ' still be Size1, since that band starts with a limit of 185.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 81 - 410
                    ElseIf SetPress > 80 And SetPress <= 410 Then
                        ' Above 80 up to 410 gives Size2. Example: Conventional, DesTemp 700,
                        ' SetPress 300, TotBackPress 200 gives inlet 3 rated 300 and outlet 4
                        ' rated 150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 411 - 825
                    ElseIf SetPress > 410 And SetPress <= 825 Then
                        ' Example: Balanced-Bellow, DesTemp 600, SetPress 825 uses this band
                        ' because the test includes 825, and TotBackPress 200 still passes, so the
                        ' result is Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 826 - 1235
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
                        ' Above 825 up to 1235 leads to Size4; for example SetPress 1000 at
                        ' DesTemp 800, the top carbon steel temperature, with TotBackPress 100
                        ' gives inlet 3 rated 900 and outlet 6 rated 150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1236 - 2060
                    ElseIf SetPress > 1235 And SetPress <= 2060 Then
                        ' Top band here, ending at 2060 inclusive; conventional back pressure may
                        ' reach 600. SetPress 2060 with TotBackPress 600 gives Size6, while
                        ' TotBackPress 600.5 gives BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2060
                    Else
                        ' SetPress above 2060 at a design temperature above 450 is refused here
                        ' for both valve types, before back pressure is read.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Else design temp not valid
                Else
                    ' Reached for carbon steel when DesTemp is below -20, above 800 or NaN; set
                    ' pressure and back pressure are never examined in that case.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

                'Chrome molydenum and not liquid
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                'Decision matrix for design temps
                '451 - 800
                If DesTemp >= 451 And DesTemp <= 800 Then
                    'Set pressures 0 - 510
                    If SetPress <= 510 Then
                        ' Chrome / Molybd. appears only in this conventional and balanced branch;
                        ' the pilot operated chain has no such material, so that pair goes to
                        ' UnRecCombo. Its design temperature starts at 451, so anything lower,
                        ' 450.5 included, gets BadDesT. No lower set pressure limit is tested, and
                        ' the lowest result is Size2, never Size1: SetPress 510 with a
                        ' conventional back pressure of 285 at DesTemp 600 gives inlet 3 rated
                        ' 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If

                        'Set pressures 511 - 1015
                    ElseIf SetPress > 510 And SetPress <= 1015 Then
                        ' Example: Balanced-Bellow, DesTemp 700, SetPress 900, TotBackPress 190.
                        ' 900 is above 510 and at most 1015, and 190 <= 200, so the result is
                        ' Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1016 - 1525
                    ElseIf SetPress > 1015 And SetPress <= 1525 Then
                        ' Above 1015 up to 1525 gives Size4, the outlet 6 rated 150, when back
                        ' pressure fits.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1526 - 2220
                    ElseIf SetPress > 1525 And SetPress <= 2220 Then
                        ' Top band for this temperature, up to 2220 inclusive, leading to Size6;
                        ' only here may conventional back pressure reach 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2220
                    Else
                        ' Chrome / Molybd. between 451 and 800 refuses SetPress above 2220 or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '801 - 1000
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    'Set pressures 0 - 215
                    If SetPress <= 215 Then
                        ' Above 800 up to 1000 the ceiling drops to 1080, so SetPress 1500, which
                        ' gives Size4 at DesTemp 800, gets SetPTooHigh at DesTemp 801. Up to 215
                        ' gives Size2; e.g. Balanced-Bellow at DesTemp 900 with SetPress 200 and
                        ' TotBackPress 150 returns an inlet rated 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 216 - 430
                    ElseIf SetPress > 215 And SetPress <= 430 Then
                        ' Example: Conventional, DesTemp 1000, SetPress 430 is still in this band
                        ' because the test includes 430, and TotBackPress 285 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 431 - 650
                    ElseIf SetPress > 430 And SetPress <= 650 Then
                        ' Above 430 up to 650 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 651 - 1080
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
                        ' Above 650 up to 1080 gives Size6, the largest result for this material;
                        ' conventional back pressure may reach 600 here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 1080
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If
                    'Else design temp not valid
                Else
                    ' Chrome / Molybd. rejects DesTemp below 451, above 1000 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

            ElseIf ValveMaterial = "Stainless Steel" Then
                'Decision matrix for design temps
                '-450 - 100
                If DesTemp >= -450 And DesTemp <= 100 Then
                    'Set pressures 0 - 275
                    If SetPress <= 275 Then
                        ' Stainless steel has the widest temperature range, -450 up to 1000 in
                        ' four bands, and uses 275 rather than 285 as the conventional back
                        ' pressure limit below the Size6 band; Balanced-Bellow keeps 150 and 200.
                        ' DesTemp -300, outside the carbon steel range, is accepted here; -450 is
                        ' included and -450.5 gives BadDesT. Example: Conventional, SetPress 275,
                        ' TotBackPress 275 gives Size1, and TotBackPress 280 gives BPHigh where
                        ' carbon steel would still accept it.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 276 - 720
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' Example: Balanced-Bellow, SetPress 700, TotBackPress 150 gives Size2;
                        ' 151 fails.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 721 - 1440
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' Above 720 up to 1440 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1441 - 2160
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' Above 1440 up to 2160 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 2161 - 2220
                    ElseIf SetPress > 2160 And SetPress <= 2220 Then
                        ' This Size6 band is narrow, above 2160 up to 2220 only, so SetPress 2200
                        ' gives Size6 while 2230 gets SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2220
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 450
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    'Set pressures 0 - 180
                    If SetPress <= 180 Then
                        ' Above 100 up to 450. The top here reaches 2480, higher than the 2220 of
                        ' the colder band, so SetPress 2400 is refused at DesTemp 50 but gives
                        ' Size6 at DesTemp 200. SetPress 180 gives Size1; 180.5 moves to Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 181 - 495
                    ElseIf SetPress > 180 And SetPress <= 495 Then
                        ' Above 180 up to 495 gives Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 496 - 975
                    ElseIf SetPress > 495 And SetPress <= 975 Then
                        ' Above 495 up to 975 gives Size3; e.g. Conventional, SetPress 800,
                        ' TotBackPress 275.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 976 - 1485
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
                        ' Above 975 up to 1485 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1486 - 2480
                    ElseIf SetPress > 1485 And SetPress <= 2480 Then
                        ' Above 1485 up to 2480 gives Size6; conventional back pressure up to 600
                        ' is allowed only in this band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2480
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '451 - 800
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    'Set pressures 0 - 80
                    If SetPress <= 80 Then
                        ' Above 450 up to 800, topping out at 2110. Example: DesTemp 700 and
                        ' SetPress 415 give Size2 here, but the same pair gives Size3 for carbon
                        ' steel, whose Size2 band stops at 410.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 81 - 420
                    ElseIf SetPress > 80 And SetPress <= 420 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 421 - 845
                    ElseIf SetPress > 420 And SetPress <= 845 Then
                        ' Above 420 up to 845 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 846 - 1265
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
                        ' Above 845 up to 1265 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1266 - 2110
                    ElseIf SetPress > 1265 And SetPress <= 2110 Then
                        ' Above 1265 up to 2110 gives Size6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2110
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '801 - 1000
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    'Set pressures 0 - 20
                    If SetPress <= 20 Then
                        ' Above 800 up to 1000 the ceilings are the lowest of any stainless band;
                        ' only SetPress 20 or below gives Size1. Example: DesTemp 950, SetPress
                        ' 15, Conventional, TotBackPress 100 gives Size1; SetPress 25 moves to
                        ' Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 21 - 350
                    ElseIf SetPress > 20 And SetPress <= 350 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 351 - 700
                    ElseIf SetPress > 350 And SetPress <= 700 Then
                        ' Above 350 up to 700 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 701 - 1050
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
                        ' Above 700 up to 1050 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1051 - 1750
                    ElseIf SetPress > 1050 And SetPress <= 1750 Then
                        ' Above 1050 up to 1750 gives Size6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 1750 psig
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If
                    'Else design temp not valid
                Else

                    ' Stainless steel rejects DesTemp below -450, above 1000 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                'Decision matrix for design temps
                '-20 - 600
                If DesTemp >= -20 And DesTemp <= 600 Then
                    'Set pressures 0 - 140
                    If SetPress <= 140 Then
                        ' Nickel / Copper Alloy has one temperature band, -20 to 600, and only
                        ' three set pressure bands, so its largest result is Size3 and SetPress
                        ' above 720 is refused. Both valve types share a back pressure limit of
                        ' 140, the only material in this branch where Balanced-Bellow is allowed
                        ' as much as Conventional. Example: Balanced-Bellow, DesTemp 500, SetPress
                        ' 100, TotBackPress 140 gives Size1; 141 gives BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 141 - 360
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' Above 140 up to 360 gives Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 361 - 720
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' Above 360 up to 720 gives Size3; e.g. Conventional, SetPress 720,
                        ' TotBackPress 140 gives inlet 3 rated 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 720
                    Else
                        ' Any SetPress above 720, e.g. 721, is refused at every accepted
                        ' temperature for this material.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If
                    'Else design temp not valid
                Else
                    ' Nickel / Copper Alloy rejects DesTemp below -20, above 600 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

            ElseIf ValveMaterial = "Alloy 20" Then
                'Decision matrix for design temps
                '-20 - 100
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'Set pressures 0 - 230
                    If SetPress <= 230 Then
                        ' Alloy 20 has two bands, -20 to 100 and above 100 to 300, with a
                        ' conventional limit of 230 below the Size6 band and the usual
                        ' Balanced-Bellow limits of 150 and 200. Example: Conventional, DesTemp
                        ' 50, SetPress 230, TotBackPress 230 gives Size1; TotBackPress 240 gives
                        ' BPHigh though stainless steel would accept it.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 231 - 600
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' Above 230 up to 600 gives Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 601 - 1200
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Above 600 up to 1200 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1201 - 1800
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' Above 1200 up to 1800 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1801 - 3000
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' Above 1800 up to 3000 gives Size6; among the conventional tables only
                        ' the coldest carbon steel band reaches higher.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 3000
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 300
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    'Set pressures 0 - 180
                    If SetPress <= 180 Then
                        ' Above 100 up to 300; DesTemp above 300 gets BadDesT, the lowest upper
                        ' temperature limit of the five materials. SetPress up to 180 gives Size1.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 181 - 465
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' Above 180 up to 465 gives Size2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 150 Then
                                GoTo Size2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 466 - 930
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' Above 465 up to 930 gives Size3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 931 - 1395
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' Above 930 up to 1395 gives Size4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures 1396 - 2330
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' Above 1395 up to 2330 gives Size6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 200 Then
                                GoTo Size6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo ExitWithError
                            End If
                        Else
                            GoTo UnRecCombo
                        End If
                        'Set pressures greater than 2330
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Else design temp not valid
                Else
                    ' Alloy 20 rejects DesTemp below -20, above 300 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If
            End If
            'Pilot operated valve type
        ElseIf ValveType = "Pilot Operated" Then
            ' For Pilot Operated valves each leaf tests back pressure directly, with no further
            ' type check, and the results are Size1, Size2, Size3, Size5 or Size7, never Size4 or
            ' Size6. Back pressure limits are 285 for carbon steel or 275 for the other materials
            ' in the three lower bands, rising to 740 or 720 in the two top bands. Four materials
            ' are covered; Chrome / Molybd. or any other string falls past the End If to
            ' UnRecCombo.
            If ValveMaterial = "Carbon Steel" Then
                'Decision matrix for design temps
                '-20 - 100
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'Set pressures 0 - 285
                    If SetPress < 285 Then
                        ' Same -20 to 100 band and the same < and >= boundary rule as conventional
                        ' carbon steel, so SetPress 284.9 gives Size1 and 285 gives Size2.
                        If TotBackPress <= 285 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 285 - 740
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Example: DesTemp 60, SetPress 600, TotBackPress 285 gives Size2.
                        If TotBackPress <= 285 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 740 - 1480
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' 740 up to just under 1480 gives Size3.
                        If TotBackPress <= 285 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1480 - 2220
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' Here pilot carbon steel gets Size5, inlet rated 900 with a 4 outlet,
                        ' where a conventional valve in the same band gets Size4 with a 6 outlet.
                        ' The back pressure limit jumps from 285 to 740, so TotBackPress 700 at
                        ' SetPress 1500 passes.
                        If TotBackPress <= 740 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 2220 - 3705
                    ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                        ' Set pressures above 3705 are outside this table, as in the
                        ' conventional case. Size7 gives the same ratings as Size6 but with a 4
                        ' outlet.
                        If TotBackPress <= 740 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 3705
                    Else
                        ' Pilot carbon steel at -20 to 100 refuses SetPress above 3705 or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 500
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    'Set pressures 0 - 170
                    If SetPress <= 170 Then
                        ' The second pilot carbon steel band runs above 100 up to 500 and no band
                        ' follows, so DesTemp 600 gets BadDesT although a conventional carbon
                        ' steel valve accepts it. Its limits (170, 600, 1200, 1795, 2995) differ
                        ' from the conventional band at these temperatures (185, 615, 1235, 1845,
                        ' 2220). Up to 170 gives Size1.
                        If TotBackPress <= 285 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 171 - 600
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        ' Above 170 up to 600 gives Size2.
                        If TotBackPress <= 285 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 601 - 1200
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Above 600 up to 1200 gives Size3.
                        If TotBackPress <= 285 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1201 - 1795
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        ' Above 1200 up to 1795 gives Size5, with back pressure allowed up to 740.
                        If TotBackPress <= 740 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1796 - 2995
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        ' Above 1795 up to 2995 gives Size7; e.g. SetPress 2500 passes here but
                        ' would be refused for a conventional valve, whose top at these
                        ' temperatures is 2220.
                        If TotBackPress <= 740 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 2995
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Else design temp not valid
                Else
                    ' Pilot carbon steel rejects DesTemp below -20, above 500 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

            ElseIf ValveMaterial = "Stainless Steel" Then
                'Decision matrix for design temps
                '-450 - 100
                If DesTemp >= -450 And DesTemp <= 100 Then
                    'Set pressures 0 - 275
                    If SetPress <= 275 Then
                        ' Pilot stainless steel from -450 to 100 keeps the conventional set
                        ' pressure limits up to 2160, then gives Size7 up to 3600 where the
                        ' conventional table stops at 2220. Example: SetPress 3000 with
                        ' TotBackPress 700 gives Size7.
                        If TotBackPress <= 275 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 276 - 720
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' Above 275 up to 720 gives Size2.
                        If TotBackPress <= 275 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 721 - 1440
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' Above 720 up to 1440 gives Size3.
                        If TotBackPress <= 275 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1441 - 2160
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' The back pressure limit becomes 720 for Size5 and Size7 with stainless
                        ' steel, 20 below the 740 of carbon steel.
                        If TotBackPress <= 720 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 2161 - 3600
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        ' Above 2160 up to 3600 gives Size7.
                        If TotBackPress <= 720 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 3600
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 500
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    'Set pressures 0 - 170
                    If SetPress <= 170 Then
                        ' Above 100 up to 500 with no higher band, so DesTemp 501 gets BadDesT.
                        ' Limits here (170, 480, 955, 1435, 2390) sit below the conventional
                        ' stainless ones (180, 495, 975, 1485, 2480), so SetPress 175 at DesTemp
                        ' 200 gives Size1 for a conventional valve but Size2 here.
                        If TotBackPress <= 275 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 171 - 480
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        ' Above 170 up to 480 gives Size2.
                        If TotBackPress <= 275 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 481 - 955
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        ' Above 480 up to 955 gives Size3.
                        If TotBackPress <= 275 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 956 - 1435
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        ' Above 955 up to 1435 gives Size5.
                        If TotBackPress <= 720 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1436 - 2390
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        ' Above 1435 up to 2390 gives Size7.
                        If TotBackPress <= 720 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 2390
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Else design temp not valid
                Else
                    ' Pilot stainless steel rejects DesTemp below -450, above 500 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                'Decision matrix for design temps
                '-20 - 500
                If DesTemp >= -20 And DesTemp <= 500 Then
                    'Set pressures 0 - 140
                    If SetPress <= 140 Then
                        ' Pilot Nickel / Copper Alloy runs from -20 to 500 with five bands up to
                        ' 1800, where the conventional table has three bands up to 720, and allows
                        ' back pressure of 275 rather than 140. Example: SetPress 1000 with
                        ' TotBackPress 700 gives Size5.
                        If TotBackPress <= 275 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 141 - 360
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' Above 140 up to 360 gives Size2.
                        If TotBackPress <= 275 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 361 - 720
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' Above 360 up to 720 gives Size3.
                        If TotBackPress <= 275 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 721 - 1080
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        ' Above 720 up to 1080 gives Size5.
                        If TotBackPress <= 720 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1081 - 1800
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        ' Above 1080 up to 1800 gives Size7.
                        If TotBackPress <= 720 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 1800
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Else design temp not valid
                Else
                    ' Pilot Nickel / Copper Alloy rejects DesTemp below -20, above 500 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                'Decision matrix for design temps
                '-20 - 100
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'Set pressures 0 - 230
                    If SetPress <= 230 Then
                        ' Pilot Alloy 20 keeps the conventional set pressure limits of this band,
                        ' 230, 600, 1200, 1800 and 3000, but allows back pressure of 275 instead
                        ' of 230, then 720 in the two top bands. Example: SetPress 200 with
                        ' TotBackPress 250 gives Size1 here but BPHigh for a conventional valve.
                        If TotBackPress <= 275 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 231 - 600
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' Above 230 up to 600 gives Size2.
                        If TotBackPress <= 275 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 601 - 1200
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Above 600 up to 1200 gives Size3.
                        If TotBackPress <= 275 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1201 - 1800
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' Above 1200 up to 1800 gives Size5.
                        If TotBackPress <= 720 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1801 - 3000
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' Above 1800 up to 3000 gives Size7.
                        If TotBackPress <= 720 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 3000
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If

                    'Decision matrix for design temps
                    '101 - 300
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    'Set pressures 0 - 180
                    If SetPress <= 180 Then
                        ' Above 100 up to 300, with the conventional limits 180, 465, 930, 1395
                        ' and 2330; up to 180 gives Size1.
                        If TotBackPress <= 275 Then
                            GoTo Size1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 181 - 465
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' Above 180 up to 465 gives Size2.
                        If TotBackPress <= 275 Then
                            GoTo Size2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 466 - 930
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' Above 465 up to 930 gives Size3.
                        If TotBackPress <= 275 Then
                            GoTo Size3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 931 - 1395
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' Above 930 up to 1395 gives Size5.
                        If TotBackPress <= 720 Then
                            GoTo Size5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures 1396 - 2330
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' Above 1395 up to 2330 gives Size7.
                        If TotBackPress <= 720 Then
                            GoTo Size7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo ExitWithError
                        End If
                        'Set pressures greater than 2330
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo ExitWithError
                    End If
                    'Else design temp not valid
                Else
                    ' Pilot Alloy 20 rejects DesTemp below -20, above 300 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo ExitWithError
                End If
            End If
        End If

        'Unrecognized combination
UnRecCombo:
        ' Control reaches this label when the type matches none of the names tested, or the
        ' material matches none under the matched type, because those If chains have no Else and
        ' end just above.
        mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
        ' Without this jump control would run on into Size1, fill in its values and return True
        ' for an unrecognised combination.
        GoTo ExitWithError

        'Return valve inlet and outlet flange sizes and ratings based on orifice letter
Size1:
        ' Every result uses inlet size "3"; the blocks differ only in inlet rating and in outlet
        ' size and rating, all kept as strings. Size1 is the lowest: inlet rated 150, outlet 4
        ' rated 150.
        mValveInSize = "3"
        mValveInRating = "150"
        mValveOutSize = "4"
        mValveOutRating = "150"
        ' Each block ends with Return True, so it never runs into the next label and overwrites
        ' the fields.
        Return True
Size2:
        mValveInSize = "3"
        ' Size2 differs from Size1 only in the inlet rating, 300.
        mValveInRating = "300"
        mValveOutSize = "4"
        mValveOutRating = "150"
        Return True
Size3:
        mValveInSize = "3"
        ' Size3 raises the inlet rating to 600 and keeps the 4 outlet rated 150.
        mValveInRating = "600"
        mValveOutSize = "4"
        mValveOutRating = "150"
        Return True
Size4:
        mValveInSize = "3"
        ' Size4 and Size5 share inlet rating 900 and differ in outlet size, 6 here and 4 in Size5;
        ' only conventional and balanced leaves jump here.
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Return True
Size5:
        mValveInSize = "3"
        ' Only pilot operated leaves jump to Size5.
        mValveInRating = "900"
        mValveOutSize = "4"
        mValveOutRating = "150"
        Return True
Size6:
        mValveInSize = "3"
        ' Size6 has inlet rating 1500 and outlet 6 rated 300; only conventional and balanced
        ' leaves jump here.
        mValveInRating = "1500"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Return True
Size7:
        mValveInSize = "3"
        ' Only pilot operated leaves jump to Size7.
        mValveInRating = "1500"
        mValveOutSize = "4"
        mValveOutRating = "300"
        Return True
ExitWithError:
        ' Every failure path ends here after setting mErrorMessage, so the four fields are blanked
        ' and cannot show the result of an earlier successful call.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' The returned value is the only way to tell success from failure, since on failure the
        ' fields are simply empty strings.
        Return False
    End Function
End Class
