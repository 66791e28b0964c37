Partial Public Class OrificeSelection

#Region "Orifice Selection Guide G"

    ''' <summary>
    ''' Looks up the G orifice connection sizes and flange ratings. The search goes valve type, then
    ''' body material, then design temperature band, then set pressure band, and last a back
    ''' pressure ceiling. The first test that fails decides the outcome. On success it writes
    ''' mValveInSize, mValveInRating, mValveOutSize and mValveOutRating and returns True. On failure
    ''' it sets mErrorMessage to BPHigh, SetPTooHigh, BadDesT or Unrec, blanks all four fields and
    ''' returns False.
    ''' </summary>
    Private Function Orifice_G(SetPress As Double,
                             DesTemp As Double,
                             TotBackPress As Double,
                             ValveType As String,
                             ValveMaterial As String) As Boolean

        ' ValveType and ValveMaterial are matched as whole strings with =. A spelling that differs
        ' from the literals below, including extra spaces, matches no branch and ends in Unrec.
        ' The numeric tests are all ranges, and any comparison with NaN is False. A NaN design
        ' temperature therefore ends in BadDesT, a NaN set pressure in SetPTooHigh and a NaN back
        ' pressure in BPHigh.
        If (ValveType = "Conventional") Or (ValveType = "Balanced-Bellow") Then
            ' The material is checked only after the valve type test has admitted Conventional or
            ' Balanced-Bellow. Both types therefore share these material tables, and each set
            ' pressure band splits by type again at the bottom. The material tests compare against
            ' different literals, so their order changes no result.
            If ValveMaterial = "Carbon Steel" Then
                ' Carbon steel temperature bands are -20 to 100, above 100 to 450, and above 450
                ' to 800, with 100 and 450 belonging to the lower band. Temperatures below -20 or
                ' above 800 return BadDesT even though other materials accept them.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' In this carbon steel cold band the set pressure bands are half-open, lower
                    ' bound inclusive and upper bound exclusive. A value exactly on a boundary
                    ' therefore moves up a class: 284.9 gives line1 (150 inlet), 285 gives line3
                    ' (300 inlet) and 740 gives line5. Most other tables close the upper end
                    ' instead. There is no lower limit, so zero or negative set pressures fall in
                    ' this first band.
                    If SetPress < 285 Then
#Region ""
                        ' Every set pressure band repeats this Conventional / Balanced-Bellow
                        ' split with its own ceilings written inline. Changing a ceiling for one
                        ' material or temperature band means editing each block where it appears,
                        ' because no shared table or constant holds them.
                        If ValveType = "Conventional" Then
                            ' Back pressure is tested only after a set pressure band has matched.
                            ' When both set pressure and back pressure are out of range, the
                            ' result is SetPTooHigh, not BPHigh. The ceiling is inclusive: 285
                            ' passes and 285.1 returns BPHigh. Negative back pressure always
                            ' passes.
                            If TotBackPress <= 285 Then
                                ' For example, a Conventional carbon steel valve at design
                                ' temperature 50 with set 200 and back 150 ends here. It returns a
                                ' "1.5" inlet and a "3" outlet, both at 150 class.
                                GoTo line1
                            Else
                                ' The message is written before the jump because line13 only
                                ' blanks the sizes and never picks a message. The text set here is
                                ' what the caller sees with the False return.
                                mErrorMessage = My.Resources.BPHigh
                                ' Failures jump to line13 instead of returning at once, so the
                                ' blanking of all four outputs lives in one place. A failed call
                                ' therefore does not leave sizes from an earlier successful call
                                ' in the fields.
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' A Balanced-Bellow valve gets a lower back pressure ceiling than a
                            ' Conventional valve in the same band. Here it is 230 against 285. In
                            ' the bands that lead to 900 class and above it is 470 against 740.
                            If TotBackPress <= 230 Then
                                ' For example, a Balanced-Bellow valve at design temperature 50
                                ' with set 100 and back 230 ends at line1. With back 231 it
                                ' returns BPHigh, although a Conventional valve with the same
                                ' numbers would succeed.
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress >= 285 And SetPress < 740 Then
#Region ""
                        ' Set pressures from 285 up to but not including 740 land here. Because
                        ' the tests are half-open, 285 itself leaves line1 for line3: the inlet
                        ' becomes 300 class and the 150 class outlet is unchanged.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                ' line3 keeps the 1.5 by 3 sizes of line1 and changes only the
                                ' inlet rating, to "300". Crossing the 285 boundary therefore
                                ' changes a single output field.
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
#Region ""
                        ' This band runs from 740 inclusive to 1480 exclusive and maps to line5,
                        ' the 600 class inlet. The outlet is still 150 class, and the back
                        ' pressure ceilings stay at 285 and 230 as in the two bands below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                ' For example, a Conventional valve with set 1000 and back 285
                                ' passes and gets inlet rating "600" with outlet rating "150".
                                ' Back 286 in the same band returns BPHigh.
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
#Region ""
                        ' 1480 is the first set pressure in this cold table that selects line7. A
                        ' value of 1479.99 still gets a 600 class inlet and the lower ceiling,
                        ' while 1480 gets 900 class and the higher one.
                        If ValveType = "Conventional" Then
                            ' From this band up the outlet rating is 300 class, and the allowed
                            ' back pressure rises with it. Conventional rises from 285 to 740 and
                            ' Balanced-Bellow from 230 to 470. For example, a back pressure of 500
                            ' fails below 1480 set pressure but passes here for a Conventional
                            ' valve.
                            If TotBackPress <= 740 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
#Region ""
                        ' The 2220 to 3705 band leads to line9. That is the first result where the
                        ' inlet size itself changes, from "1.5" to "2", along with a 1500 class
                        ' inlet rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress >= 3705 And SetPress <= 3710 Then
#Region ""
                        ' This last cold carbon steel band is closed at both ends, 3705 to 3710,
                        ' unlike the half-open bands before it. 3710 still gets line11, and
                        ' 3710.01 falls to the SetPTooHigh branch.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' A set pressure at or above the top of the last band returns SetPTooHigh.
                        ' In this cold carbon steel table that happens above 3710.
                        mErrorMessage = My.Resources.SetPTooHigh
                        ' For example, a Conventional valve at design temperature 50 with set 4000
                        ' and back 100 ends here. Its back pressure is never compared because the
                        ' set pressure already failed.
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' From here on the bands are closed at the top. A set pressure of 185 still
                    ' gives line1 with a 150 class inlet, and 185.01 gives line3. A boundary value
                    ' stays in the lower class, unlike the cold carbon steel band above.
                    If SetPress <= 185 Then
#Region ""
                        ' The ceilings repeat those of the cold band: 285 or 230 up to 600 class,
                        ' then 740 or 470. For carbon steel the back pressure limit therefore
                        ' follows the output class and not the design temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                ' For example, at design temperature 300 a set of 185 with back
                                ' 285 gives line1. Raising the set to 186 moves the result to
                                ' line3, and the same back pressure is still accepted.
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 185 And SetPress <= 615 Then
#Region ""
                        ' Between 185 and 615 this hotter table gives line3. A set of 500 is line3
                        ' both here and at 50 degrees, but 700 is line3 in the cold table and
                        ' line5 here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 615 And SetPress <= 1235 Then
#Region ""
                        ' The 600 class band reaches 1235 here, against 1479.99 in the cold table.
                        ' A set of 1300 is therefore line5 at 50 degrees but line7 at 300 degrees,
                        ' which also raises the Conventional ceiling from 285 to 740.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1235 And SetPress <= 1845 Then
#Region ""
                        ' Set pressures above 1235 up to 1845 give line7, the first result in this
                        ' band with a 300 class outlet. For example, a Balanced-Bellow valve with
                        ' set 1500 and back 470 passes, and back 471 returns BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1845 And SetPress <= 3080 Then
#Region ""
                        ' A set of 3000 falls here and gets line9, a 2 inch inlet at 1500 class.
                        ' In the cold table 3000 is also line9, because it lies between 2220 and
                        ' 3705.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 3080 And SetPress <= 3705 Then
#Region ""
                        ' The top band ends at 3705, which is where line11 starts in the cold
                        ' table. Here 3705 is line11 and 3706 is SetPTooHigh, while at 50 degrees
                        ' 3706 through 3710 still succeed.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for any set pressure above 3705 at this
                        ' temperature. A NaN set pressure also ends here, because every band
                        ' comparison above it is False.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' Above 450 the lowest carbon steel band reaches only 80. A set pressure of 81
                    ' already needs the 300 class inlet of line3, whereas at 100 or below up to
                    ' 284.9 stays at 150 class.
                    If SetPress <= 80 Then
#Region ""
                        ' For example, a Conventional valve at design temperature 600 with set 80
                        ' and back 285 gets line1. At set 81 it moves to line3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 80 And SetPress <= 410 Then
#Region ""
                        ' Set pressures above 80 up to 410 give line3 in this hottest carbon steel
                        ' band. A set of 300 is line3 here and also at 300 degrees, where the
                        ' line3 band is 185 to 615.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 410 And SetPress <= 825 Then
#Region ""
                        ' Above 410 up to 825 the result is line5. A set of 700 is line5 here as
                        ' well as in the 100 to 450 table, but it is line3 in the cold table.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
#Region ""
                        ' This band starts the 900 class results at 825.01. For example, 1235
                        ' gives line7 here, while in the 100 to 450 table 1235 is the last value
                        ' of the line5 band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1235 And SetPress <= 2060 Then
#Region ""
                        ' Set pressures above 1235 up to 2060 give line9. A Conventional valve
                        ' with back 740 passes, and the Balanced-Bellow limit is 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2060 And SetPress <= 3430 Then
#Region ""
                        ' The line11 band spans 2060 to 3430. A set of 3430 still succeeds, and a
                        ' set of 3431 reaches the SetPTooHigh branch below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' At this temperature carbon steel tops out at 3430 set pressure. Anything
                        ' higher, including values the colder bands accept, returns SetPTooHigh.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Temperatures outside all three carbon steel bands end here, so a temperature
                    ' problem is reported before set pressure or back pressure are looked at.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' Chrome / Molybd. has no band starting below 451. Any design temperature under
                ' 451 returns BadDesT, and so does a value between 450 and 451. The lowest set
                ' pressure band goes to line3, so this material never gets a 150 class inlet.
                If DesTemp >= 451 And DesTemp <= 800 Then
                    ' Chrome / Molybd. starts at line3, so its lowest band already gives a 300
                    ' class inlet. For example, at design temperature 600 a set of 400 gives inlet
                    ' rating "300" and outlet rating "150". Carbon steel at the same temperature
                    ' also gives line3, because 400 is within its 80 to 410 band.
                    If SetPress <= 510 Then
#Region ""
                        ' The Chrome / Molybd. ceilings copy carbon steel: Conventional 285 up to
                        ' 600 class and 740 from 900 class up, Balanced-Bellow 230 then 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 510 And SetPress <= 1015 Then
#Region ""
                        ' Set pressures above 510 up to 1015 give line5. A set of 800 is line5
                        ' here, while carbon steel at the same temperature also gives line5, since
                        ' 800 is within 410 to 825.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1015 And SetPress <= 1525 Then
#Region ""
                        ' Above 1015 up to 1525 the result is line7, and the back pressure
                        ' ceilings rise. For example, a Conventional valve with back 500 fails at
                        ' set 1000 but passes at set 1100.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1525 And SetPress <= 2540 Then
#Region ""
                        ' Set pressures above 1525 up to 2540 give line9, the 2 inch inlet at 1500
                        ' class.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2540 And SetPress <= 3705 Then
#Region ""
                        ' The line11 band ends at 3705, the same top as carbon steel between 100
                        ' and 450. A set of 3705.01 reaches SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3705 in the 451 to 800
                        ' band. It is also reached for NaN, because no band test is True for it.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' For these valve types, only Chrome / Molybd. and Stainless Steel accept
                    ' design temperatures above 800. In this band the line3 range ends at 215.
                    If SetPress <= 215 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 215 And SetPress <= 430 Then
#Region ""
                        ' Set pressures above 215 up to 430 give line5. For example, a set of 300
                        ' gives a 600 class inlet at 900 degrees but a 300 class inlet at 600
                        ' degrees.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 430 And SetPress <= 650 Then
#Region ""
                        ' The 900 class band covers 430 to 650. From here up the Conventional
                        ' ceiling is 740 and the Balanced-Bellow ceiling is 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
#Region ""
                        ' Set pressures above 650 up to 1080 give line9, with a 2 inch inlet at
                        ' 1500 class.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
#Region ""
                        ' The line11 band ends at 1800, the lowest top limit of the two Chrome /
                        ' Molybd. temperature bands. A set of 2000 is accepted at 600 degrees but
                        ' returns SetPTooHigh at 900 degrees.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Chrome / Molybd. ends here for design temperatures above 1000, below 451 or
                    ' NaN. Set pressure and back pressure are not looked at.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless Steel accepts temperatures down to -450, well below the -20 floor of
                ' the other materials. Its Conventional ceilings step 275, then 600 at 900 and
                ' 1500 class, then 720 at 2500 class. Balanced-Bellow stays at 230 and 470 as for
                ' carbon steel.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Stainless Steel at -450 to 100 gives line1 up to set 275, so 280 moves to
                    ' line3. Carbon steel at 50 degrees would still give line1 for 280.
                    If SetPress <= 275 Then
#Region ""
                        If ValveType = "Conventional" Then
                            ' Stainless Steel Conventional uses 275 as the low-class ceiling,
                            ' where carbon steel uses 285. A back pressure of 280 passes for
                            ' carbon steel and returns BPHigh here.
                            If TotBackPress <= 275 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 275 And SetPress <= 720 Then
#Region ""
                        ' Set pressures above 275 up to 720 give line3. The Conventional ceiling
                        ' stays 275 and the Balanced-Bellow ceiling 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
#Region ""
                        ' Above 720 up to 1440 the result is line5, a 600 class inlet with a 150
                        ' class outlet. The back pressure ceilings are unchanged from the two
                        ' bands below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
#Region ""
                        ' At 900 class the Stainless Steel Conventional ceiling is 600, where
                        ' carbon steel allows 740. A back pressure of 650 passes for carbon steel
                        ' at line7 and returns BPHigh here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
#Region ""
                        ' Set pressures above 2160 up to 3600 give line9. The Conventional ceiling
                        ' is still 600, so a back pressure of 700 fails here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 3600 And SetPress <= 3601 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' At 100 to 450 the Stainless Steel line1 band ends at 180, five below carbon
                    ' steel's 185. A set of 183 therefore gives line1 for carbon steel and line3
                    ' here.
                    If SetPress <= 180 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 180 And SetPress <= 495 Then
#Region ""
                        ' Set pressures above 180 up to 495 give line3. The top of this band is
                        ' 120 below the 615 that carbon steel allows at the same temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 495 And SetPress <= 975 Then
#Region ""
                        ' Above 495 up to 975 the result is line5. Both Conventional and
                        ' Balanced-Bellow keep their lower ceilings, 275 and 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
#Region ""
                        ' From 975.01 to 1485 the result is line7. This is where the Conventional
                        ' ceiling rises from 275 to 600 and the Balanced-Bellow ceiling from 230
                        ' to 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1485 And SetPress <= 2480 Then
#Region ""
                        ' Set pressures above 1485 up to 2480 give line9, still with the 600
                        ' Conventional ceiling.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2480 And SetPress <= 3600 Then
#Region ""
                        ' In the line11 band the Conventional ceiling is 720. For example, back
                        ' 700 passes at set 3000 but returns BPHigh at set 2000, where the line9
                        ' band limit of 600 applies.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3600 in the 100 to 450
                        ' band, and for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' Above 450 the Stainless Steel line1 band ends at 80, the same as carbon
                    ' steel at this temperature.
                    If SetPress <= 80 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 80 And SetPress <= 420 Then
#Region ""
                        ' The line3 band reaches 420 here, ten above carbon steel's 410. A set of
                        ' 415 is line3 for Stainless Steel and line5 for carbon steel at the same
                        ' temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 420 And SetPress <= 845 Then
#Region ""
                        ' Set pressures above 420 up to 845 give line5, a 600 class inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
#Region ""
                        ' Above 845 up to 1265 the result is line7, where the Conventional ceiling
                        ' becomes 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1265 And SetPress <= 2110 Then
#Region ""
                        ' Set pressures above 1265 up to 2110 give line9, with a 2 inch inlet at
                        ' 1500 class.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2110 And SetPress <= 3520 Then
#Region ""
                        ' The line11 band runs from 2110 to 3520, with a Conventional ceiling of
                        ' 720 and a Balanced-Bellow ceiling of 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3520 at 450 to 800, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' At the hottest Stainless Steel band only set pressures up to 20 get the 150
                    ' class inlet of line1, and the table ends at 2915.
                    If SetPress <= 20 Then
#Region ""
                        ' Only set pressures up to 20 reach this branch. A set of 21 already gives
                        ' line3, a 300 class inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 20 And SetPress <= 350 Then
#Region ""
                        ' Set pressures above 20 up to 350 give line3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 350 And SetPress <= 700 Then
#Region ""
                        ' Above 350 up to 700 the result is line5. For example, a set of 500 is
                        ' line5 here but line3 at design temperature 300, whose line3 band reaches
                        ' 495.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
#Region ""
                        ' The line7 band is 700 to 1050. Back pressure ceilings rise here to 600
                        ' and 470.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1050 And SetPress <= 1750 Then
#Region ""
                        ' Set pressures above 1050 up to 1750 give line9.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1750 And SetPress <= 2915 Then
#Region ""
                        ' The line11 band ends at 2915, the lowest top limit of the Stainless
                        ' Steel tables for these valve types.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 2915 at 800 to 1000, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Stainless Steel ends here for design temperatures below -450, above 1000 or
                    ' NaN.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy has one temperature band, -20 to 600, and only three set
                ' pressure bands. Any set pressure above 720 returns SetPTooHigh, and no path here
                ' reaches 900 class or higher. Both valve types share the same 140 back pressure
                ' ceiling.
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' In this lowest band the set pressure limit and the back pressure ceiling are
                    ' both 140. A valve set at 140 is accepted with back pressure up to that same
                    ' value.
                    If SetPress <= 140 Then
#Region ""
                        If ValveType = "Conventional" Then
                            ' Unlike the other materials, the Nickel / Copper Alloy ceiling of 140
                            ' is the same for Conventional and Balanced-Bellow. A back pressure of
                            ' 141 fails for either type.
                            If TotBackPress <= 140 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 140 And SetPress <= 360 Then
#Region ""
                        ' Set pressures above 140 up to 360 give line3. The back pressure ceiling
                        ' stays 140 for both types.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 360 And SetPress <= 720 Then
#Region ""
                        ' line5, a 600 class inlet with a 150 class outlet, is the highest result
                        ' Nickel / Copper Alloy reaches for these valve types. A set of 720 is
                        ' accepted, and 720.01 returns SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 720 at any accepted
                        ' temperature, and for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Nickel / Copper Alloy ends here below -20, above 600 or for NaN. A design
                    ' temperature of 700, accepted for carbon steel, returns BadDesT here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 allows only -20 to 300, in two bands split at 100. Both valve types
                ' share a 230 ceiling in the three lowest set pressure bands. Above that,
                ' Conventional allows 600 and Balanced-Bellow 470.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Alloy 20 at -20 to 100 gives line1 up to set 230. In this band the set
                    ' pressure limit equals the shared back pressure ceiling.
                    If SetPress <= 230 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 230 And SetPress <= 600 Then
#Region ""
                        ' Set pressures above 230 up to 600 give line3. For example, 600 is line3
                        ' and 601 moves to line5.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
#Region ""
                        ' The line5 band reaches 1200, with the Conventional ceiling still at 230.
                        ' That is below the 285 a carbon steel Conventional valve gets in its 600
                        ' class bands.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
#Region ""
                        ' At line7 the two types separate: Conventional allows 600 and
                        ' Balanced-Bellow 470. For example, a Conventional valve with back 500
                        ' passes at set 1500 but returns BPHigh at set 1000.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
#Region ""
                        ' Set pressures above 1800 up to 3000 give line9, with a 2 inch inlet at
                        ' 1500 class.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
#Region ""
                        ' This top Alloy 20 band reaches 5000, the highest limit for Conventional
                        ' or Balanced-Bellow in this function.
                        If ValveType = "Conventional" Then
                            ' The Conventional ceiling here is 600, the same as in the line7 and
                            ' line9 bands. Stainless Steel raises its ceiling to 720 at line11,
                            ' and Alloy 20 does not.
                            If TotBackPress <= 600 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 5000 in the -20 to 100
                        ' band, and for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' Above 100 degrees the Alloy 20 line1 band ends at 180 instead of 230. A set
                    ' of 200 is therefore line1 at 50 degrees and line3 at 200 degrees.
                    If SetPress <= 180 Then
#Region ""
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line1
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 180 And SetPress <= 465 Then
#Region ""
                        ' Set pressures above 180 up to 465 give line3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line3
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 465 And SetPress <= 930 Then
#Region ""
                        ' Above 465 up to 930 the result is line5, still under the shared 230
                        ' ceiling.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo line5
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
#Region ""
                        ' The line7 band is 930 to 1395, where the ceilings become 600 for
                        ' Conventional and 470 for Balanced-Bellow.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line7
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
#Region ""
                        ' Set pressures above 1395 up to 2330 give line9.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line9
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
#Region ""
                        ' The line11 band ends at 3880, which is 1120 below the 5000 top of the
                        ' colder Alloy 20 band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 470 Then
                                GoTo line11
                            Else
                                mErrorMessage = My.Resources.BPHigh
                                GoTo line13
                            End If
                        Else : GoTo unrec
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3880 at 100 to 300, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Alloy 20 ends here below -20, above 300 or for NaN. A design temperature of
                    ' 350, which carbon steel accepts, returns BadDesT here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            Else
                ' Conventional and Balanced-Bellow accept five materials. Any other material
                ' string, whether a spelling variant or an unknown name, ends in Unrec.
                GoTo unrec
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot Operated tables have no type split, so each band has one back pressure
            ' ceiling. For Carbon Steel that ceiling is 285 for the first three bands and 740 from
            ' 900 class up.
            If ValveMaterial = "Carbon Steel" Then
                ' Pilot Operated carbon steel uses the same -20 to 100 cold band as the other
                ' valve types, but its hotter band stops at 500 instead of going on to 800.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Same half-open bands as the cold carbon steel table for the other valve
                    ' types, but the top band reaches 6170. A set pressure of 5000 gets
                    ' line11 here but SetPTooHigh for a Conventional valve.
                    If SetPress < 285 Then
#Region ""
                        ' Pilot Operated valves have no type test, so the back pressure comparison
                        ' comes straight after the set pressure band. For example, set 200 with
                        ' back 285 gives line1, and back 286 returns BPHigh.
                        If TotBackPress <= 285 Then
                            GoTo line1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress >= 285 And SetPress < 740 Then
#Region ""
                        ' Set pressures from 285 up to but not including 740 give line3, as in the
                        ' Conventional cold table.
                        If TotBackPress <= 285 Then
                            GoTo line3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
#Region ""
                        ' The line5 band, 740 up to 1480, still uses the 285 ceiling.
                        If TotBackPress <= 285 Then
                            GoTo line5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
#Region ""
                        ' From 1480 up to 2220 the result is line7, and the ceiling rises to 740.
                        If TotBackPress <= 740 Then
                            GoTo line7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
#Region ""
                        ' Set pressures from 2220 up to 3705 give line9.
                        If TotBackPress <= 740 Then
                            GoTo line9
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress >= 3705 And SetPress <= 6170 Then
#Region ""
                        ' This band runs from 3705 up to 6170, far beyond the 3710 top for
                        ' Conventional and Balanced-Bellow at the same temperature.
                        If TotBackPress <= 740 Then
                            GoTo line11
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 6170, and for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' This band is closed at the top. A set pressure of 170 gives line1 and 170.01
                    ' gives line3.
                    If SetPress <= 170 Then
#Region ""
                        ' The hotter Pilot Operated line1 band ends at 170, below the 185 that
                        ' Conventional carbon steel gets between 100 and 450. A set of 180 is
                        ' line1 for a Conventional valve and line3 here.
                        If TotBackPress <= 285 Then
                            GoTo line1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 170 And SetPress <= 600 Then
#Region ""
                        ' Set pressures above 170 up to 600 give line3.
                        If TotBackPress <= 285 Then
                            GoTo line3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
#Region ""
                        ' Above 600 up to 1200 the result is line5, still under the 285 ceiling.
                        If TotBackPress <= 285 Then
                            GoTo line5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
#Region ""
                        ' The line7 band is 1200 to 1795, where the ceiling rises to 740.
                        If TotBackPress <= 740 Then
                            GoTo line7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
#Region ""
                        ' Set pressures above 1795 up to 2995 give line9.
                        If TotBackPress <= 740 Then
                            GoTo line9
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 2995 And SetPress <= 4990 Then
#Region ""
                        ' The line11 band reaches 4990 here. A set of 4000 is accepted at 300
                        ' degrees, where a Conventional carbon steel valve stops at 3705.
                        If TotBackPress <= 740 Then
                            GoTo line11
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 4990 at 100 to 500, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' A design temperature of 600 is accepted for a Conventional carbon steel
                    ' valve but returns BadDesT for Pilot Operated, whose last band ends at 500.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless Steel Pilot Operated ceilings are 275 for the three lowest bands and
                ' 720 above. The cold band reaches 6000 set pressure.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Pilot Operated Stainless Steel uses the same -450 floor and the same line1
                    ' limit of 275 as the Conventional table.
                    If SetPress <= 275 Then
#Region ""
                        ' The 275 ceiling matches the Stainless Steel Conventional low-class
                        ' ceiling. There is no separate Balanced-Bellow value here.
                        If TotBackPress <= 275 Then
                            GoTo line1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 275 And SetPress <= 720 Then
#Region ""
                        If TotBackPress <= 275 Then
                            GoTo line3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
#Region ""
                        If TotBackPress <= 275 Then
                            GoTo line5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
#Region ""
                        ' At 900 class the Pilot Operated ceiling is 720, where a Conventional
                        ' Stainless Steel valve in the same band gets 600. A back pressure of 650
                        ' passes here and fails for the Conventional valve.
                        If TotBackPress <= 720 Then
                            GoTo line7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
#Region ""
                        ' Set pressures above 2160 up to 3600 give line9 with the 720 ceiling.
                        If TotBackPress <= 720 Then
                            GoTo line9
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 3600 And SetPress <= 6000 Then
#Region ""
                        ' The line11 band runs from 3600 up to 6000.
                        If TotBackPress <= 720 Then
                            GoTo line11
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 6000 at -450 to 100, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' The hotter Pilot Operated Stainless Steel band covers 100 to 500, and its
                    ' line1 range ends at 170.
                    If SetPress <= 170 Then
#Region ""
                        If TotBackPress <= 275 Then
                            GoTo line1
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 170 And SetPress <= 480 Then
#Region ""
                        ' Set pressures above 170 up to 480 give line3.
                        If TotBackPress <= 275 Then
                            GoTo line3
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 480 And SetPress <= 955 Then
#Region ""
                        ' Above 480 up to 955 the result is line5.
                        If TotBackPress <= 275 Then
                            GoTo line5
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
#Region ""
                        ' The line7 band is 955 to 1435, where the ceiling rises from 275 to 720.
                        If TotBackPress <= 720 Then
                            GoTo line7
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
#Region ""
                        ' Set pressures above 1435 up to 2390 give line9.
                        If TotBackPress <= 720 Then
                            GoTo line9
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 2390 And SetPress <= 3980 Then
#Region ""
                        ' The line11 band ends at 3980.
                        If TotBackPress <= 720 Then
                            GoTo line11
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3980 at 100 to 500, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Pilot Operated Stainless Steel has no band above 500. A design temperature
                    ' of 900 is accepted for a Conventional valve of the same material and returns
                    ' BadDesT here.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy Pilot Operated valves get six set pressure bands up to
                ' 3000, with 275 and 720 ceilings. The same material as a Conventional valve stops
                ' at 720 set pressure with a 140 ceiling.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    ' The Pilot Operated Nickel / Copper Alloy band stops at 500, against 600 for
                    ' the other valve types. A design temperature of 550 succeeds for a
                    ' Conventional valve and returns BadDesT here.
                    If SetPress <= 140 Then
#Region ""
                        ' Pilot Operated valves in Nickel / Copper Alloy or Alloy 20 are the only
                        ' paths to the even labels line2 to line12. Those labels give a 2 inch
                        ' outlet and keep a 1.5 inch inlet even at 1500 and 2500 class. Carbon
                        ' Steel and Stainless Steel pilot valves use the odd labels, which give a
                        ' 3 inch outlet.
                        If TotBackPress <= 275 Then
                            ' The ceiling here is 275, almost double the 140 that the same
                            ' material gets as a Conventional or Balanced-Bellow valve. A back
                            ' pressure of 200 passes here and fails there.
                            GoTo line2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 140 And SetPress <= 360 Then
#Region ""
                        ' Set pressures above 140 up to 360 give line4, a 300 class inlet with the
                        ' 2 inch outlet.
                        If TotBackPress <= 275 Then
                            GoTo line4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 360 And SetPress <= 720 Then
#Region ""
                        ' Above 360 up to 720 the result is line6, with a 600 class inlet.
                        If TotBackPress <= 275 Then
                            GoTo line6
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
#Region ""
                        ' Set pressures above 720 up to 1080 give line8, where the outlet becomes
                        ' 300 class and the ceiling rises to 720.
                        If TotBackPress <= 720 Then
                            GoTo line8
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
#Region ""
                        ' The line10 band is 1080 to 1800. Unlike line9, its inlet stays "1.5".
                        If TotBackPress <= 720 Then
                            GoTo line10
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
#Region ""
                        ' The top band, 1800 to 3000, leads to line12, a 2500 class inlet with a
                        ' 300 class outlet.
                        If TotBackPress <= 720 Then
                            GoTo line12
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3000, and for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Pilot Operated Nickel / Copper Alloy ends here below -20, above 500 or for
                    ' NaN.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 Pilot Operated valves use the 2 inch outlet labels. Below 100 a set
                ' pressure of 4000 lands in line12: inlet "1.5" at "2500", outlet "2" at "300".
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The set pressure band edges in this cold Alloy 20 table, 230, 600, 1200,
                    ' 1800, 3000 and 5000, match the Conventional Alloy 20 table. Only the results
                    ' differ, since these use the even labels.
                    If SetPress <= 230 Then
#Region ""
                        ' The ceiling is 275 here, while Conventional and Balanced-Bellow Alloy 20
                        ' valves share 230. A back pressure of 250 passes only for the Pilot
                        ' Operated valve.
                        If TotBackPress <= 275 Then
                            GoTo line2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 230 And SetPress <= 600 Then
#Region ""
                        ' Set pressures above 230 up to 600 give line4.
                        If TotBackPress <= 275 Then
                            GoTo line4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
#Region ""
                        ' Above 600 up to 1200 the result is line6, still under the 275 ceiling.
                        If TotBackPress <= 275 Then
                            GoTo line6
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
#Region ""
                        ' The line8 band is 1200 to 1800, and the ceiling becomes 720.
                        If TotBackPress <= 720 Then
                            GoTo line8
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
#Region ""
                        ' Set pressures above 1800 up to 3000 give line10, a 1.5 inch inlet at
                        ' 1500 class.
                        If TotBackPress <= 720 Then
                            GoTo line10
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
#Region ""
                        If TotBackPress <= 720 Then
                            GoTo line12
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 5000 at -20 to 100, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' The hotter Pilot Operated Alloy 20 band reuses the Conventional band edges
                    ' of 180, 465, 930, 1395, 2330 and 3880, and its line2 range ends at 180.
                    If SetPress <= 180 Then
#Region ""
                        If TotBackPress <= 275 Then
                            GoTo line2
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 180 And SetPress <= 465 Then
#Region ""
                        ' Set pressures above 180 up to 465 give line4.
                        If TotBackPress <= 275 Then
                            GoTo line4
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 465 And SetPress <= 930 Then
#Region ""
                        ' Above 465 up to 930 the result is line6.
                        If TotBackPress <= 275 Then
                            GoTo line6
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
#Region ""
                        ' The line8 band is 930 to 1395, where the ceiling rises to 720.
                        If TotBackPress <= 720 Then
                            GoTo line8
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
#Region ""
                        ' Set pressures above 1395 up to 2330 give line10.
                        If TotBackPress <= 720 Then
                            GoTo line10
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
#Region ""
                        ' Set pressures above 2330 up to 3880 give line12.
                        If TotBackPress <= 720 Then
                            GoTo line12
                        Else
                            mErrorMessage = My.Resources.BPHigh
                            GoTo line13
                        End If
#End Region
                    Else
                        ' This branch is reached for set pressures above 3880 at 100 to 300, and
                        ' for NaN.
                        mErrorMessage = My.Resources.SetPTooHigh
                        GoTo line13
                    End If
                Else
                    ' Pilot Operated Alloy 20 ends here below -20, above 300 or for NaN.
                    mErrorMessage = My.Resources.BadDesT
                    GoTo line13
                End If
            Else
                ' Pilot Operated accepts Carbon Steel, Stainless Steel, Nickel / Copper Alloy and
                ' Alloy 20 only. Chrome / Molybd. is not among them and ends in Unrec here.
                GoTo unrec
            End If
        Else
            ' Any valve type other than Conventional, Balanced-Bellow or Pilot Operated ends in
            ' Unrec before material or pressures are examined.
            GoTo unrec
        End If

' Unknown text always leads here, which sets Unrec and then blanks the outputs at line13. The
' return is always False.
unrec:  'unrecognized data somewhere in program...
        ' Valve type and material are matched before any number is compared. An unrecognized
        ' string therefore gives Unrec even when the temperature or pressures are out of range
        ' too.
        mErrorMessage = My.Resources.Unrec
        GoTo line13

' line1 is the lowest-band result for every Conventional and Balanced-Bellow material except
' Chrome / Molybd. It is also the lowest-band result for Pilot Operated carbon steel and Stainless
' Steel.
line1:  'CS Conventional Guide G 1.5" x 3.0" 150#, 150#...
        ' Sizes and ratings are stored as text, such as "1.5" and "150", not as numbers. Whole
        ' sizes are written without a decimal, as "2" and "3".
        mValveInSize = "1.5"
        ' The four assignments set both sizes and both ratings, so a result label fully replaces
        ' whatever an earlier call left in these outputs.
        mValveInRating = "150"
        mValveOutSize = "3"
        mValveOutRating = "150"
        ' Each result label must end with GoTo line14. Without it, execution falls into the next
        ' label, and the next label's sizes and ratings overwrite these.
        GoTo line14
' Reached only from the Pilot Operated Nickel / Copper Alloy and Alloy 20 branches. Stainless
' Steel pilot valves go to line1 instead.
line2:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 150#, 150#...
        ' line2 matches line1 in inlet size and both ratings, and differs only in the outlet size:
        ' "2" instead of "3".
        mValveInSize = "1.5"
        mValveInRating = "150"
        mValveOutSize = "2"
        mValveOutRating = "150"
        GoTo line14
' line3 is the second-band result for the materials that use odd labels, and the lowest-band
' result for Chrome / Molybd. It differs from line1 only in the inlet rating, "300".
line3:  'CS Conventional Guide G 1.5" x 3.0" 300#, 150#...
        mValveInSize = "1.5"
        mValveInRating = "300"
        mValveOutSize = "3"
        mValveOutRating = "150"
        GoTo line14

' line4 is the 300 class inlet counterpart of line2, reached from the second band of the Pilot
' Operated Nickel / Copper Alloy and Alloy 20 tables.
line4:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 300#, 150#...
        mValveInSize = "1.5"
        mValveInRating = "300"
        mValveOutSize = "2"
        mValveOutRating = "150"
        GoTo line14

' line5 is the highest result a Conventional or Balanced-Bellow Nickel / Copper Alloy valve can
' reach. It keeps the 150 class outlet at a 600 class inlet.
line5:  'CS Conventional Guide G 1.5" x 3.0" 600#, 150#...
        mValveInSize = "1.5"
        mValveInRating = "600"
        mValveOutSize = "3"
        mValveOutRating = "150"
        GoTo line14

' line6 pairs a 600 class inlet with the 2 inch, 150 class outlet.
line6:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 600#, 150#...
        mValveInSize = "1.5"
        mValveInRating = "600"
        mValveOutSize = "2"
        mValveOutRating = "150"
        GoTo line14

' line7 is the first odd label with a 300 class outlet. Every table that reaches it also raises
' its back pressure ceiling at this band.
line7:  'CS Conventional Guide G 1.5" x 3.0" 900#, 300#...
        mValveInSize = "1.5"
        mValveInRating = "900"
        mValveOutSize = "3"
        mValveOutRating = "300"
        GoTo line14

' line8 is the even-label 900 class result, with the outlet rating at 300 and the outlet size at
' "2".
line8:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 900#, 300#...
        mValveInSize = "1.5"
        mValveInRating = "900"
        mValveOutSize = "2"
        mValveOutRating = "300"
        GoTo line14

' At 1500 class the odd labels step the inlet up from 1.5 to 2 inches, while the even labels at
' line10 keep 1.5.
line9:  'CS Conventional Guide G 2.0" x 3.0" 1500#, 300#...
        ' line9 changes both inlet fields at once, the size to "2" and the rating to "1500". The
        ' outlet stays at "3" and "300".
        mValveInSize = "2"
        mValveInRating = "1500"
        mValveOutSize = "3"
        mValveOutRating = "300"
        GoTo line14

' line10 is the 1500 class result for the 2 inch outlet labels.
line10:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 1500#, 300#...
        mValveInSize = "1.5"
        mValveInRating = "1500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        GoTo line14

' The highest class for the 3 inch outlet labels: 2500 inlet with a 300 outlet, the same outlet
' rating as line7 and line9.
line11:  'CS Conventional Guide G 2.0" x 3.0" 2500#, 300#...
        ' line11 is the top result of every table that uses the odd labels. A set pressure above
        ' the last band of those tables returns SetPTooHigh instead.
        mValveInSize = "2"
        mValveInRating = "2500"
        mValveOutSize = "3"
        mValveOutRating = "300"
        GoTo line14

' Reached only from the top bands of the Pilot Operated Nickel / Copper Alloy and Alloy 20 tables.
line12:  'SS or NiC Pilot-Operated Guide G 1.5" x 2.0" 2500#, 300#...
        ' line12 keeps the 1.5 inch inlet at 2500 class, so the even labels never change the inlet
        ' size.
        mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        GoTo line14

' This label only blanks the four output fields. Every jump here sets mErrorMessage first, and any
' new failure branch must do the same, or the caller gets False with a stale or empty message.
line13: 'overpressure, bad BP, or unrecognized data...
        ' The outputs are cleared to empty strings. A caller that reads them after a False return
        ' gets "" in all four fields.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' Returning here stops execution from falling into line14, which would report success
        ' after the outputs were blanked.
        Return False

' The success path never writes mErrorMessage, so a message left by an earlier failed call is
' still there after a True return. Read the message only when this function returns False.
line14: 'Valve sizing was completed successfully...
        ' line14 is reached only through the GoTo at the end of a result label, so a True return
        ' always follows a write of all four size and rating fields.
        Return True

    End Function
#End Region

End Class
