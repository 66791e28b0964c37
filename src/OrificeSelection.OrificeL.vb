Partial Public Class OrificeSelection

    ''' <summary>
    ''' Picks the inlet and outlet size and flange rating for the L orifice. On success it returns
    ''' True and fills mValveInSize, mValveInRating, mValveOutSize and mValveOutRating. On failure
    ''' it returns False, clears all four and sets mErrorMessage. The order is valve type, then
    ''' material, then design-temperature column, then set-pressure band. Inside the band, total
    ''' back pressure is checked against that band's limit before jumping to one of the Orifice_L_n
    ''' labels.
    ''' </summary>
    Private Function Orifice_L(SetPress As Double, DesTemp As Double, TotBackPress As Double, ValveType As String, ValveMaterial As String) As Boolean

        ' Conventional and Balanced-Bellow valves share the same set-pressure bands and differ
        ' only in the back-pressure limit checked inside each band. In every band below, the
        ' Balanced-Bellow limit is lower than the Conventional one. ValveType and ValveMaterial
        ' must equal one of the literals exactly; any other string ends at UnRecognized.
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then

            'begin row of table 5 in FE7523 for conventional valves
            If ValveMaterial = "Carbon Steel" Then
                'begin 4st column 'CS (-20 to 100)' in FE7523 for conventional valves
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' In this column only, band edges include the lower value. A set pressure
                    ' below 285 goes to band 1 and exactly 285 goes to band 2. The top band
                    ' includes 1500, as in the other columns. Other columns include the upper
                    ' value at every edge instead. No
                    ' column has a lower bound, so zero or a negative set pressure selects band 1.
                    ' A NaN set pressure fails every test and ends with SetPTooHigh.
                    If SetPress < 285 Then
                        ' Band 1 is the only carbon-steel band where the two subtypes' limits are
                        ' this far apart: 285 for Conventional against 100 for Balanced-Bellow.
                        ' Example: DesTemp 20, SetPress 200, TotBackPress 150 reaches Orifice_L_1
                        ' as Conventional but fails with BPHigh as Balanced-Bellow.
                        If ValveType = "Conventional" Then
                            ' The back-pressure test runs before the jump to a size label. A value
                            ' over the limit therefore ends with BPHigh and cleared outputs, even
                            ' though the set pressure fits the band.
                            If TotBackPress > 285 Then
                                ' The test is a strict greater-than, so a back pressure equal to
                                ' the limit passes: 285 goes on to the size label and 285.01
                                ' fails. Zero or a negative back pressure is below every limit in
                                ' this function and passes. A NaN back pressure makes the
                                ' comparison False, so it also passes.
                                mErrorMessage = My.Resources.BPHigh
                                ' Setting mErrorMessage before the jump matters, because
                                ' SelectionFailed only clears the four size fields. The message
                                ' chosen here is what the caller sees next to the False result.
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        ' This label is reached only after the back-pressure test for the matching
                        ' subtype has passed. Orifice_L_1 is the only label that gives inlet size
                        ' "3"; every other band gives inlet "4".
                        GoTo Orifice_L_1
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Band 2 runs from 285 up to, but not including, 740. A set pressure of
                        ' exactly 740 fails the "< 740" test and drops to band 3, while 739.9
                        ' stays here.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' From band 2 upward, the carbon-steel Balanced-Bellow limit is 170
                            ' instead of 100. Example: Balanced-Bellow, DesTemp 0, TotBackPress
                            ' 150 fails at SetPress 284 (band 1, limit 100) but passes at SetPress
                            ' 300 and returns Orifice_L_2.
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress >= 740 And SetPress < 1000 Then
                        ' Example for band 3: Conventional, DesTemp 60, SetPress 900, TotBackPress
                        ' 250. The back pressure is within 285, so the result is inlet "4"/"600"
                        ' and outlet "6"/"150".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress >= 1000 And SetPress <= 1500 Then
                        ' Band 4 starts at exactly 1000 in this column. With DesTemp 100 and
                        ' SetPress 1000, the result is band 4 with inlet rating "900".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        ' The set-pressure band is chosen before back pressure is read. Inputs
                        ' with both values too high are therefore reported as SetPTooHigh, not
                        ' BPHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'CS (-20 to 100)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'CS (>100 to 450)' in FE7523 for conventional valves
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' A design temperature of exactly 100 was taken by the previous column, so
                    ' this column holds values above 100 up to 450. Its edges include the upper
                    ' value: SetPress 185 stays in band 1, while anything above 185 moves to band
                    ' 2.
                    If SetPress <= 185 Then
                        ' The band 1 back-pressure limits match the cooler column; only the
                        ' set-pressure edges move. Example: SetPress 200 is band 1 at DesTemp 50
                        ' but band 2 here at DesTemp 300, so a Balanced-Bellow back pressure of
                        ' 150 passes here and fails in the cooler column.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 185 And SetPress <= 615 Then
                        ' Band 2 covers set pressures above 185 up to and including 615. 615 stays
                        ' here, and 615.1 moves to band 3.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 615 And SetPress <= 1000 Then
                        ' Example of the column edge meeting a band edge: with DesTemp 101 and
                        ' SetPress 1000, this band gives inlet rating "600". With DesTemp 100 and
                        ' the same set pressure, the first column gives band 4 and inlet rating
                        ' "900".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1000 And SetPress <= 1500 Then
                        ' This is the top band of the column, so a set pressure of 1500 is the
                        ' highest accepted here. Anything above it, band 5 included, is
                        ' unreachable at these temperatures.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        ' SetPress 1500.5 at DesTemp 300 ends here, while the same pressure at
                        ' DesTemp 600 is accepted in band 5 by the next column.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'CS (>100 to 450)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 6st column 'CS (>450 to 800)' in FE7523 for conventional valves
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' In this column, set pressures above 1235 up to 1500 map to band 5. The two
                    ' cooler carbon-steel columns send the same pressures to band 4 or reject
                    ' them.
                    If SetPress <= 80 Then
                        ' Band 1 here covers only set pressures up to 80. Example: Conventional,
                        ' DesTemp 600, SetPress 100 is already band 2 and returns inlet "4"/"300".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 80 And SetPress <= 410 Then
                        ' Band 2 spans above 80 up to and including 410. The Balanced-Bellow limit
                        ' rises to 170 here, the same as in the cooler carbon-steel columns.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 410 And SetPress <= 825 Then
                        ' Band 3 spans above 410 up to and including 825. SetPress 825 returns
                        ' inlet rating "600", and 826 moves to band 4 with "900".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1235 And SetPress <= 1500 Then
                        ' Example for band 5: Conventional, DesTemp 700, SetPress 1300,
                        ' TotBackPress 280. The back pressure passes 285 and the result is inlet
                        ' "4"/"1500", outlet "6"/"300". The same inputs as Balanced-Bellow fail,
                        ' because 280 exceeds 170.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 1500 end here, the same ceiling as the two cooler
                        ' carbon-steel columns.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                Else
                    ' For carbon steel, a design temperature below -20, above 800 or NaN ends
                    ' here.
                    mErrorMessage = My.Resources.BadDesT
                    ' The temperature is checked before set pressure and back pressure, so BadDesT
                    ' wins over every other message. Example: DesTemp 900 with SetPress 5000
                    ' reports BadDesT, not SetPTooHigh.
                    GoTo SelectionFailed
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                'begin 4st column 'Chrome / Molybd.(451 to 800)' in FE7523 for conventional valves
                If DesTemp >= 451 And DesTemp <= 800 Then
                    ' Chrome / Molybd. has no band 1, so the lowest set pressures go straight to
                    ' Orifice_L_2. The column starts at 451, so any design temperature below 451
                    ' is rejected with BadDesT, including 450.5.
                    If SetPress <= 510 Then
                        ' Because this band leads to Orifice_L_2, the Balanced-Bellow limit is
                        ' 170, not the 100 used for band 1 elsewhere. Example: Balanced-Bellow,
                        ' DesTemp 500, SetPress 100, TotBackPress 150 passes and returns inlet
                        ' "4"/"300".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 510 And SetPress <= 1000 Then
                        ' Band 3 spans above 510 up to and including 1000. Example: DesTemp 700,
                        ' SetPress 700 returns inlet rating "600".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1000 And SetPress <= 1500 Then
                        ' Band 4 ends at 1500 here, so this Chrome / Molybd. column accepts set
                        ' pressures as high as the carbon-steel columns. It never reaches band 5.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        ' Set pressures above 1500 in the 451 to 800 range end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'Chrome / Molybd.(451 to 800)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'Chrome / Molybd.(>800 to 1000)' in FE7523 for conventional valves
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Above 800 the bands narrow: band 5 starts just above 650, and anything above
                    ' 1080 is rejected.
                    If SetPress <= 215 Then
                        ' Example: DesTemp 850, SetPress 700 goes to band 5 and returns inlet
                        ' "4"/"1500", outlet "6"/"300". The same set pressure at DesTemp 700 lands
                        ' in band 3 of the previous column.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 215 And SetPress <= 430 Then
                        ' Band 3 spans above 215 up to and including 430. Both subtypes keep the
                        ' same limits as in the other bands of this column, 285 and 170.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 430 And SetPress <= 650 Then
                        ' Band 4 spans above 430 up to and including 650. SetPress 650 returns
                        ' inlet rating "900", and 650.1 moves to band 5 with "1500".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 285 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 1080 end here. This is the lowest ceiling of any
                        ' column that reaches band 5.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                Else
                    ' A Chrome / Molybd. design temperature below 451, above 1000 or NaN ends
                    ' here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                'begin 4st column 'SS 304 / 316(-450 to 100)' in FE7523 for conventional valves
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Stainless steel uses a Conventional back-pressure limit of 275 in every
                    ' band, where carbon steel uses 285. The Balanced-Bellow limits of 100 and 170
                    ' are the same as for carbon steel.
                    If SetPress <= 275 Then
                        ' Example of the stainless limit: Conventional, DesTemp 50, SetPress 250,
                        ' TotBackPress 280 fails with BPHigh here, while Carbon Steel with the
                        ' same inputs passes 285 and reaches Orifice_L_1.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' Band 2 spans above 275 up to and including 720. Unlike the matching
                        ' carbon-steel column, the edges include the upper value, so SetPress 720
                        ' stays in band 2 here.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 720 And SetPress <= 1000 Then
                        ' Band 3 spans above 720 up to and including 1000. SetPress 1000 returns
                        ' inlet rating "600" here, whereas the carbon-steel column for the same
                        ' temperatures puts it in band 4.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1000 And SetPress <= 1500 Then
                        ' Band 4 ends at 1500, the same ceiling as carbon steel below 100.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        ' Set pressures above 1500 in the -450 to 100 range end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'SS 304 / 316(-450 to 100)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'SS 304 / 316(>100 to 450)' in FE7523 for conventional valves
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' Band 1 ends at 180, slightly below the 185 used by carbon steel at these
                    ' temperatures. Example: SetPress 182 at DesTemp 300 is band 2 here but band 1
                    ' for carbon steel, so a Balanced-Bellow back pressure of 150 passes here and
                    ' fails for carbon steel.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 180 And SetPress <= 495 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 495 And SetPress <= 975 Then
                        ' Band 3 spans above 495 up to and including 975. Example: SetPress 980
                        ' goes to band 4 here with inlet rating "900", while carbon steel at the
                        ' same temperature gives band 3 and "600".
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
                        ' The top band ends at 1485. SetPress 1490 therefore gets SetPTooHigh
                        ' here, although carbon steel at the same temperature accepts it in band
                        ' 4.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'SS 304 / 316(>100 to 450)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 6st column 'SS 304 / 316(>450 to 800)' in FE7523 for conventional valves
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' In this column the highest band is band 4, ending at 1265. Higher set
                    ' pressures get SetPTooHigh, not band 5.
                    If SetPress <= 80 Then
                        ' The edges in this column are 80, 420, 845 and 1265, each including the
                        ' upper value. Example: Balanced-Bellow, DesTemp 600, SetPress 70,
                        ' TotBackPress 120 fails against the band 1 limit of 100. At SetPress 90
                        ' the same back pressure passes in band 2.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 80 And SetPress <= 420 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 420 And SetPress <= 845 Then
                        ' Band 3 spans above 420 up to and including 845. SetPress 830 returns
                        ' inlet rating "600" here, but it would be band 4 in the carbon-steel
                        ' column for the same temperatures, which switches at 825.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
                        ' Band 4 spans above 845 up to and including 1265, and it is the last band
                        ' this column accepts.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 6st column 'SS 304 / 316(>450 to 800)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 7st column 'SS 304 / 316(>800 to 1000)' in FE7523 for conventional valves
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Above 800 only set pressures up to 20 get band 1, and the column tops out at
                    ' 1050 in band 4.
                    If SetPress <= 20 Then
                        ' Example: Balanced-Bellow, DesTemp 900, TotBackPress 120 fails at
                        ' SetPress 15, because band 1 allows 100. It passes at SetPress 25, which
                        ' falls in band 2 with a limit of 170.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 20 And SetPress <= 350 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 350 And SetPress <= 700 Then
                        ' Band 3 spans above 350 up to and including 700, and band 4 above 700 up
                        ' to 1050. The bands here are narrower than in any other stainless column.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 275 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    Else
                        ' Set pressures above 1050 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                Else
                    ' A stainless design temperature below -450, above 1000 or NaN ends here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                'begin 4st column 'Nickel / Copper Alloy' in FE7523 for conventional valves
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' Nickel / Copper Alloy has a single column from -20 to 600, and its highest
                    ' band is band 3. Set pressures above 720 get SetPTooHigh. The Conventional
                    ' limit is 140 in every band. The Balanced-Bellow limit is 100 in band 1 and
                    ' 120 above it.
                    If SetPress <= 140 Then
                        ' Example: Conventional, DesTemp 300, SetPress 500 falls in band 3. With
                        ' TotBackPress 130 the result is inlet "4"/"600", outlet "6"/"150". With
                        ' TotBackPress 145 it fails, because 145 exceeds the limit of 140.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 140 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 140 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Band 2 spans above 140 up to and including 360. A Balanced-Bellow
                            ' back pressure of 110 passes here, but it would fail in band 1, where
                            ' the limit is 100.
                            If TotBackPress > 120 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 140 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 120 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    Else
                        ' Set pressures above 720 end here, so a conventional Nickel / Copper
                        ' Alloy valve never gets inlet ratings "900" or "1500".
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'Nickel / Copper Alloy' in FE7523 for conventional valves
                Else
                    ' A design temperature below -20, above 600 or NaN ends here for this
                    ' material.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                'begin 4st column 'Alloy 20(-20 to 100)' in FE7523 for conventional valves
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Alloy 20 accepts the highest set pressures in this table, up to 3000, which
                    ' maps to band 5. The Conventional back-pressure limit is 230 in every band.
                    If SetPress <= 230 Then
                        ' The edges in this column are 230, 600, 1200, 1800 and 3000, each
                        ' including the upper value. The Balanced-Bellow limits follow carbon
                        ' steel: 100 in band 1 and 170 above it.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Band 3 spans above 600 up to and including 1200. Example: SetPress 1100
                        ' returns inlet rating "600" here, but inlet rating "900" for carbon steel
                        ' at the same temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' Example for band 5: DesTemp 50, SetPress 2500 returns inlet "4"/"1500",
                        ' outlet "6"/"300" when TotBackPress is 200. A Conventional back pressure
                        ' of 240 fails, because it exceeds 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 3000 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'Alloy 20(-20 to 100)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'Alloy 20(>100 to 300)' in FE7523 for conventional valves
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' The edges in this column are 180, 465, 930, 1395 and 2330. The pilot Alloy
                    ' 20 column for the same temperatures repeats them; only the back-pressure
                    ' limits differ.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 100 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' Band 5 spans above 1395 up to and including 2330. Beyond that,
                        ' SetPTooHigh is reported.
                        If ValveType = "Conventional" Then
                            If TotBackPress > 230 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress > 170 Then
                                mErrorMessage = My.Resources.BPHigh
                                GoTo SelectionFailed
                            End If
                        Else
                            GoTo UnRecognized
                        End If
                        GoTo Orifice_L_5
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'Alloy 20(>100 to 300)' in FE7523 for conventional valves
                    '-------------------------------------------------------------------------------------
                Else
                    ' For Alloy 20, a design temperature above 300 or below -20 ends here.
                    mErrorMessage = My.Resources.BadDesT
                    ' Only the two Alloy 20 temperature ranges are accepted, so a NaN design
                    ' temperature also ends here.
                    GoTo SelectionFailed
                End If
            Else
                ' A material that matches none of the five literals ends at UnRecognized. Spacing
                ' and punctuation count, for example "Chrome / Molybd." with its trailing period.
                GoTo UnRecognized
            End If
            'End row of table 5 in FE7523 for conventional valves
        ElseIf ValveType = "Pilot Operated" Then
            'begin row of table 6 in FE7523 for pilot operated valves
            If ValveMaterial = "Carbon Steel" Then
                'begin 4st column 'CS (-20 to 100)' in FE7523 for pilot operated valves
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Pilot Operated valves have one back-pressure limit per band, with no split
                    ' by subtype. The limit rises in bands 4 and 5, for carbon steel from 285 to
                    ' 740. Like the matching conventional column, this column's band edges include
                    ' the lower value, and its top band includes 3705.
                    If SetPress < 285 Then
                        ' Pilot branches never read ValveType again, so there is no UnRecognized
                        ' exit inside a band. Example: DesTemp 50, SetPress 284, TotBackPress 285
                        ' passes and returns Orifice_L_1.
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' Band 3 spans 740 up to, but not including, 1480, which is wider than the
                        ' conventional band 3. Example: SetPress 1200 at DesTemp 50 returns inlet
                        ' rating "600" for Pilot Operated but "900" for Conventional.
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' Example: Carbon Steel, DesTemp 50, SetPress 2000, TotBackPress 500. This
                        ' is band 4, so the result is inlet "4"/"900" and outlet "6"/"150". With
                        ' SetPress 1000 the same back pressure fails, because band 3 allows only
                        ' 285.
                        If TotBackPress > 740 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                        ' Band 5 spans 2220 up to and including 3705. This is the highest set
                        ' pressure the function accepts for any input.
                        If TotBackPress > 740 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures of 3705.1 or more end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'CS (-20 to 100)' in FE7523 for pilot operated valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'CS (>100 to 500)' in FE7523 for pilot operated valves
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' The pilot carbon-steel range ends at 500. Design temperatures above 500 get
                    ' BadDesT here, although the conventional table accepts carbon steel up to
                    ' 800.
                    If SetPress <= 170 Then
                        ' The edges in this column are 170, 600, 1200, 1795 and 2995, each
                        ' including the upper value. Band 1 therefore ends lower than the 185 used
                        ' by the conventional carbon-steel column above 100.
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        If TotBackPress > 285 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        ' The limit rises to 740 at band 4. Example: DesTemp 300, TotBackPress 700
                        ' passes at SetPress 1300 (band 4) but fails at SetPress 1100 (band 3),
                        ' where the limit is 285.
                        If TotBackPress > 740 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        If TotBackPress > 740 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'CS (>100 to 500)' in FE7523 for pilot operated valves
                Else
                    ' A pilot carbon-steel design temperature below -20, above 500 or NaN ends
                    ' here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                'begin 4st column SS 304 / 316 in FE7523 for pilot operated valves
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Stainless steel pilot valves use 275 in bands 1 to 3 and 720 in bands 4 and
                    ' 5, reaching 3600 in this column.
                    If SetPress <= 275 Then
                        ' Example: DesTemp 50, SetPress 2000 falls in band 4 with a limit of 720.
                        ' TotBackPress 700 passes and returns inlet "4"/"900", outlet "6"/"150".
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' Band 3 spans above 720 up to and including 1440. SetPress 1440 returns
                        ' inlet rating "600", and 1441 moves to band 4 with the higher limit of
                        ' 720.
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 3600 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column SS 304 / 316 in FE7523 for pilot operated valves
                    '-------------------------------------------------------------------------------------
                    'begin 5st column 'SS 304 / 316 (>100 to 500)' in FE7523 for pilot operated valves
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' The edges in this column are 170, 480, 955, 1435 and 2390. The back-pressure
                    ' limits are the same as in the cooler stainless column, 275 and 720.
                    If SetPress <= 170 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        ' Example: DesTemp 300, SetPress 1000 falls in band 4. TotBackPress 500
                        ' passes the limit of 720, and the result is inlet rating "900".
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 2390 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'SS 304 / 316 (>100 to 500)' in FE7523 for pilot operated valves
                Else
                    ' A pilot stainless design temperature below -450, above 500 or NaN ends here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
                '-------------------------------------------------------------------------------------
                'begin 4st column 'Nickel / Copper Alloy' in FE7523 for pilot operated valves
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' The pilot Nickel / Copper Alloy range is -20 to 500, narrower than the 600
                ' accepted for conventional valves, so 550 is rejected here. Unlike the
                ' conventional table, it reaches bands 4 and 5.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    ' The set-pressure edges for bands 1 to 3 are the same as in the conventional
                    ' nickel column: 140, 360 and 720. The back-pressure limits differ, with 275
                    ' where the conventional table uses 140.
                    If SetPress <= 140 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        ' Example: DesTemp 400, SetPress 1000 falls in band 4. TotBackPress 500
                        ' passes the limit of 720 and returns inlet "4"/"900". A conventional
                        ' nickel valve with this set pressure would get SetPTooHigh.
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 1800 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                Else
                    ' A design temperature below -20, above 500 or NaN ends here for pilot Nickel
                    ' / Copper Alloy.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
                'end 4st column 'Nickel / Copper Alloy' in FE7523 for pilot operated valves
                '-------------------------------------------------------------------------------------
                'begin 4st column 'Alloy 20' in FE7523 for pilot operated valves
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Pilot Alloy 20 uses back-pressure limits of 275 and 720, not the 230 applied to
                ' conventional Alloy 20 valves.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The set-pressure edges match the first conventional Alloy 20 column: 230,
                    ' 600, 1200, 1800 and 3000. Example: SetPress 200 with TotBackPress 250 passes
                    ' here, but it would fail for a conventional valve, whose limit is 230.
                    If SetPress <= 230 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' Band 4 spans above 1200 up to and including 1800, and the limit rises to
                        ' 720 here. Example: SetPress 1500, TotBackPress 600 returns inlet
                        ' "4"/"900".
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 3000 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 4st column 'Alloy 20' in FE7523 for pilot operated valves
                    '-------------------------------------------------------------------------------------
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' This column covers design temperatures above 100 up to 300. It uses the same
                    ' band edges as the conventional Alloy 20 column for that range.
                    If SetPress <= 180 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_1
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_2
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        If TotBackPress > 275 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_3
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' Example: DesTemp 200, SetPress 1000 falls in band 4. TotBackPress 700
                        ' passes the limit of 720 and returns inlet rating "900"; the same inputs
                        ' at SetPress 900 fail against 275.
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_4
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        If TotBackPress > 720 Then
                            mErrorMessage = My.Resources.BPHigh
                            GoTo SelectionFailed
                        End If
                        GoTo Orifice_L_5
                    Else
                        ' Set pressures above 2330 end here.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo SelectionFailed
                    End If
                    'end 5st column 'Alloy 20(>100 to 300)' in FE7523 for pilot operated valves
                    '-------------------------------------------------------------------------------------
                Else
                    ' A pilot Alloy 20 design temperature below -20, above 300 or NaN ends here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo SelectionFailed
                End If
            Else
                ' The pilot table has no Chrome / Molybd. entry. That material with "Pilot
                ' Operated" ends here as unrecognised.
                GoTo UnRecognized
            End If
            'End row of table 6 in FE7523 for pilot operated valves
        Else
            ' A ValveType other than the three literals ends here.
            GoTo UnRecognized
        End If

' Any branch above that finishes without a GoTo falls through to this label and is reported as
' unrecognised. Execution then continues into SelectionFailed.
UnRecognized:
        ' Unrec replaces whatever mErrorMessage held. A material that is valid in one table but
        ' missing from the other gets this message, not BadDesT.
        mErrorMessage = My.Resources.Unrec
        ' This jump goes past all five size labels, which sit between this label and
        ' SelectionFailed.
        GoTo SelectionFailed

' Each size label must end with Exit Function. Without it, execution falls into the next label,
' overwrites the sizes and eventually reaches SelectionFailed, which returns False. Sizes and
' ratings are stored as strings. Success paths never assign mErrorMessage, so it keeps whatever
' value it held before the call.
Orifice_L_1:
        ' Band 1 is the only result with a "3" inlet and a "4" outlet. It is also the only result
        ' where both ratings are "150".
        mValveInSize = "3"
        mValveInRating = "150"
        mValveOutSize = "4"
        mValveOutRating = "150"
        ' Assigning to the function name sets the return value without leaving the function. Exit
        ' Function on the next line is what ends the call.
        Orifice_L = True
        Exit Function
' Bands 2 to 4 share inlet "4" and outlet "6" with outlet rating "150"; only the inlet rating
' changes: 300, 600 or 900.
Orifice_L_2:
        ' Reached from every band 2 branch, and from the lowest band of the Chrome / Molybd.
        ' columns.
        mValveInSize = "4"
        mValveInRating = "300"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_L = True
        Exit Function
Orifice_L_3:
        ' Inlet rating "600" is the only difference from Orifice_L_2 and Orifice_L_4.
        mValveInSize = "4"
        mValveInRating = "600"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_L = True
        Exit Function
Orifice_L_4:
        ' Inlet rating "900" is the only difference from Orifice_L_2 and Orifice_L_3.
        mValveInSize = "4"
        mValveInRating = "900"
        mValveOutSize = "6"
        mValveOutRating = "150"
        Orifice_L = True
        Exit Function
' Band 5 is the only result with outlet rating "300", paired with inlet rating "1500".
Orifice_L_5:
        ' Reached only from columns that define a fifth band. The conventional stainless and
        ' Nickel / Copper Alloy branches never jump here.
        mValveInSize = "4"
        mValveInRating = "1500"
        mValveOutSize = "6"
        mValveOutRating = "300"
        Orifice_L = True
        Exit Function
' All four outputs are cleared, so a False result never comes with sizes left from an earlier
' successful call. mErrorMessage keeps the value set by the branch that jumped here.
SelectionFailed:
        ' Empty strings are stored, not Nothing, so a caller reading these fields after a False
        ' result gets "".
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' This is the only place in the function that returns False. Every rejection reaches it
        ' through a GoTo.
        Orifice_L = False
    End Function

End Class
