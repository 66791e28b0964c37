Partial Public Class OrificeSelection
    ''' <summary>
    ''' Picks the inlet and outlet size and flange rating for the D orifice. The checks run in a
    ''' fixed order: valve type, then material, then design temperature, then set pressure, then
    ''' total back pressure. Only the first check that fails sets mErrorMessage, so an input with
    ''' both a bad temperature and a high back pressure reports BadDesT alone. The function returns
    ''' True after a D1 to D7 label has filled the four outputs. It returns False after D8 has
    ''' cleared them. Worked example: Conventional, Carbon Steel, DesTemp 50, SetPress 300,
    ''' TotBackPress 100 goes to D2, which gives inlet 1 at rating 300 and outlet 2 at rating 150.
    ''' </summary>
    Private Function Orifice_D(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double, ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean
        ' Conventional and Balanced-Bellow share one set of temperature and set-pressure bands.
        ' Within each band they differ only in the back-pressure limit. Because this branch admits
        ' only these two types, the inner If/ElseIf on ValveType always matches one of them.
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            ' Every material branch below has no Else. A material name not listed here skips all
            ' the branches and falls through to D0, which reports Unrec.
            If ValveMaterial = "Carbon Steel" Then
                ' The lower bound -20 and the upper bound 100 are both inclusive. Anything outside
                ' every temperature range for this material, including NaN, ends at BadDesT.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' In this temperature range the set-pressure bands include the lower bound and
                    ' exclude the upper one. For example, 285 already selects D2 here. The hotter
                    ' ranges do the opposite, so 185 at DesTemp 200 stays in D1. SetPress has no
                    ' lower bound: zero or negative values land in the first band.
                    If SetPress < 285 Then
                        ' Inside this first band both valve types end at the same D1 label when
                        ' their back-pressure check passes. So within a band, the valve type only
                        ' changes which back-pressure limit applies; it never changes the sizes or
                        ' ratings returned.
                        If ValveType = "Conventional" Then
                            ' The conventional back-pressure limit is 285 for the three lowest
                            ' bands (D1 to D3) of Carbon Steel. The limit is inclusive, so 285
                            ' passes and 285.01 gives BPHigh.
                            If TotBackPress <= 285 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                ' D8 clears the four size fields but does not touch mErrorMessage.
                                ' This assignment is therefore the only record of why the call
                                ' returned False, and it has to run before the jump.
                                mErrorMessage = My.Resources.BPHigh
                                ' Worked example: Conventional, Carbon Steel, DesTemp 50, SetPress
                                ' 200, TotBackPress 300. The temperature and set-pressure checks
                                ' pass, 300 <= 285 fails, and the call ends here with BPHigh.
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow allows less back pressure than Conventional in the
                            ' lower bands: 230 against 285.
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                ' A Balanced-Bellow input with TotBackPress 250 reaches this line,
                                ' although the same 250 would pass for a Conventional valve in
                                ' this band. The bellows limit here is 230.
                                mErrorMessage = My.Resources.BPHigh
                                ' Jumping to D8 instead of returning directly is what empties the
                                ' four output strings on this failure. This holds for every
                                ' failure path in the function.
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' SetPress 740 is not in this band. It goes to D3, because the next test
                        ' starts at >= 740. Each cold-range band below the top one follows the
                        ' same half-open pattern.
                        If ValveType = "Conventional" Then
                            ' Worked example: SetPress 500 with TotBackPress exactly 285 passes
                            ' this inclusive check and selects D2.
                            If TotBackPress <= 285 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' A Balanced-Bellow at SetPress 500 needs a TotBackPress of 230 or
                            ' less. A value of 230.5 fails here, and no other band is tried.
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' SetPress from 740 up to just below 1480 selects D3. D3 keeps the 1 by 2
                        ' sizes of D1 and D2 and raises the inlet rating to 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                ' There is no fallback to a larger size after a back-pressure
                                ' failure. The function commits to the one band that SetPress
                                ' matches and reports BPHigh if that band's limit is exceeded.
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' At SetPress 1480 the Conventional limit jumps from 285 to 600. With
                        ' TotBackPress 400, SetPress 1479 fails in the D3 band, while SetPress
                        ' 1480 passes and gives D4.
                        If ValveType = "Conventional" Then
                            ' From D4 upward the back-pressure limits step up, to 600 for
                            ' Conventional and 500 for Balanced-Bellow.
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' For Balanced-Bellow the same step goes from 230 to 500. TotBackPress
                            ' 400 therefore passes here and in every band above it in this
                            ' temperature range.
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
                        ' SetPress from 2220 up to just below 3705 selects D5. D5 differs from D4
                        ' only in the inlet rating, 1500 instead of 900.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress >= 3705 And SetPress <= 6000 Then
                        ' This top band includes 6000 itself. The bands below it in this
                        ' temperature range exclude their upper bound, so SetPress 6000 gives D6
                        ' while 3705 already starts this band.
                        If ValveType = "Conventional" Then
                            ' Only the D6 band raises the Conventional limit again, to 740.
                            ' Balanced-Bellow stays at 500.
                            If TotBackPress <= 740 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow keeps its 500 limit in the top band. TotBackPress
                            ' 600 passes here for a Conventional valve but fails for a bellows
                            ' valve.
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' This is reached when SetPress is above 6000, or NaN, because every
                        ' comparison with NaN is False.
                        mErrorMessage = My.Resources.SetPHigh
                        ' The jump happens before any back-pressure test. An input whose set
                        ' pressure and back pressure are both too high reports only SetPHigh.
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' From here on the bands exclude the lower bound and include the upper one.
                    ' The band limits shrink as temperature rises: D1 stops at 185 here against
                    ' 285 below 100.
                    If SetPress <= 185 Then
                        ' SetPress 250 at DesTemp 200 gives D2 in this range, while the same 250
                        ' at DesTemp 50 gives D1. Here the first band ends at 185 instead of 285.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Worked example: Balanced-Bellow, DesTemp 200, SetPress 150,
                            ' TotBackPress 200 passes 200 <= 230 and goes to D1.
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 185 And SetPress <= 615 Then
                        ' The band bounds are exact comparisons with no rounding. At this
                        ' temperature a SetPress of 185.0001 already leaves D1 for D2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 615 And SetPress <= 1235 Then
                        ' Here D3 runs from just above 615 up to 1235 inclusive. SetPress 615
                        ' still gives D2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 1845 Then
                        ' The value 1235 caps D3 in this range but caps D4 in the 450 to 800
                        ' range. The same set pressure can land on different labels depending only
                        ' on temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1845 And SetPress <= 3080 Then
                        ' D5 in this range covers just above 1845 up to 3080. In the colder range,
                        ' SetPress 3000 also gives D5 but through a band that starts at 2220.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 3080 And SetPress <= 5135 Then
                        ' D6 here ends at 5135. SetPress 5136 at DesTemp 200 reports SetPHigh,
                        ' although the same value at DesTemp 50 would still get D6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' At DesTemp 200, SetPHigh can come from a set pressure as low as 5135.01,
                        ' well under the 6000 cap of the colder range.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' DesTemp 450 still belongs to the previous range because that range's upper
                    ' bound is inclusive. The range starting here begins at 450.01, and its D1
                    ' band covers set pressures only up to 80.
                    If SetPress <= 80 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 410 Then
                        ' Worked example: Conventional, DesTemp 600, SetPress 300, TotBackPress
                        ' 200 falls in the 80 to 410 band. It passes 200 <= 285 and gives D2, with
                        ' an inlet rating of 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 410 And SetPress <= 825 Then
                        ' D3 here covers SetPress from just above 410 up to 825. At DesTemp 50,
                        ' the same 825 would still give D3, through the 740 to 1480 band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
                        ' The D4 band in this range is 825 to 1235, narrower than the 1235 to 1845
                        ' band used between 100 and 450.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 2060 Then
                        ' For SetPress 1300 the three Carbon Steel ranges pick different labels.
                        ' The cold range gives D3, 100 to 450 gives D4, and this range gives D5.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2060 And SetPress <= 3430 Then
                        ' D6 ends at 3430 here, the lowest top limit of the three Carbon Steel
                        ' temperature ranges.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' A Carbon Steel valve hotter than 450 and above 3430 in set pressure ends
                        ' here. No back-pressure value is considered on this path.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                Else
                    ' This covers DesTemp below -20, above 800, and NaN for Carbon Steel
                    ' conventional and bellows valves.
                    mErrorMessage = My.Resources.BadDesT
                    ' Carbon Steel is never checked against another material's ranges. A Carbon
                    ' Steel input at DesTemp 900 stops here, even though Chrome / Molybd. accepts
                    ' 900.
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' The Chrome / Molybd. ranges start at 451, not at 450. Any DesTemp below 451 gets
                ' BadDesT, and the upper limit is 1000.
                If DesTemp >= 451 And DesTemp <= 800 Then
                    ' For Chrome / Molybd. the lowest set-pressure band already goes to D2, so
                    ' this material never selects D1.
                    If SetPress <= 510 Then
                        ' Worked example: Conventional, DesTemp 500, SetPress 50, TotBackPress 200
                        ' gives D2 here with an inlet rating of 300. Carbon Steel with the same
                        ' inputs would give D1, because its band at that temperature ends at 80.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 510 And SetPress <= 1015 Then
                        ' The D3 band for Chrome / Molybd. between 451 and 800 runs from just
                        ' above 510 up to 1015.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1015 And SetPress <= 1525 Then
                        ' From D4 the Chrome / Molybd. back-pressure limits step up to 600 for
                        ' Conventional and 500 for Balanced-Bellow. These are the same steps
                        ' Carbon Steel uses.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1525 And SetPress <= 2540 Then
                        ' D5 covers SetPress above 1525 up to 2540 in this range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2540 And SetPress <= 4230 Then
                        ' D6 ends at 4230 for Chrome / Molybd. up to 800. Anything above it falls
                        ' to the SetPHigh branch below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' Chrome / Molybd. between 451 and 800 with SetPress above 4230 ends here,
                        ' before back pressure is tested.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Above 800, every set-pressure band limit is roughly halved compared with the
                    ' 451 to 800 range. D6 ends at 1800.
                    If SetPress <= 215 Then
                        ' Worked example: DesTemp 900, SetPress 200, TotBackPress 250,
                        ' Conventional goes to D2 through this first band. SetPress 216 would
                        ' already give D3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 215 And SetPress <= 430 Then
                        ' D3 covers set pressures just above 215 up to 430 above 800.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 430 And SetPress <= 650 Then
                        ' The D4 band here is the narrowest in this table, 430 to 650. Its
                        ' Conventional back-pressure limit is still 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
                        ' D5 covers SetPress above 650 up to 1080 in the hottest Chrome / Molybd.
                        ' range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        ' D6 covers just above 1080 up to 1800. SetPress 1801 at DesTemp 900
                        ' reports SetPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                Else
                    ' Nothing bridges the values strictly between 450 and 451 for this material,
                    ' so a DesTemp such as 450.5 lands here too. So does anything above 1000.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless Steel accepts temperatures down to -450. Its Conventional
                ' back-pressure limits are 275 for D1 to D3, 600 for D4 and D5, and 720 for D6.
                ' The Balanced-Bellow limits match Carbon Steel.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' The first Stainless Steel band includes SetPress up to 275. Carbon Steel's
                    ' cold-range first band stops just below 285, with the opposite bound rule.
                    If SetPress <= 275 Then
                        If ValveType = "Conventional" Then
                            ' Worked example: DesTemp -100, SetPress 200, TotBackPress 275,
                            ' Conventional passes at the inclusive limit and gives D1. A
                            ' TotBackPress of 276 would give BPHigh.
                            If TotBackPress <= 275 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow keeps the same 230 limit for Stainless Steel as for
                            ' Carbon Steel.
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' D2 covers SetPress above 275 up to 720 in the cold Stainless Steel
                        ' range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' D3 covers just above 720 up to 1440. The Conventional limit stays at 275
                        ' for this band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' From D4 the Stainless Steel Conventional limit is 600. SetPress 1500
                        ' with TotBackPress 500 therefore passes here, while SetPress 1400 with
                        ' the same back pressure fails in the D3 band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        ' D5 covers SetPress above 2160 up to 3600 in this range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 3600 And SetPress <= 6000 Then
                        ' The top band for Stainless Steel in this range ends at 6000 inclusive,
                        ' as Carbon Steel does.
                        If ValveType = "Conventional" Then
                            ' The Conventional limit 720 sits 20 below the 740 that Carbon Steel
                            ' allows in its D6 bands. TotBackPress 730 passes for Carbon Steel but
                            ' fails here.
                            If TotBackPress <= 720 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' The Balanced-Bellow top-band limit of 500 is the same for every
                            ' material in this function that has a D6 band.
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' Stainless Steel between -450 and 100 with SetPress above 6000 reports
                        ' SetPHigh here.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' Between 100 and 450 the Stainless Steel first band ends at 180, five below
                    ' Carbon Steel's 185 in the same temperature range. SetPress 183 therefore
                    ' gives D2 here but D1 for Carbon Steel.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 180 And SetPress <= 495 Then
                        ' D2 covers just above 180 up to 495 for Stainless Steel in this range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 495 And SetPress <= 975 Then
                        ' D3 covers SetPress above 495 up to 975.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
                        ' D4 covers just above 975 up to 1485, with the Conventional limit raised
                        ' to 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1485 And SetPress <= 2480 Then
                        ' D5 covers above 1485 up to 2480 for Stainless Steel between 100 and 450.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2480 And SetPress <= 4130 Then
                        ' D6 ends at 4130 here. At the same temperature Carbon Steel's D6 reaches
                        ' 5135.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' SetPress above 4130 for Stainless Steel between 100 and 450 stops here
                        ' with SetPHigh.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' DesTemp 450 is still handled by the previous range. This range's first band
                    ' covers only SetPress up to 80, as Carbon Steel's does.
                    If SetPress <= 80 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 420 Then
                        ' D2 here ends at 420, against 410 for Carbon Steel in the same
                        ' temperature range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 420 And SetPress <= 845 Then
                        ' D3 covers set pressures just above 420 up to 845.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
                        ' D4 covers above 845 up to 1265, with Conventional 600 and
                        ' Balanced-Bellow 500 as the back-pressure limits.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1265 And SetPress <= 2110 Then
                        ' D5 covers just above 1265 up to 2110.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2110 And SetPress <= 3520 Then
                        ' D6 ends at 3520 for Stainless Steel between 450 and 800.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' In this range, any set pressure above 3520 ends here with SetPHigh.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' In this range the lowest band ends at 20, so almost every set pressure skips
                    ' D1.
                    If SetPress <= 20 Then
                        ' Worked example: Conventional, DesTemp 900, SetPress 15, TotBackPress 100
                        ' lands in this band and goes to D1. Chrome / Molybd. at the same
                        ' temperature has no D1 band at all.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 20 And SetPress <= 350 Then
                        ' SetPress from just above 20 up to 350 goes to D2 here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 350 And SetPress <= 700 Then
                        ' SetPress from just above 350 up to 700 goes to D3. The Conventional
                        ' limit in this band is still 275.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
                        ' SetPress from just above 700 up to 1050 goes to D4. From this band on,
                        ' the Conventional limit is 600 and the Balanced-Bellow limit is 500.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1050 And SetPress <= 1750 Then
                        ' SetPress from just above 1050 up to 1750 goes to D5. The Conventional
                        ' limit stays at 600 here and rises to 720 only in the next band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1750 And SetPress <= 2915 Then
                        ' D6 for Stainless Steel above 800 ends at 2915. Anything above it gets
                        ' SetPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                '3x4-JM-109-3x4-LPJM-109-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '3x4-JM-109-3x4-LPJM-109-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                Else
                    ' For Stainless Steel this catches a DesTemp below -450 or above 1000.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy has a single temperature range, -20 to 600, and only three
                ' set-pressure bands. Any SetPress above 720 gets SetPHigh, even though larger
                ' labels exist for other materials.
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' Worked example: Balanced-Bellow, DesTemp 300, SetPress 100, TotBackPress 140
                    ' passes the inclusive limit and gives D1. TotBackPress 141 would give BPHigh.
                    If SetPress <= 140 Then
                        If ValveType = "Conventional" Then
                            ' Both valve types share the 140 back-pressure limit for this
                            ' material, so Balanced-Bellow gains nothing over Conventional here.
                            If TotBackPress <= 140 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' D2 covers SetPress above 140 up to 360 for Nickel / Copper Alloy.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' D3 is the largest result this material can get in the conventional
                        ' table. SetPress 720 is the highest value accepted.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.95
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' SetPress 721 already reports SetPHigh here. Carbon Steel at a DesTemp of
                        ' 100 or below could go up to D6 with the same input.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                Else
                    ' DesTemp 601 for Nickel / Copper Alloy stops here, although Carbon Steel
                    ' accepts temperatures up to 800.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 uses 230 as the back-pressure limit for both types in the D1 to D3
                ' bands.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The first cold Alloy 20 band includes SetPress up to 230. That is the same
                    ' number as the back-pressure limit below, but the two are compared with
                    ' different inputs.
                    If SetPress <= 230 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' D2 covers SetPress above 230 up to 600 for Alloy 20 at a DesTemp of 100
                        ' or below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' D3 covers just above 600 up to 1200.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.85
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' From D4 the Alloy 20 limits split: Conventional allows 600 and
                        ' Balanced-Bellow allows 500.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' D5 covers SetPress above 1800 up to 3000 in the cold Alloy 20 range.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
                        ' The top cold Alloy 20 band ends at 5000, below the 6000 that Carbon
                        ' Steel and Stainless Steel reach in their cold ranges.
                        If ValveType = "Conventional" Then
                            ' In the cold range the Alloy 20 Conventional D6 limit is 600. In the
                            ' 100 to 300 range it is 720.
                            If TotBackPress <= 600 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' Alloy 20 at a DesTemp of 100 or below with SetPress above 5000 ends
                        ' here.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' Above 100, the Alloy 20 first band ends at 180. The back-pressure limit for
                    ' both types stays at 230.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-Cdmin=.6
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS15-1x2-LP15-B-C-F-Cdmin=.7
                                GoTo D1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' D2 covers SetPress above 180 up to 465.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-Cdmin=.6
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1x2-DS30-1x2-LP30-B-C-F-Cdmin=.675
                                GoTo D2
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' D3 covers just above 465 up to 930.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-Cdmin=.85
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                '1.5x2-DS60-1.5x2-LP60-B-C-F-Cdmin=.9
                                GoTo D3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' D4 covers above 930 up to 1395, with the split limits of 600 and 500.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '1.5x2-TK-10-1.5x2-LPTK-10-B-C-F-Cdmin=.97
                                GoTo D4
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' D5 covers just above 1395 up to 2330.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-21-2x3-LPTK-21-B-C-F-Cdmin=.97
                                GoTo D5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
                        ' Here the Conventional D6 limit is 720. With SetPress 3500 and
                        ' TotBackPress 650, DesTemp 200 passes, while DesTemp 50 fails with BPHigh
                        ' against 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                '2x3-TK-39-2x3-LPTK-39-B-C-F-Cdmin=.97
                                GoTo D6
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo D8
                            End If
                        End If
                    Else
                        ' SetPress above 3880 for Alloy 20 between 100 and 300 reports SetPHigh.
                        mErrorMessage = My.Resources.SetPHigh
                        GoTo D8
                    End If
                Else
                    ' The Alloy 20 table stops at 300. DesTemp 301 ends here, as does anything
                    ' below -20.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot Operated has no sub-check on valve type and uses one back-pressure limit per
            ' band. Its top band goes to D7, not D6. Chrome / Molybd. has no branch under this
            ' type, so that combination falls through to D0 and reports Unrec.
            If ValveMaterial = "Carbon Steel" Then
                ' Worked example: Pilot Operated, Carbon Steel, DesTemp 70, SetPress 100,
                ' TotBackPress 200 goes to D1. The labels do not read the valve type, so this is
                ' the same size and rating result a Conventional valve gets.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The cold range uses the same bands as the Carbon Steel conventional table,
                    ' including the inclusive lower bound and exclusive upper bound. The top band
                    ' extends to 6170 instead of 6000.
                    If SetPress < 285 Then
                        ' For pilot valves one limit covers each band. Here 285 plays the part
                        ' that 285 and 230 play for Conventional and Balanced-Bellow.
                        If TotBackPress <= 285 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' D2 covers SetPress from 285 up to just below 740, the same band as the
                        ' conventional Carbon Steel cold table.
                        If TotBackPress <= 285 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' D3 covers 740 up to just below 1480, with the back-pressure limit still
                        ' 285.
                        If TotBackPress <= 285 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' From D4 upward the pilot back-pressure limit is 740 for Carbon Steel.
                        ' Below D4 it is 285.
                        If TotBackPress <= 740 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            ' Worked example: Pilot, SetPress 2000, TotBackPress 700 passes 740
                            ' here and gives D4. A Conventional Carbon Steel valve with the same
                            ' inputs would fail against 600.
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
                        ' D5 covers SetPress from 2220 up to just below 3705.
                        If TotBackPress <= 740 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress >= 3705 And SetPress <= 6170 Then
                        ' D7 is reached only from pilot-operated branches. It has the same inlet
                        ' as D6 but a 2 outlet instead of a 3 outlet.
                        If TotBackPress <= 740 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            ' Worked example: SetPress 5000 with TotBackPress 800 reaches this
                            ' line and reports BPHigh.
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' Pilot-operated branches report SetPTooHigh, a different resource from
                        ' the SetPHigh used for conventional and bellows valves.
                        mErrorMessage = My.Resources.SetPTooHigh
                        ' Any pilot Carbon Steel input colder than 101 with a set pressure above
                        ' 6170 ends here.
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' In this range the pilot Carbon Steel table accepts temperatures up to 500,
                    ' while the conventional table goes to 800.
                    If SetPress <= 170 Then
                        ' Above 100 the pilot Carbon Steel first band ends at 170. The
                        ' conventional table uses 185 in the 100 to 450 range.
                        If TotBackPress <= 285 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        ' D2 covers SetPress above 170 up to 600.
                        If TotBackPress <= 285 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' D3 covers just above 600 up to 1200.
                        If TotBackPress <= 285 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        ' D4 covers above 1200 up to 1795. The back-pressure limit steps from 285
                        ' to 740 from this band on.
                        If TotBackPress <= 740 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        ' D5 covers just above 1795 up to 2995.
                        If TotBackPress <= 740 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 2995 And SetPress <= 4990 Then
                        ' D7 ends at 4990 for pilot Carbon Steel above 100.
                        If TotBackPress <= 740 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' SetPress above 4990 in this range reports SetPTooHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                Else
                    ' Example: Pilot Operated, Carbon Steel, DesTemp 600 reports BadDesT before
                    ' SetPress or TotBackPress are looked at.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Pilot Stainless Steel uses 275 as the back-pressure limit up to D3 and 720 above
                ' it. Its top band ends at 6000 inclusive.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' The first pilot Stainless Steel band includes SetPress up to 275 and uses
                    ' 275 as its back-pressure limit.
                    If SetPress <= 275 Then
                        If TotBackPress <= 275 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' D2 covers SetPress above 275 up to 720.
                        If TotBackPress <= 275 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' D3 covers just above 720 up to 1440.
                        If TotBackPress <= 275 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' From D4 the pilot Stainless Steel limit is 720, so TotBackPress 700
                        ' passes here but would fail in the D3 band.
                        If TotBackPress <= 720 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        ' D5 covers above 2160 up to 3600.
                        If TotBackPress <= 720 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 3600 And SetPress <= 6000 Then
                        ' The pilot Stainless Steel top band goes to D7 with the same 720 limit as
                        ' D4 and D5.
                        If TotBackPress <= 720 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' SetPress above 6000 for cold pilot Stainless Steel reports SetPTooHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' Above 100, pilot Stainless Steel runs up to 500, and its first band also
                    ' ends at 170.
                    If SetPress <= 170 Then
                        If TotBackPress <= 275 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        ' D2 ends at 480 here.
                        If TotBackPress <= 275 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        ' D3 covers SetPress above 480 up to 955.
                        If TotBackPress <= 275 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        ' D4 covers just above 955 up to 1435.
                        If TotBackPress <= 720 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        ' D5 covers above 1435 up to 2390.
                        If TotBackPress <= 720 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 2390 And SetPress <= 3980 Then
                        ' D7 ends at 3980. SetPress 3981 gives SetPTooHigh.
                        If TotBackPress <= 720 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                Else
                    ' Pilot Stainless Steel below -450 or above 500 ends here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Pilot Nickel / Copper Alloy allows temperatures up to 500 and set pressures up
                ' to 3000. Its back-pressure limits are 275 and 720, not the 140 used by the
                ' conventional table.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    ' The band edges for pilot Nickel / Copper Alloy up to 720 match those of the
                    ' conventional table for this material. The back-pressure limit here is 275
                    ' instead of 140.
                    If SetPress <= 140 Then
                        If TotBackPress <= 275 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' D2 covers SetPress above 140 up to 360.
                        If TotBackPress <= 275 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' D3 covers just above 360 up to 720.
                        If TotBackPress <= 275 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        ' Worked example: Pilot, DesTemp 400, SetPress 1000, TotBackPress 500
                        ' gives D4. The conventional Nickel / Copper Alloy table would report
                        ' SetPHigh for the same set pressure.
                        If TotBackPress <= 720 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        ' D5 covers above 1080 up to 1800.
                        If TotBackPress <= 720 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' D7 covers just above 1800 up to 3000.
                        If TotBackPress <= 720 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' Pilot Nickel / Copper Alloy with SetPress above 3000 ends here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                Else
                    ' Pilot Nickel / Copper Alloy at DesTemp 501 to 600 ends here, although the
                    ' conventional table for this material accepts up to 600.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Pilot Alloy 20 reuses the set-pressure bands of the conventional Alloy 20 table.
                ' Its back-pressure limits are 275 and 720.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The first pilot Alloy 20 band includes SetPress up to 230. The back-pressure
                    ' limit is 275, not the 230 of the conventional Alloy 20 table.
                    If SetPress <= 230 Then
                        If TotBackPress <= 275 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' D2 covers SetPress above 230 up to 600.
                        If TotBackPress <= 275 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' D3 covers just above 600 up to 1200.
                        If TotBackPress <= 275 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' D4 covers above 1200 up to 1800, with the limit raised to 720.
                        If TotBackPress <= 720 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' D5 covers just above 1800 up to 3000.
                        If TotBackPress <= 720 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
                        ' Worked example: Pilot, Alloy 20, DesTemp 50, SetPress 4000, TotBackPress
                        ' 650 passes 720 and gives D7. A Conventional Alloy 20 valve would fail
                        ' against 600 and report BPHigh.
                        If TotBackPress <= 720 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' SetPress above 5000 for cold pilot Alloy 20 reports SetPTooHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' Above 100, pilot Alloy 20 uses the same band edges as the conventional Alloy
                    ' 20 table in that range, ending at 3880.
                    If SetPress <= 180 Then
                        If TotBackPress <= 275 Then
                            '2x3-DP20-2x3-B-C-Cdmin=.97
                            GoTo D1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' D2 covers SetPress above 180 up to 465.
                        If TotBackPress <= 275 Then
                            '3x4-DP40-3x4-B-C-Cdmin=.97
                            GoTo D2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' D3 covers just above 465 up to 930.
                        If TotBackPress <= 275 Then
                            '4x6-DP80-4x6-B-C-Cdmin=.97
                            GoTo D3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' D4 covers above 930 up to 1395.
                        If TotBackPress <= 720 Then
                            '4x6-DP120-4x6-B-C-Cdmin=.97
                            GoTo D4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' D5 covers just above 1395 up to 2330.
                        If TotBackPress <= 720 Then
                            '4x6-DP320-4x6-B-C-Cdmin=.97
                            GoTo D5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
                        ' D7 covers above 2330 up to 3880.
                        If TotBackPress <= 720 Then
                            '4x6-WOSDP490-4x6-B-C-Cdmin=.97
                            GoTo D7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo D8
                        End If
                    Else
                        ' SetPress above 3880 for pilot Alloy 20 between 100 and 300 reports
                        ' SetPTooHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo D8
                    End If
                Else
                    ' Pilot Alloy 20 above 300 or below -20 ends here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo D8
                End If
            End If
        End If
' No GoTo targets D0. It is reached only when the If chain above matches nothing: an unrecognised
' ValveType, or a material that has no branch under the given type.
D0:     mErrorMessage = My.Resources.Unrec
        ' D0 reaches D8 through this jump, so an unrecognised type or material also leaves all
        ' four outputs empty and the function returns False.
        GoTo D8
' D1 to D7 set the inlet size, inlet rating, outlet size and outlet rating as strings and return
' True. These success paths leave mErrorMessage as it was, so the Boolean result is what tells
' success from failure.
D1:     mValveInSize = "1"
        ' D1 is the smallest result. Both the inlet and the outlet carry rating 150, with sizes 1
        ' and 2 stored as text.
        mValveInRating = "150"
        mValveOutSize = "2"
        mValveOutRating = "150"
        Return True
' D2 differs from D1 only in the inlet rating, 300 instead of 150.
D2:     mValveInSize = "1"
        ' Only the inlet rating changes from D1. The sizes and the outlet rating stay the same.
        mValveInRating = "300"
        mValveOutSize = "2"
        mValveOutRating = "150"
        Return True
' D3 keeps D1's sizes and outlet rating and raises the inlet rating to 600.
D3:     mValveInSize = "1"
        mValveInRating = "600"
        mValveOutSize = "2"
        mValveOutRating = "150"
        Return True
' From D4 on the inlet is 1.5 and the outlet rating rises to 300.
D4:     mValveInSize = "1.5"
        ' D4 pairs the larger 1.5 inlet with rating 900.
        mValveInRating = "900"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Return True
' D5 differs from D4 only in the inlet rating, 1500.
D5:     mValveInSize = "1.5"
        mValveInRating = "1500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Return True
' D6 is the only result with a 3 outlet.
D6:     mValveInSize = "1.5"
        ' D6 has the highest inlet rating, 2500, shared only with D7.
        mValveInRating = "2500"
        mValveOutSize = "3"
        mValveOutRating = "300"
        Return True
' D7 matches D5 except for the inlet rating, which is 2500 as in D6, so it keeps the 2 outlet.
D7:     mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Return True
' Every failure path, including D0, ends here after setting mErrorMessage. Clearing all four
' outputs to empty strings keeps a size from an earlier successful call from surviving a failed
' one.
D8:     mValveInSize = ""
        ' Every False result comes through here. It returns empty outputs together with whatever
        ' mErrorMessage the failing branch has just set.
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
    End Function
End Class
