Option Strict On

Partial Public Class OrificeSelection

    ''' <summary>
    ''' Looks up the J-orifice flange selection by testing, in this order, valve type, body
    ''' material, design-temperature band, set-pressure band and a total back-pressure ceiling. On
    ''' True, the four mValve* fields hold inlet size, inlet rating, outlet size and outlet rating
    ''' as strings. On False, mErrorMessage holds a resource text and all four fields are blank.
    ''' mErrorMessage is not touched on success, so callers should rely on the return value, not on
    ''' whether a message is present. For example, Carbon Steel, Conventional, DesTemp 300, SetPress
    ''' 500 and TotBackPress 100 give inlet "3" rated "300" and outlet "4" rated "150". That is
    ''' because 300 is above 100 and up to 450, 500 is above 185 and up to 615, and 100 is within
    ''' the 285 ceiling.
    ''' </summary>
    Private Function Orifice_J(ByVal SetPress As Double, ByVal DesTemp As Double,
                               ByVal TotBackPress As Double, ByVal ValveType As String,
                               ByVal ValveMaterial As String) As Boolean
        ' Conventional and balanced-bellows valves share the same materials, temperature bands,
        ' set-pressure bands and flange outputs. They differ only in the back-pressure ceiling, so
        ' the type is tested again at each leaf. Pilot-operated valves follow a separate tree with
        ' their own bands. Any other string falls through to Unrec at the end.
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            ' Carbon steel accepts design temperatures from -20 to 800 inclusive, in three bands.
            ' Anything outside that range gives BadDesT.
            If ValveMaterial = "Carbon Steel" Then
                ' In this band each lower limit is inclusive and each upper limit exclusive (<
                ' 285, >= 285 And < 740, and so on). The warmer bands include their upper limit
                ' instead. SetPress 285 therefore selects rating 300 here, while SetPress 185 in
                ' the next band still selects rating 150. Keep each band's convention if the
                ' limits are edited.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Set pressure has no lower bound. Zero and negative values land in this first
                    ' band and get the 2-inch, 150-rated inlet.
                    If SetPress < 285 Then
                        ' Inside the carbon-steel cold band, this first row takes every SetPress
                        ' below 285, so 0, -10 and 284.99 all arrive here. The valve type is
                        ' tested again because both types share this row but not its back-pressure
                        ' limit. For example, ValveType "Conventional", DesTemp 50, SetPress 150
                        ' and TotBackPress 200 pass 200 <= 285 and return True with inlet "2"
                        ' rated "150" and outlet "3" rated "150".
                        If ValveType = "Conventional" Then
                            ' For conventional carbon-steel valves with a 150-rated outlet, the
                            ' ceiling is 285 in every temperature band. It is not reduced as
                            ' temperature rises, and it only becomes 600 where the outlet becomes
                            ' 300-rated. The test is inclusive: 285 passes and 285.5 gives BPHigh.
                            If TotBackPress <= 285 Then
                                ' The four outputs always move together across the whole tree. An
                                ' inlet of "2" always comes with rating "150" and an outlet of "3"
                                ' rated "150". An inlet of "3" always comes with an outlet of "4".
                                ' The outlet rating becomes "300" only where the inlet rating is
                                ' "1500". Keep that pairing when a row is copied or edited,
                                ' because callers read all four values from a single leaf.
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                ' Assigning to the function name only sets the return value; it
                                ' does not leave the function. Control falls through the remaining
                                ' End If lines to the check after the tree. That check does
                                ' nothing when the value is True, so the four fields keep the
                                ' values just assigned.
                                Orifice_J = True
                            Else
                                ' This leaf sets only the message. The sizes are blanked by the
                                ' check after the tree.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                ' Set pressure is placed in a row before back pressure is tested,
                                ' so an input that fails both reports only the set-pressure
                                ' problem. For example, SetPress 3000 with TotBackPress 900 at
                                ' DesTemp 50 never reaches a back-pressure test and returns
                                ' SetPTooHigh, not BPHigh. BPHigh can only come from an input
                                ' whose temperature and set pressure both fit a row.
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-bellows valves are held to 230 in every band and every
                            ' material except Nickel / Copper Alloy, which uses 140. The outlet
                            ' rating makes no difference.
                            If TotBackPress <= 230 Then
                                ' This leaf selects the same four values as the conventional leaf
                                ' above; only the limit differs. For example, SetPress 200 with
                                ' TotBackPress 250 returns True for Conventional but False with
                                ' BPHigh here, since 250 is above 230. TotBackPress exactly 230
                                ' still passes because the test is inclusive.
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' This row is half-open like the first: 285 enters it and 740 does not.
                        ' With Conventional, SetPress 600 and TotBackPress 300, the set pressure
                        ' fits but 300 is above 285. The result is False with BPHigh, and the
                        ' fields are blanked after the tree even though a 300-rated inlet row was
                        ' matched.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' SetPress from 740 up to just below 1480 lands here. For example,
                        ' SetPress 1000, Conventional and TotBackPress 285 pass the inclusive 285
                        ' test and give inlet "3" rated "600" with outlet "4" rated "150".
                        ' SetPress 1479.9 still uses this row, and SetPress 1480 moves to the
                        ' 900-rated row below.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' The 900-rated row runs from 1480 to just below 2220. A balanced-bellows
                        ' valve at SetPress 2000 with TotBackPress 231 misses the limit by one and
                        ' returns BPHigh. With TotBackPress 230 it passes and selects inlet "3"
                        ' rated "900", outlet "4" rated "150".
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 2220 And SetPress <= 2700 Then
                        ' This is the only row of the cold carbon-steel band with an inclusive
                        ' upper limit, so SetPress 2700 is accepted and 2700.01 falls to
                        ' SetPTooHigh. Its lower limit of 2220 is inclusive, matching the
                        ' exclusive upper limit of the row above, so no value is lost between the
                        ' two rows.
                        If ValveType = "Conventional" Then
                            ' For conventional valves the ceiling rises from 285 to 600 in this
                            ' row, together with the outlet rating of "300". For example, SetPress
                            ' 2500 and TotBackPress 500 return inlet "3" rated "1500" with outlet
                            ' "4" rated "300". TotBackPress 600 still passes and 600.5 gives
                            ' BPHigh.
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Unlike the conventional leaf, the balanced-bellows limit stays at
                            ' 230 here even though the outlet is now rated "300". The same
                            ' SetPress 2500 and TotBackPress 500 therefore give True for
                            ' Conventional but False with BPHigh for Balanced-Bellow.
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached when SetPress is above 2700 in this band. Every row test is a
                        ' comparison, and any comparison with NaN is False, so a NaN set pressure
                        ' also fails each row and ends here with SetPTooHigh. Only the message is
                        ' set on this path; the sizes are blanked after the tree.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' The same 150-rated selection as the cold band, but only up to 185 instead of
                    ' below 285.
                    If SetPress <= 185 Then
                        ' DesTemp 100 still belongs to the cold band because that band ends with
                        ' <= 100, so 100.1 is the first value routed here. In this band SetPress
                        ' 185 selects inlet "2" rated "150", while 185.5 moves to the 300-rated
                        ' row, because the limits here are inclusive at the top and exclusive at
                        ' the bottom.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 185 And SetPress <= 615 Then
                        ' SetPress above 185 and up to 615 arrives here. SetPress 615 stays in
                        ' this row and 615.1 moves to the 600-rated row. In the cold band the 300
                        ' row reaches just below 740, and in the hottest band only 410. A given
                        ' set pressure therefore needs a higher inlet rating as the design
                        ' temperature rises.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 615 And SetPress <= 1235 Then
                        ' SetPress above 615 and up to 1235 selects the 600 rating. For example,
                        ' Balanced-Bellow with DesTemp 300, SetPress 1000 and TotBackPress 150
                        ' returns inlet "3" rated "600" and outlet "4" rated "150". SetPress 1300
                        ' shows the temperature effect: it is 600-rated in the cold band but falls
                        ' in the 900-rated row of this band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 1845 Then
                        ' SetPress above 1235 and up to 1845 selects the 900-rated inlet. SetPress
                        ' 1845 stays here and 1845.01 moves to the 1500-rated row. The
                        ' conventional limit is still 285 at this rating and changes only in the
                        ' 1500-rated row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1845 And SetPress <= 2700 Then
                        ' This last row has the same 2700 top as the cold band, but it starts
                        ' lower, above 1845 instead of at 2220. SetPress 2000 at DesTemp 300 with
                        ' a conventional valve and TotBackPress 550 is accepted under the 600
                        ' limit. It returns inlet "3" rated "1500" and outlet "4" rated "300".
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' SetPress above 2700, or NaN, ends here for DesTemp above 100 and up to
                        ' 450. Set pressure is tested before back pressure, so TotBackPress is
                        ' never checked on this path, however large it is.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' For example, SetPress 80 gives the 2-inch, 150-rated inlet and SetPress 81
                    ' gives the 3-inch, 300-rated inlet.
                    If SetPress <= 80 Then
                        ' This band covers DesTemp above 450 and up to 800, the top of the
                        ' carbon-steel range. A balanced-bellows valve at DesTemp 700, SetPress 50
                        ' and TotBackPress 100 returns inlet "2" rated "150". The same input with
                        ' DesTemp 850 never reaches this row and returns BadDesT.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 80 And SetPress <= 410 Then
                        ' SetPress above 80 and up to 410 selects the 300-rated inlet. This row is
                        ' much narrower than the cold band's 300 row, which runs from 285 to just
                        ' below 740. For example, SetPress 500 is 300-rated at DesTemp 50 but
                        ' moves to the 600-rated row at DesTemp 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 410 And SetPress <= 825 Then
                        ' SetPress above 410 and up to 825 selects the 600-rated inlet. SetPress
                        ' 825 stays in this row and 826 moves to the 900-rated row. The
                        ' back-pressure tests below are the same as in every other 600-rated
                        ' carbon-steel row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
                        ' SetPress above 825 and up to 1235 selects the 900-rated inlet. The top
                        ' of 1235 equals the top of the 600 row in the 100-to-450 band. So
                        ' SetPress 1235 is 600-rated at DesTemp 300 but 900-rated at DesTemp 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 2060 Then
                        ' The 1500-rated row ends at 2060 in this band, below the 2700 allowed at
                        ' DesTemp 450 or lower. SetPress 2100 at DesTemp 600 therefore returns
                        ' SetPTooHigh, while the same value at DesTemp 300 selects inlet "3" rated
                        ' "1500" with outlet "4" rated "300".
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2060, or NaN, in the 450-to-800 band. The
                        ' back-pressure limit is not consulted on this path.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Carbon steel accepts DesTemp from -20 to 800 across its three bands, so
                    ' values such as -20.5 or 800.5 land here. NaN lands here too, since every
                    ' band test compares it and fails. BadDesT is reported before set pressure or
                    ' back pressure is examined, so a bad temperature hides any other problem in
                    ' the input.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' Chrome / Molybd. starts at 451 inclusive and ends at 1000, with its split at
                ' 800. A design temperature of 300, which carbon steel accepts, gives BadDesT for
                ' this material. The first band's upper limit of 800 is inclusive, so DesTemp 800
                ' uses the rows below and 800.5 uses the hotter band.
                If DesTemp >= 451 And DesTemp <= 800 Then
                    ' For example, DesTemp 600 and SetPress 800 fall above 510 and up to 1015,
                    ' which gives a 3-inch inlet rated 600 with a 4-inch, 150-rated outlet.
                    If SetPress <= 510 Then
                        ' This material has no 2-inch, 150-rated row: the lowest set pressures
                        ' already select inlet "3" rated "300". For example, DesTemp 500, SetPress
                        ' 50 and TotBackPress 100 with a conventional valve return inlet "3" rated
                        ' "300" and outlet "4" rated "150". Carbon steel at the same temperature
                        ' would return the 2-inch inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 510 And SetPress <= 1015 Then
                        ' SetPress above 510 and up to 1015 selects the 600-rated inlet. The
                        ' set-pressure test is inclusive at the top, so 1015 stays here and 1015.5
                        ' moves to the 900-rated row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1015 And SetPress <= 1525 Then
                        ' SetPress above 1015 and up to 1525 selects the 900-rated inlet. A
                        ' balanced-bellows valve at SetPress 1200 with TotBackPress 230 passes and
                        ' returns inlet "3" rated "900". With TotBackPress 240 it returns BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1525 And SetPress <= 2540 Then
                        ' SetPress above 1525 and up to 2540 selects the 1500-rated inlet with a
                        ' 300-rated outlet, and the conventional limit becomes 600, as in carbon
                        ' steel. SetPress 2540 is accepted; 2541 falls through to SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2540, or NaN, when DesTemp is from 451 to
                        ' 800.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' This band, above 800 and up to 1000, lies beyond anything carbon steel
                    ' accepts. Its first row again starts at the 300 rating. For example, DesTemp
                    ' 900, SetPress 200 and TotBackPress 250 with a conventional valve return
                    ' inlet "3" rated "300" and outlet "4" rated "150".
                    If SetPress <= 215 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 215 And SetPress <= 430 Then
                        ' SetPress above 215 and up to 430 selects the 600 rating. These limits
                        ' are less than half of those in the 451-to-800 band. So SetPress 400 is
                        ' 300-rated at DesTemp 600 but 600-rated at DesTemp 900.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 430 And SetPress <= 650 Then
                        ' SetPress above 430 and up to 650 selects the 900 rating. SetPress 650
                        ' stays here and 650.5 moves to the 1500-rated row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
                        ' The 1500 row stops at 1080 in this band. SetPress 1080 with a
                        ' conventional valve and TotBackPress 600 returns inlet "3" rated "1500"
                        ' and outlet "4" rated "300". SetPress 1081 returns SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' SetPress above 1080, or NaN, ends here in the hottest Chrome / Molybd.
                        ' band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' DesTemp below 451, above 1000, or NaN gives BadDesT for this material. For
                    ' example, DesTemp 400, which carbon steel handles in its middle band, is
                    ' rejected here before set pressure is considered.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless steel starts much lower than carbon steel, at -450, and its cold band
                ' ends at 100. DesTemp -300 is accepted here, whereas carbon steel returns BadDesT
                ' for it.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Unlike the carbon-steel cold band, this band's first row is inclusive at the
                    ' top. SetPress 275 selects the 2-inch inlet and 275.5 moves to the 300 row.
                    ' The first-row limit is also lower than carbon steel's: 275 here against 285
                    ' there.
                    If SetPress <= 275 Then
                        If ValveType = "Conventional" Then
                            ' The test is inclusive: 275 passes and 276 gives BPHigh. For the same
                            ' inputs, carbon steel would have accepted up to 285.
                            If TotBackPress <= 275 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' SetPress above 275 and up to 720 selects the 300-rated inlet. For
                        ' conventional stainless valves the limit is 275 in every row below the
                        ' 1500 rating, in all four temperature bands. It becomes 600 only where
                        ' the outlet becomes 300-rated.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' SetPress above 720 and up to 1440 selects the 600 rating. For example,
                        ' Conventional, SetPress 1000 and TotBackPress 280 return BPHigh here. The
                        ' same input with carbon steel passes its 285 limit and selects inlet "3"
                        ' rated "600".
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' SetPress above 1440 and up to 2160 selects the 900 rating. SetPress 2160
                        ' stays here and 2160.5 moves to the 1500-rated row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 2700 Then
                        ' The last cold-band row reaches 2700, the same top as carbon steel. It
                        ' raises the conventional limit to 600, while balanced-bellows valves stay
                        ' at 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2700, or NaN, in the stainless cold band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' For DesTemp above 100 and up to 450, the first row ends at 180, against 185
                    ' for carbon steel in the same band. So SetPress 182 gets the 2-inch inlet for
                    ' carbon steel but the 300-rated inlet for stainless.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 180 And SetPress <= 495 Then
                        ' SetPress above 180 and up to 495 selects the 300 rating, with the 275
                        ' limit for conventional valves.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 495 And SetPress <= 975 Then
                        ' SetPress above 495 and up to 975 selects the 600 rating. For example,
                        ' Balanced-Bellow, DesTemp 200, SetPress 900 and TotBackPress 200 return
                        ' inlet "3" rated "600" and outlet "4" rated "150".
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
                        ' SetPress above 975 and up to 1485 selects the 900 rating. SetPress 1485
                        ' stays here and 1486 moves to the 1500-rated row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1485 And SetPress <= 2480 Then
                        ' SetPress above 1485 and up to 2480 selects the 1500-rated inlet. That
                        ' top is below the cold band's 2700, so SetPress 2600 is accepted at
                        ' DesTemp 50 but gives SetPTooHigh at DesTemp 200.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2480, or NaN, in the 100-to-450 stainless
                        ' band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' For DesTemp above 450 and up to 800, the first row ends at 80, the same as
                    ' carbon steel in this band. The later stainless limits are slightly higher
                    ' than carbon steel's: 420, 845, 1265 and 2110 against 410, 825, 1235 and
                    ' 2060.
                    If SetPress <= 80 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 80 And SetPress <= 420 Then
                        ' SetPress above 80 and up to 420 selects the 300 rating. SetPress 415 is
                        ' therefore 300-rated here but 600-rated for carbon steel at the same
                        ' temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 420 And SetPress <= 845 Then
                        ' SetPress above 420 and up to 845 selects the 600 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
                        ' SetPress above 845 and up to 1265 selects the 900 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1265 And SetPress <= 2110 Then
                        ' SetPress above 1265 and up to 2110 selects the 1500-rated inlet, and the
                        ' conventional limit is 600. So Conventional, SetPress 2000 and
                        ' TotBackPress 590 pass, while TotBackPress 610 returns BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2110, or NaN, in the 450-to-800 stainless
                        ' band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Stainless continues past 800 up to 1000, like Chrome / Molybd. In this band
                    ' the 2-inch row accepts SetPress only up to 20, so SetPress 25 already
                    ' selects the 300-rated inlet.
                    If SetPress <= 20 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 20 And SetPress <= 350 Then
                        ' SetPress above 20 and up to 350 selects the 300 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 350 And SetPress <= 700 Then
                        ' SetPress above 350 and up to 700 selects the 600 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
                        ' SetPress above 700 and up to 1050 selects the 900 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1050 And SetPress <= 1750 Then
                        ' SetPress above 1050 and up to 1750 selects the 1500-rated inlet. 1750 is
                        ' the lowest top of any stainless band, so SetPress 1800 is accepted at
                        ' DesTemp 700 but rejected here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 1750, or NaN, in the hottest stainless band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Stainless accepts DesTemp from -450 to 1000 across four bands. Values
                    ' outside that range, such as -460 or 1001, and NaN end here.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy uses a single temperature band from -20 to 600, so DesTemp
                ' 50 and DesTemp 550 select the same rows. The band has only three set-pressure
                ' rows, topping out at the 600-rated inlet.
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' SetPress up to 140 selects the 2-inch inlet, and the limit of 140 is the
                    ' first row's set-pressure limit as well.
                    If SetPress <= 140 Then
                        If ValveType = "Conventional" Then
                            ' 140 applies to conventional valves as well. For example,
                            ' TotBackPress 200 passes for carbon steel but gives BPHigh here.
                            If TotBackPress <= 140 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Both valve types share the 140 limit in this material, so the two
                            ' leaves of each row give the same result for the same inputs.
                            If TotBackPress <= 140 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' SetPress above 140 and up to 360 selects the 300 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' SetPress above 360 and up to 720 selects the 600 rating. This is the
                        ' last row for this material under these valve types; there is no 900 or
                        ' 1500 row.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Any SetPress above 720, or NaN, returns SetPTooHigh for this material,
                        ' well below the limits of the other materials. For example, SetPress 800
                        ' at DesTemp 100 gives SetPTooHigh here but a 600-rated inlet for carbon
                        ' steel.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Reached for DesTemp below -20, above 600, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 has two bands here: -20 to 100, and above 100 up to 300.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    If SetPress <= 230 Then
                        If ValveType = "Conventional" Then
                            ' In the four rows below the 1500 rating, conventional Alloy 20 valves
                            ' are held to 230, the same as balanced-bellows valves. For example,
                            ' Conventional, SetPress 200 and TotBackPress 250 return BPHigh here
                            ' but pass for carbon steel.
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' SetPress above 230 and up to 600 selects the 300 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' SetPress above 600 and up to 1200 selects the 600 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' SetPress above 1200 and up to 1800 selects the 900 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        If ValveType = "Conventional" Then
                            ' The conventional limit rises to 600 only in this last row. At 3000,
                            ' its set-pressure top is the highest in the conventional and
                            ' balanced-bellows tree. SetPress 2900, TotBackPress 500 and a
                            ' conventional valve return inlet "3" rated "1500" and outlet "4"
                            ' rated "300".
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 3000, or NaN, in the cold Alloy 20 band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' For DesTemp above 100 and up to 300, the first row ends at 180.
                    If SetPress <= 180 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "2"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' SetPress above 180 and up to 465 selects the 300 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "300"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' SetPress above 465 and up to 930 selects the 600 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "600"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' SetPress above 930 and up to 1395 selects the 900 rating.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "900"
                                mValveOutSize = "4"
                                mValveOutRating = "150"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' SetPress above 1395 and up to 2330 selects the 1500 rating, and the
                        ' conventional limit is 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                mValveInSize = "3"
                                mValveInRating = "1500"
                                mValveOutSize = "4"
                                mValveOutRating = "300"
                                Orifice_J = True
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                Orifice_J = False
                            End If
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2330, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Alloy 20 stops at 300, so DesTemp 350 is rejected here, although carbon
                    ' steel and stainless accept it.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            Else
                ' A material string other than the five matched above gives Unrec before
                ' temperature or pressure is checked; "Stainless" without " Steel" is one example.
                ' Visual Basic compares a Nothing string as equal to an empty string, so a missing
                ' material matches none of the literals and also ends here.
                mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                Orifice_J = False
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' The pilot-operated tree handles four materials. Chrome / Molybd. is matched only in
            ' the conventional and balanced-bellows tree, so under this valve type it reaches the
            ' final Else and returns Unrec.
            If ValveMaterial = "Carbon Steel" Then
                ' Carbon-steel pilot valves have two bands: -20 to 100, and above 100 to 500.
                ' Anything above 500 gives BadDesT, although conventional carbon steel continues
                ' to 800. The cold band keeps the same half-open limits as the conventional table
                ' (< 285, >= 285 And < 740, and so on) but extends to below 3705.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The pilot tree has no inner type test, so each row has one leaf with a
                    ' single back-pressure limit. For example, SetPress 200 and TotBackPress 285
                    ' return inlet "2" rated "150" and outlet "3" rated "150"; TotBackPress 286
                    ' returns BPHigh.
                    If SetPress < 285 Then
                        If TotBackPress <= 285 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' SetPress from 285 to just below 740 selects the 300 rating, still with
                        ' the 285 limit.
                        If TotBackPress <= 285 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' SetPress from 740 to just below 1480 selects the 600 rating. The limit
                        ' is still 285 here; it changes only in the next row.
                        If TotBackPress <= 285 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' The ceiling is 740 from this row on, compared with 285 for a
                        ' conventional valve with the same 900-rated inlet.
                        If TotBackPress <= 740 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                        ' The pilot cold band goes up to 3705 inclusive, beyond the 2700 of
                        ' conventional carbon steel. SetPress 3000 and TotBackPress 700 return
                        ' inlet "3" rated "1500" and outlet "4" rated "300".
                        If TotBackPress <= 740 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 3705, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' For DesTemp above 100 and up to 500, the first row ends at 170. So at
                    ' DesTemp 300, SetPress 175 selects the 300 rating here, whereas the
                    ' conventional carbon-steel band would still give the 2-inch inlet up to 185.
                    If SetPress <= 170 Then
                        If TotBackPress <= 285 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        ' SetPress above 170 and up to 600 selects the 300 rating.
                        If TotBackPress <= 285 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' SetPress above 600 and up to 1200 selects the 600 rating, with the 285
                        ' limit.
                        If TotBackPress <= 285 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        ' SetPress above 1200 and up to 1795 selects the 900 rating, and the limit
                        ' rises to 740. So TotBackPress 500 passes at SetPress 1500 but fails at
                        ' SetPress 1000.
                        If TotBackPress <= 740 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        ' SetPress above 1795 and up to 2995 selects the 1500 rating, with the 740
                        ' limit.
                        If TotBackPress <= 740 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2995, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' BadDesT is reported before set pressure is checked. A pilot carbon-steel
                    ' input with DesTemp 600 and SetPress 5000 therefore reports the temperature,
                    ' not the pressure.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless pilot valves cover -450 to 500, in two bands. The ceiling is 275 up to
                ' the 600-rated inlet and 720 from the 900-rated inlet onward. Anything above 500
                ' gives BadDesT, unlike the conventional stainless range.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' The pilot stainless cold band uses the same set-pressure rows as the
                    ' conventional stainless cold band up to 2160, but its top row extends to
                    ' 3600.
                    If SetPress <= 275 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' SetPress above 275 and up to 720 selects the 300 rating.
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' SetPress above 720 and up to 1440 selects the 600 rating, still with the
                        ' 275 limit.
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' From the 900 rating onward the limit is 720. For example, SetPress 2000
                        ' and TotBackPress 700 return inlet "3" rated "900" and outlet "4" rated
                        ' "150", while TotBackPress 721 gives BPHigh.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        ' SetPress above 2160 and up to 3600 selects the 1500 rating.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 3600, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' For DesTemp above 100 and up to 500, the first row ends at 170.
                    If SetPress <= 170 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        ' SetPress above 170 and up to 480 selects the 300 rating.
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        ' SetPress above 480 and up to 955 selects the 600 rating.
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        ' SetPress above 955 and up to 1435 selects the 900 rating, with the 720
                        ' limit.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        ' SetPress above 1435 and up to 2390 selects the 1500 rating.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2390, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Reached for DesTemp below -450, above 500, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Pilot-operated Nickel / Copper Alloy uses one band from -20 to 500, narrower
                ' than the -20 to 600 of the conventional table. It has five rows up to the 1500
                ' rating instead of three.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    If SetPress <= 140 Then
                        ' The limit here is 275, not the 140 this material uses in the
                        ' conventional tree. For example, SetPress 100 and TotBackPress 200 return
                        ' True here but BPHigh for a conventional valve of this material.
                        If TotBackPress <= 275 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        ' SetPress above 720 and up to 1080 is the 900 row, with the 720 limit.
                        ' SetPress 900 is handled here but would return SetPTooHigh in the
                        ' conventional table.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        ' SetPress above 1080 and up to 1800 selects the 1500 rating.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 1800, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Reached for DesTemp below -20, above 500, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Pilot Alloy 20 uses the same temperature bands and set-pressure rows as the
                ' conventional Alloy 20 table; only the back-pressure limits differ.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    If SetPress <= 230 Then
                        ' The limit is 275 in the three lower rows, against 230 for both
                        ' conventional and balanced-bellows Alloy 20 valves. So TotBackPress 250
                        ' passes here and fails there.
                        If TotBackPress <= 275 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' The 900 row allows 720 here; the conventional Alloy 20 table allows 230
                        ' for the same row.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' SetPress above 1800 and up to 3000 selects the 1500 rating, with the 720
                        ' limit.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 3000, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' For DesTemp above 100 and up to 300, the rows match the conventional Alloy
                    ' 20 band, starting with 180.
                    If SetPress <= 180 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "2"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "300"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        If TotBackPress <= 275 Then
                            mValveInSize = "3"
                            mValveInRating = "600"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' SetPress above 930 and up to 1395 selects the 900 rating, with the 720
                        ' limit.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "900"
                            mValveOutSize = "4"
                            mValveOutRating = "150"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' SetPress above 1395 and up to 2330 selects the 1500 rating.
                        If TotBackPress <= 720 Then
                            mValveInSize = "3"
                            mValveInRating = "1500"
                            mValveOutSize = "4"
                            mValveOutRating = "300"
                            Orifice_J = True
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            Orifice_J = False
                        End If
                    Else
                        ' Reached for SetPress above 2330, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        Orifice_J = False
                    End If
                Else
                    ' Reached for DesTemp below -20, above 300, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    Orifice_J = False
                End If
            Else
                ' Any material other than the four pilot materials ends here with Unrec;
                ' temperature and pressures are not examined.
                mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
                Orifice_J = False
            End If
        Else
            ' ValveType must match one of the three literals, so "Balanced-Bellows" with a final
            ' s, or "Pilot" alone, ends here with Unrec. Material and temperature are not examined
            ' for such input.
            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
            Orifice_J = False
        End If

        ' Failure branches set only mErrorMessage. Without this block the size fields would keep
        ' whatever an earlier call selected, and a caller reading them after False would get a
        ' stale selection. Blank strings mark the no-selection state. The block must stay after
        ' the whole tree because it reads the result the tree assigns.
        If Not Orifice_J Then
            ' Blank strings are written here, not Nothing. A caller that checks for "" therefore
            ' sees the no-selection state after any False result, whether it came from BPHigh,
            ' SetPTooHigh, BadDesT or Unrec.
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
        End If

    End Function

End Class
