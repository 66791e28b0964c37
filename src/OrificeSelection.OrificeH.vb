Option Explicit On

Partial Public Class OrificeSelection

    ''' <summary>
    ''' Picks the inlet size, inlet flange rating, outlet size and outlet flange rating of an
    ''' H-orifice valve from fixed tables, and returns True when one fits. The checks run in a fixed
    ''' order: valve type, then material, then design-temperature band, then set-pressure band, then
    ''' back-pressure limit. The first check that fails decides the single message. For example, an
    ''' unknown material with a back pressure over every limit reports Unrec, never BPHigh. On True
    ''' the fields hold strings such as "2", "600", "3", "150". On False all four are "". ValveType
    ''' and ValveMaterial are compared with "=" against the literal texts below, so a caller must
    ''' pass them as spelled here, including "Balanced-Bellow" and the spaces in "Chrome / Molybd.".
    ''' </summary>
    Public Function Orifice_H(ByVal SetPress As Double, ByVal DesTemp As Double,
    ByVal TotBackPress As Double, ByVal ValveType As String,
    ByVal ValveMaterial As String) As Boolean

        '####################################################################
        'Declration section for orifice selection of Series H API Valves
        '####################################################################

        If (ValveType = "Conventional" Or ValveType = "Balanced-Bellow") Then

            ' Conventional and Balanced-Bellow share every material, temperature band and
            ' set-pressure band. Within a band they differ mainly in the back-pressure limit. Each
            ' band tests ValveType again. The enclosing If already limits it to these two values,
            ' so exactly one inner branch always runs, and no inner Else is needed. "Chrome /
            ' Molybd." appears only in this group. Passed with "Pilot Operated", it goes to Unrec.
            If (ValveMaterial = "Carbon Steel") Then

                ' A NaN argument fails every comparison in this function. So a NaN DesTemp ends at
                ' BadDesT, a NaN SetPress passes every temperature check and ends at SetPTooHigh,
                ' and a NaN TotBackPress ends at BPHigh. This cold carbon-steel band covers -20
                ' through 100 inclusive. Its set-pressure bands are half-open: the lower bound is
                ' included and the upper bound excluded (SetPress < 285, then 285 <= SetPress <
                ' 740). Every other conventional and bellows band includes its upper bound
                ' instead. So a set pressure of exactly 285 gives 2" 300# here, but 1.5" 300# in
                ' the next temperature band. Keep each band's own convention when moving a limit,
                ' so no value is left between two bands.
                If (DesTemp >= -20 And DesTemp <= 100) Then

                    ' There is no lower bound on set pressure. Zero or a negative value lands in
                    ' this lowest band and gets the 1.5" 150# inlet. The same holds for the first
                    ' band of every temperature range below.
                    If (SetPress < 285) Then

                        ' For carbon steel the conventional back-pressure limit is 285 while the
                        ' inlet class is 150 through 900. It rises to 740 only with a 1500# inlet.
                        ' The bellows limits are lower: 230 through 900#, then 415 at 1500#.
                        If (ValveType = "Conventional") Then
                            ' The test uses <=, so a back pressure exactly at the limit passes.
                            ' With a limit of 285, 285.0 gives a valve and 285.1 gives BPHigh.
                            If (TotBackPress <= 285) Then

                                ' In every conventional and bellows band the outlet is 3". Its
                                ' class stays 150 while the inlet class is 900 or below, and
                                ' becomes 300 only with a 1500# inlet.
                                mValveInSize = "1.5"
                                ' Sizes and ratings are stored as text, not numbers. Compared as
                                ' strings, "1500" sorts before "300", so a caller that ranks or
                                ' compares ratings has to convert them to numbers first.
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                ' Assigning the return value does not leave the function. Control
                                ' drops out of the nested Ifs to the Exit Function above
                                ' NoValveError, so nothing after this line inside the chain may
                                ' reassign the outputs.
                                Orifice_H = True

                            Else

                                ' The message is set first because NoValveError keeps
                                ' mErrorMessage as it finds it. Reversing these two lines would
                                ' make the GoTo skip the assignment.
                                mErrorMessage = My.Resources.Resources.BPHigh
                                ' VB lets GoTo jump out of any number of enclosing If blocks to a
                                ' label at procedure level. This line skips every remaining End If
                                ' and also the Exit Function that guards the success path, and
                                ' lands directly on the clearing code.
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' The bellows limit of 230 is below the conventional 285 for the same
                            ' band. At exactly 250, a conventional valve is accepted and a bellows
                            ' valve is rejected with BPHigh.
                            If (TotBackPress <= 230) Then

                                ' Example: Balanced-Bellow, Carbon Steel, DesTemp 60, SetPress
                                ' 200, TotBackPress 150. The type and material match, 60 lies in
                                ' -20 through 100, 200 is below 285 and 150 is at most 230. So
                                ' these lines give a 1.5" 150# inlet and a 3" 150# outlet.
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                ' In this band the two valve types write identical outputs. Only
                                ' the back-pressure ceiling separates them, so a back pressure of
                                ' 230 or less gives the same valve whichever type is passed.
                                Orifice_H = True

                            Else

                                ' BPHigh is reached only after type, material, temperature and set
                                ' pressure have all matched a band. It therefore means a valve
                                ' exists for these pressures, but the back pressure is above that
                                ' valve's ceiling.
                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If


                        End If

                    ElseIf (SetPress >= 285 And SetPress < 740) Then

                        ' 285 <= SetPress < 740 gives a 2" 300# inlet. From this band up, the
                        ' inlet size stays at 2" for carbon steel at this temperature. Only the
                        ' class climbs.
                        If (ValveType = "Conventional") Then
                            ' No test rejects a zero or negative back pressure. A TotBackPress of
                            ' -10 passes this comparison and every other back-pressure test in the
                            ' function, so only the upper limit is enforced.
                            If (TotBackPress <= 285) Then
                                ' Example: Conventional, Carbon Steel, DesTemp 20, SetPress 500,
                                ' TotBackPress 100. 500 fails SetPress < 285 and satisfies 285 <=
                                ' 500 < 740, and 100 <= 285. The result is a 2" 300# inlet with
                                ' the usual 3" 150# outlet.
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                ' A conventional call with SetPress 500 and TotBackPress 300
                                ' reaches this line because 300 exceeds 285. A higher set pressure
                                ' does not help until the 1500# band, because the 600# and 900#
                                ' cold carbon-steel bands keep the same 285 limit.
                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' Example: Balanced-Bellow, SetPress 300, TotBackPress 231. The set
                            ' pressure selects this band, but 231 exceeds 230, so the call fails
                            ' with BPHigh. A Conventional valve with the same numbers would be
                            ' accepted.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress >= 740 And SetPress < 1480) Then

                        ' 740 <= SetPress < 1480 gives 2" 600#. The back-pressure limits are
                        ' unchanged from the band below.
                        If (ValveType = "Conventional") Then
                            ' The limits 285 and 230 are repeated as literals in each band, not
                            ' held in one shared value. Changing a limit for a material means
                            ' editing every band where it appears, in both the Conventional and
                            ' the Balanced-Bellow branch.
                            If (TotBackPress <= 285) Then
                                ' Example: SetPress 1000 at DesTemp 50 falls in 740 <= 1000 <
                                ' 1480. A conventional valve with a back pressure up to 285
                                ' therefore gets a 2" 600# inlet.
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' The bellows ceiling here is still 230. Moving the set pressure from
                            ' the 300# band up into this 600# band does not loosen the
                            ' back-pressure limit.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress >= 1480 And SetPress < 2220) Then

                        ' 1480 <= SetPress < 2220 gives 2" 900#. The outlet is still 150#, so the
                        ' conventional limit stays at 285 even though the inlet class is higher.
                        If (ValveType = "Conventional") Then
                            ' The lower bound of this cold band is inclusive. So 1479.9 gives 2"
                            ' 600# in the band above, and exactly 1480 arrives here and gives 2"
                            ' 900#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' Example: Balanced-Bellow, DesTemp 0, SetPress 2000, TotBackPress
                            ' 400. 2000 selects this 900# band and 400 exceeds 230, so the call
                            ' gives BPHigh. At SetPress 2220 the call lands in the 1500# band,
                            ' where 400 is within 415 and a valve is returned.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress >= 2220 And SetPress <= 2750) Then

                        ' 2220 <= SetPress < 2750 gives 2" 1500# with a 300# outlet. Both
                        ' back-pressure limits step up here, to 740 for conventional and 415 for
                        ' bellows.
                        If (ValveType = "Conventional") Then
                            ' The band test above uses <= 2750, so SetPress 2750 reaches this
                            ' check and gets 2" 1500#, while 2750.1 falls to SetPTooHigh. A
                            ' conventional back pressure of 500 fails in the 900# band but passes
                            ' here, because the limit is 740.
                            If (TotBackPress <= 740) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' Example: Balanced-Bellow, SetPress 2500. A TotBackPress of 415
                            ' passes and 415.5 fails. With the same inputs, a Conventional valve
                            ' would pass up to 740.
                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached for SetPress above 2750, and for a NaN set pressure. No H
                        ' valve in this group covers that pressure at this temperature.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        ' Positive infinity fails every upper bound and also lands here. Negative
                        ' infinity satisfies SetPress < 285 and is treated as the lowest band.
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 450) Then

                    ' For carbon steel above 100 and up to 450, the set-pressure limits fall with
                    ' temperature. The upper bounds are 185, 285, 615, 1235, 1845 and 2750, each
                    ' included. So 185 gives 1.5" 150#, and 185.5 gives 1.5" 300#.
                    If (SetPress <= 185) Then

                        ' Example: Conventional, Carbon Steel, DesTemp 200, SetPress 150,
                        ' TotBackPress 200. 200 is above 100 and at most 450, 150 is at most 185,
                        ' and 200 <= 285. This gives 1.5" 150# in and 3" 150# out.
                        If (ValveType = "Conventional") Then
                            ' DesTemp exactly 100 is handled by the cold band above, and anything
                            ' just over 100 comes here, because the cold test includes 100 and
                            ' this one excludes it. For example, SetPress 700 at DesTemp 100 gives
                            ' 2" 300#, but at DesTemp 100.5 it gives 2" 600#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                ' Example: Balanced-Bellow, DesTemp 400, SetPress 185,
                                ' TotBackPress 230. All three tests pass at their inclusive
                                ' bounds, so the result is a 1.5" 150# inlet.
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 185 And SetPress <= 285) Then

                        ' 185 < SetPress <= 285 keeps the 1.5" inlet but at 300#. The cold band
                        ' has no such step, so at 250 a cold design gets 1.5" 150# and a warm one
                        ' 1.5" 300#.
                        If (ValveType = "Conventional") Then
                            ' Example: Conventional, DesTemp 300, SetPress 200, TotBackPress 285.
                            ' 200 is above 185 and at most 285, and 285 passes <= 285, so the
                            ' inlet is 1.5" 300#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "1.5"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 285 And SetPress <= 615) Then

                        ' 285 < SetPress <= 615 is where the inlet becomes 2" 300#. The lower
                        ' bound is exclusive, so 285 itself stays in the 1.5" 300# band above.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 600 at DesTemp 300 falls in 285 < 600 <= 615 and
                            ' gives 2" 300#. At DesTemp 600 the same 600 falls in 410 < 600 <= 825
                            ' and gives 2" 600#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 615 And SetPress <= 1235) Then

                        ' 615 < SetPress <= 1235 gives 2" 600#. The limits are 285 conventional
                        ' and 230 bellows.
                        If (ValveType = "Conventional") Then
                            ' Example: Conventional, DesTemp 400, SetPress 1235, TotBackPress 250.
                            ' The inclusive upper bound keeps 1235 in this band, so the inlet is
                            ' 2" 600#. SetPress 1235.5 moves to the 2" 900# band.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1235 And SetPress <= 1845) Then

                        ' 1235 < SetPress <= 1845 gives 2" 900# with the outlet still at 150#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1500 at DesTemp 300 gives 2" 900# here. It also
                            ' gives 2" 900# in the cold band, where 1480 <= 1500 < 2220. The
                            ' back-pressure limits are 285 and 230 in both bands.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1845 And SetPress <= 2750) Then

                        ' 1845 < SetPress <= 2750 gives 2" 1500# with a 300# outlet. The top of
                        ' 2750 matches the cold band, and both include it.
                        If (ValveType = "Conventional") Then
                            ' The step into this band also raises the conventional limit. With
                            ' TotBackPress 500, SetPress 1845 stays in the 900# band and gives
                            ' BPHigh under 285. SetPress 1846 comes here and is accepted under
                            ' 740.
                            If (TotBackPress <= 740) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' For bellows the same step moves the ceiling from 230 to 415. So a
                            ' back pressure of 300 fails at SetPress 1845 and passes at 1846.
                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2750, or NaN, for carbon steel between
                        ' 100 and 450.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        ' Between 100 and 450 the top set pressure is the same 2750 as in the cold
                        ' band. So SetPress 2751 ends here at any carbon-steel temperature from
                        ' -20 through 450.
                        GoTo NoValveError

                    End If
                ElseIf (DesTemp > 450 And DesTemp <= 800) Then

                    ' For carbon steel above 450 and up to 800, the upper bounds are 80, 410, 825,
                    ' 1235 and 2060. The highest set pressure offered drops from 2750 to 2060.
                    If (SetPress <= 80) Then

                        ' Example: Conventional, DesTemp 600, SetPress 50, TotBackPress 100. 600
                        ' lies above 450 and at most 800, 50 is at most 80, and 100 <= 285. The
                        ' result is 1.5" 150# in and 3" 150# out.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 285) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 80 And SetPress <= 410) Then

                        ' This band has no 1.5" 300# step. Anything above 80 goes straight to 2"
                        ' 300#. So 80 gives 1.5" 150# and 81 gives 2" 300#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 200 at DesTemp 700 gives 2" 300# here. At DesTemp
                            ' 300 the same 200 gives 1.5" 300#, because that band still has the
                            ' 1.5" 300# step.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 410 And SetPress <= 825) Then

                        ' 410 < SetPress <= 825 gives 2" 600#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 700 at DesTemp 700 falls in 410 < 700 <= 825 and
                            ' gives 2" 600#. At DesTemp 50 the same 700 gives 2" 300#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 825 And SetPress <= 1235) Then

                        ' 825 < SetPress <= 1235 gives 2" 900#. The upper bound of 1235 is the
                        ' same as in the 100 to 450 band, but the lower bound is 825 instead of
                        ' 1235.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1000 at DesTemp 500 gives 2" 900#. At DesTemp 400
                            ' it falls in 615 < 1000 <= 1235 and gives 2" 600#.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1235 And SetPress <= 2060) Then

                        ' 1235 < SetPress <= 2060 gives 2" 1500# with a 300# outlet, and the
                        ' back-pressure limits are 740 and 415.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1500 at DesTemp 700 gives 2" 1500# with a
                            ' conventional limit of 740. At DesTemp 400 the same 1500 gives 2"
                            ' 900# with 285. So a conventional back pressure of 500 passes at 700
                            ' but fails at 400.
                            If (TotBackPress <= 740) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2060, or NaN, at this temperature.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        ' SetPress 2500 is accepted for carbon steel up to 450, but above 450 it
                        ' lands here, because this band tops out at 2060.
                        GoTo NoValveError

                    End If

                Else

                    ' Carbon steel accepts -20 through 800. A colder or hotter design temperature,
                    ' or a NaN, ends here. No set pressure or back pressure is examined for it.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 800.5 fails the <= 800 test and lands here. The same value is
                    ' accepted for Chrome / Molybd. and Stainless Steel in their bands above 800.
                    GoTo NoValveError

                End If

            ElseIf (ValveMaterial = "Chrome / Molybd.") Then

                ' Chrome / Molybd. accepts design temperatures from 451 through 1000. Anything
                ' cooler, 450 included, ends at BadDesT below. The lowest choice for this material
                ' is 2" 300#. No 1.5" or 150# inlet is offered at any pressure.
                If (DesTemp >= 451 And DesTemp <= 800) Then

                    ' There is no lower bound. Zero or a negative set pressure gets 2" 300#, the
                    ' same as 510.
                    If (SetPress <= 510) Then

                        ' Example: Conventional, Chrome / Molybd., DesTemp 600, SetPress 50,
                        ' TotBackPress 100. 600 lies in 451 through 800 and 50 <= 510, so the
                        ' inlet is 2" 300#. Carbon steel with the same numbers gets 1.5" 150#.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' The bellows ceiling for this material is the same 230 as for carbon
                            ' steel, in every band below 1500#.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 510 And SetPress <= 1015) Then
                        ' 510 < SetPress <= 1015 gives 2" 600#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 900 at DesTemp 700 falls in 510 < 900 <= 1015 and
                            ' gives 2" 600#. Carbon steel at the same temperature and pressure
                            ' gives 2" 900#, because its 600# band stops at 825.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1015 And SetPress <= 1525) Then

                        ' 1015 < SetPress <= 1525 gives 2" 900#. The limits are 285 conventional
                        ' and 230 bellows.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1500 at DesTemp 700 gives 2" 900# here with a
                            ' conventional limit of 285. Carbon steel with the same inputs gives
                            ' 2" 1500# with 740. A back pressure of 500 therefore fails here but
                            ' passes for carbon steel.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1525 And SetPress <= 2540) Then

                        ' 1525 < SetPress <= 2540 gives 2" 1500# with a 300# outlet, and the
                        ' limits are 740 and 415.
                        If (ValveType = "Conventional") Then
                            ' The inclusive bound puts 2540 here, and 2540.5 goes to SetPTooHigh.
                            ' Carbon steel at these temperatures stops at 2060, so SetPress 2300
                            ' is accepted only for this material.
                            If (TotBackPress <= 740) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2540, or NaN, from 451 to 800.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 800 And DesTemp <= 1000) Then

                    ' Above 800 and up to 1000, the same four inlet classes cover much less
                    ' pressure. The upper bounds are 215, 430, 650 and 1080.
                    If (SetPress <= 215) Then

                        ' Example: Conventional, DesTemp 900, SetPress 200, TotBackPress 250. 900
                        ' is above 800 and at most 1000, and 200 <= 215. The result is a 2" 300#
                        ' inlet.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"

                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 215 And SetPress <= 430) Then

                        ' 215 < SetPress <= 430 gives 2" 600#. For example, 300 gives 2" 600#
                        ' here, but 2" 300# at 451 to 800.
                        If (ValveType = "Conventional") Then
                            ' As in the other bands below 1500#, raising the inlet class to 600#
                            ' does not raise the conventional limit. It stays 285.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 430 And SetPress <= 650) Then

                        ' 430 < SetPress <= 650 gives 2" 900#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 500 at DesTemp 900 falls in 430 < 500 <= 650 and
                            ' gives 2" 900#. At DesTemp 700 the same 500 gives 2" 300#, because
                            ' that band covers up to 510.
                            If (TotBackPress <= 285) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 650 And SetPress <= 1080) Then

                        ' 650 < SetPress <= 1080 gives 2" 1500# with a 300# outlet. 1080 is the
                        ' highest set pressure for this material above 800.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1000 at DesTemp 900 gives 2" 1500# with a
                            ' conventional limit of 740. At DesTemp 700 the same 1000 gives 2"
                            ' 600# with 285.
                            If (TotBackPress <= 740) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 1080, or NaN, above 800.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        ' SetPress 1500 is accepted for this material up to DesTemp 800, but above
                        ' 800 it ends here.
                        GoTo NoValveError

                    End If

                Else

                    ' Reached for Chrome / Molybd. below 451 or above 1000, or for a NaN
                    ' temperature.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 450.5 also lands here, because the band test is >= 451. Carbon steel
                    ' accepts 450.5 in its band above 450.
                    GoTo NoValveError

                End If

            ElseIf (ValveMaterial = "Stainless Steel") Then

                ' Stainless steel has four temperature bands: -450 to 100, then up to 450, 800 and
                ' 1000. The conventional back-pressure limit is 275, not 285, through 600#. It
                ' becomes 600 for both the 900# and 1500# inlets. The bellows limits match carbon
                ' steel: 230, then 415 at 1500#.
                If (DesTemp >= -450 And DesTemp <= 100) Then

                    ' Upper bounds in this band are 275, 720, 1440, 2160 and 2750, each included.
                    ' Zero or a negative set pressure lands here.
                    If (SetPress <= 275) Then

                        ' Example: Conventional, Stainless Steel, DesTemp -300, SetPress 250,
                        ' TotBackPress 250. All tests pass, giving 1.5" 150# in and 3" 150# out.
                        ' Carbon steel rejects -300 with BadDesT.
                        If (ValveType = "Conventional") Then
                            ' The conventional limit equals this band's set-pressure cap of 275. A
                            ' back pressure of 275 passes, and 275.5 gives BPHigh.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' Bellows for stainless steel uses the same 230 ceiling as carbon
                            ' steel, even though the conventional limit here is 275.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 275 And SetPress <= 720) Then

                        ' 275 < SetPress <= 720 gives 2" 300#. There is no 1.5" 300# step for
                        ' stainless steel at this temperature.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 280 at DesTemp 50 falls in 275 < 280 <= 720 and
                            ' gives 2" 300#. Carbon steel at the same point gives 1.5" 150#,
                            ' because 280 < 285.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 720 And SetPress <= 1440) Then

                        ' 720 < SetPress <= 1440 gives 2" 600# with the conventional limit still
                        ' 275.
                        If (ValveType = "Conventional") Then
                            ' A conventional back pressure of 280 fails here under 275. It passes
                            ' in the matching carbon-steel 600# band, where the limit is 285.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1440 And SetPress <= 2160) Then

                        ' 1440 < SetPress <= 2160 gives 2" 900#. Here the stainless conventional
                        ' limit jumps to 600 while the outlet stays 150#. At the same class,
                        ' carbon steel keeps 285.
                        If (ValveType = "Conventional") Then
                            ' Example: Conventional, SetPress 2000, TotBackPress 500, DesTemp 50.
                            ' Here it gets 2" 900# under the 600 limit. Carbon steel with the same
                            ' inputs also lands in a 900# band, but there the limit is 285 and the
                            ' call gives BPHigh.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' The bellows ceiling does not follow the conventional jump to 600. It
                            ' stays 230 until the 1500# band.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 2160 And SetPress <= 2750) Then

                        ' 2160 < SetPress <= 2750 gives 2" 1500# with a 300# outlet. The
                        ' conventional limit stays at 600, not 740.
                        If (ValveType = "Conventional") Then
                            ' A conventional back pressure of 650 passes in carbon steel's 1500#
                            ' band, where the limit is 740, but fails here under 600.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2750, or NaN, for cold stainless steel.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 450) Then

                    ' Stainless steel above 100 and up to 450 has upper bounds 180, 495, 975, 1485
                    ' and 2480. The back-pressure limits follow the same class rule as the cold
                    ' band.
                    If (SetPress <= 180) Then

                        ' Example: DesTemp 300, SetPress 180 gives 1.5" 150#. SetPress 180.5 goes
                        ' straight to 2" 300#, because stainless steel has no 1.5" 300# step in
                        ' this band.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 180 And SetPress <= 495) Then

                        ' 180 < SetPress <= 495 gives 2" 300#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 250 at DesTemp 300 gives 2" 300# here. Carbon
                            ' steel with the same numbers gives 1.5" 300#.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 495 And SetPress <= 975) Then

                        ' 495 < SetPress <= 975 gives 2" 600#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 900 at DesTemp 300 falls in 495 < 900 <= 975 and
                            ' gives 2" 600#, with limits 275 and 230.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 975 And SetPress <= 1485) Then

                        ' 975 < SetPress <= 1485 gives 2" 900#, with a conventional limit of 600
                        ' and a bellows limit of 230.
                        If (ValveType = "Conventional") Then
                            ' With a conventional back pressure of 500, SetPress 975 stays in the
                            ' 600# band and fails under 275. SetPress 976 comes here and is
                            ' accepted under 600.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1485 And SetPress <= 2480) Then

                        ' 1485 < SetPress <= 2480 gives 2" 1500# with a 300# outlet.
                        If (ValveType = "Conventional") Then
                            ' SetPress 2480 is included and gives 2" 1500#, while 2480.5 goes to
                            ' SetPTooHigh. At DesTemp 100 or below, 2480 is also 2" 1500#, because
                            ' that band runs to 2750.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2480, or NaN, in this band.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 450 And DesTemp <= 800) Then

                    ' Above 450 and up to 800, the upper bounds are 80, 420, 845, 1265 and 2110.
                    If (SetPress <= 80) Then

                        ' Example: Conventional, DesTemp 600, SetPress 80, TotBackPress 275. All
                        ' tests pass at their inclusive bounds, giving 1.5" 150#.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 80 And SetPress <= 420) Then

                        ' 80 < SetPress <= 420 gives 2" 300#. So 80 gives 1.5" 150# and 81 gives
                        ' 2" 300#.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 420 And SetPress <= 845) Then

                        ' 420 < SetPress <= 845 gives 2" 600#, with limits of 275 conventional and
                        ' 230 bellows.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 845 And SetPress <= 1265) Then

                        ' 845 < SetPress <= 1265 gives 2" 900# with the 600 conventional limit.
                        If (ValveType = "Conventional") Then
                            ' Example: DesTemp 700, SetPress 1000, TotBackPress 550. A
                            ' conventional valve is accepted here under 600. Carbon steel with the
                            ' same numbers gets a 900# inlet with a limit of 285 and fails with
                            ' BPHigh.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1265 And SetPress <= 2110) Then

                        ' 1265 < SetPress <= 2110 gives 2" 1500# with a 300# outlet.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 2000 at DesTemp 700 falls in 1265 < 2000 <= 2110
                            ' and gives 2" 1500#. At DesTemp 900 the same 2000 exceeds 1750 and
                            ' gives SetPTooHigh.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2110, or NaN, from 450 to 800.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 800 And DesTemp <= 1000) Then

                    ' Above 800 and up to 1000, only set pressures up to 20 get the 1.5" 150#
                    ' inlet. 20 gives 1.5" 150#, and 21 gives 2" 300#.
                    If (SetPress <= 20) Then

                        ' Example: Conventional, DesTemp 900, SetPress 15, TotBackPress 100. 15 <=
                        ' 20, so the result is 1.5" 150#.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 20 And SetPress <= 350) Then
                        ' The remaining upper bounds here are 350, 700, 1050 and 1750, each
                        ' included.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 300 at DesTemp 900 falls in 20 < 300 <= 350 and
                            ' gives 2" 300#, with limits 275 and 230.
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 350 And SetPress <= 700) Then

                        ' 350 < SetPress <= 700 gives 2" 600#, with limits of 275 conventional and
                        ' 230 bellows.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 275) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 700 And SetPress <= 1050) Then

                        ' 700 < SetPress <= 1050 gives 2" 900#, with the conventional limit of 600
                        ' as in the cooler stainless bands.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1000 at DesTemp 900 falls in 700 < 1000 <= 1050
                            ' and gives 2" 900#. A conventional back pressure up to 600 passes.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1050 And SetPress <= 1750) Then

                        ' 1050 < SetPress <= 1750 gives 2" 1500# with a 300# outlet. 1750 is the
                        ' top for stainless steel above 800.
                        If (ValveType = "Conventional") Then
                            ' SetPress 1750 is included and gives 2" 1500#, while 1751 goes to
                            ' SetPTooHigh.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 1750, or NaN, above 800.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Stainless steel accepts -450 through 1000. Only a value outside that range,
                    ' or a NaN, ends here.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp -451 lands here and -450 is accepted. 1000.5 lands here and 1000 is
                    ' accepted.
                    GoTo NoValveError

                End If

            ElseIf (ValveMaterial = "Nickel / Copper Alloy") Then

                ' Nickel / Copper Alloy has a single temperature range, -20 through 600, and only
                ' three set-pressure bands. The upper bounds are 140, 360 and 720. No 900# or
                ' 1500# inlet is offered, so anything above 720 is SetPTooHigh.
                If (DesTemp >= -20 And DesTemp <= 600) Then

                    ' Example: Conventional, Nickel / Copper Alloy, DesTemp 500, SetPress 100,
                    ' TotBackPress 140. All tests pass, giving 1.5" 150#. A TotBackPress of 140.5
                    ' gives BPHigh.
                    If (SetPress <= 140) Then

                        If (ValveType = "Conventional") Then
                            ' Both valve types share a back-pressure limit of 140 for this
                            ' material, in every band. A bellows valve here is held to 140 rather
                            ' than 230.
                            If (TotBackPress <= 140) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' For this material the bellows and conventional branches are
                            ' identical, so the result never depends on which of the two types is
                            ' passed.
                            If (TotBackPress <= 140) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 140 And SetPress <= 360) Then

                        ' 140 < SetPress <= 360 gives 2" 300#. The back-pressure limit stays at
                        ' 140 even though set pressure may be as high as 360.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 360 gives 2" 300#, and 360.5 moves to 2" 600#. In
                            ' both cases a back pressure above 140 is rejected.
                            If (TotBackPress <= 140) Then

                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 140) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 360 And SetPress <= 720) Then

                        ' 360 < SetPress <= 720 gives 2" 600#. This is the highest class offered
                        ' for this material.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 720 gives 2" 600#. A bellows back pressure of 200
                            ' fails here, though it would pass in the carbon-steel 600# band,
                            ' where the limit is 230.
                            If (TotBackPress <= 140) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 140) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 720, or NaN. SetPress 721 ends here for
                        ' both types, though carbon steel and stainless steel accept 721 at 300#
                        ' or 600#.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Reached for Nickel / Copper Alloy below -20 or above 600, or for a NaN
                    ' temperature.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 601 lands here. This material accepts up to 600 here, but the pilot
                    ' group accepts only up to 500, so DesTemp 550 passes here and fails for a
                    ' pilot valve.
                    GoTo NoValveError

                End If
            ElseIf (ValveMaterial = "Alloy 20") Then


                ' Alloy 20 has two temperature bands, -20 to 100 and then up to 300. Anything
                ' above 300 is BadDesT. The conventional limit is 230 up to 900# and 600 at 1500#.
                ' The bellows limit is 230, then 415 at 1500#.
                If (DesTemp >= -20 And DesTemp <= 100) Then
                    ' Upper bounds in this band are 230, 600, 1200, 1800 and 3000, each included.
                    ' 3000 is the highest set pressure any conventional or bellows branch accepts.
                    If (SetPress <= 230) Then

                        ' Example: Conventional, Alloy 20, DesTemp 50, SetPress 200, TotBackPress
                        ' 230. All tests pass, giving 1.5" 150#. A TotBackPress of 230.5 gives
                        ' BPHigh.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 230 And SetPress <= 600) Then

                        ' In this band the two types get different inlet sizes. Conventional gets
                        ' 1.5" 300#, while Balanced-Bellow gets 2" 300#, so SetPress 400 yields
                        ' different outputs for the two types.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                ' This bellows branch writes a 2" inlet where the conventional
                                ' branch just above writes 1.5". The ratings and the 230 limit are
                                ' the same for both.
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 600 And SetPress <= 1200) Then

                        ' 600 < SetPress <= 1200 gives 2" 600# for both valve types.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1000 falls in 600 < 1000 <= 1200 and gives 2" 600#
                            ' for either type, under the shared 230 limit.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1200 And SetPress <= 1800) Then

                        ' 1200 < SetPress <= 1800 gives 2" 900#, with a limit of 230 for both
                        ' types.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1500 with a conventional back pressure of 250
                            ' fails here under 230. Cold carbon steel gives the same 2" 900#
                            ' valve, and there 250 passes under 285.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If


                    ElseIf (SetPress > 1800 And SetPress <= 3000) Then

                        ' 1800 < SetPress <= 3000 gives 2" 1500# with a 300# outlet. The
                        ' conventional limit is 600 and the bellows limit 415.
                        If (ValveType = "Conventional") Then
                            ' SetPress 3000 is included and reaches this check. A conventional
                            ' back pressure of 600 passes and 601 gives BPHigh.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If


                    Else

                        ' Reached when SetPress is above 3000, or NaN, in the cold Alloy 20 band.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 300) Then

                    ' Alloy 20 above 100 and up to 300 has upper bounds 180, 465, 930, 1395 and
                    ' 2330.
                    If (SetPress <= 180) Then

                        ' Example: DesTemp 200, SetPress 180 gives 1.5" 150# for either type.
                        ' SetPress 180.5 moves to the next band, where the two types get different
                        ' inlet sizes.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 230) Then

                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "150"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 180 And SetPress <= 465) Then

                        ' As in the cold band, this band splits by type. For SetPress 300,
                        ' Conventional gets 1.5" 300# and Balanced-Bellow gets 2" 300#.
                        If (ValveType = "Conventional") Then
                            If (TotBackPress <= 230) Then
                                mValveInSize = "1.5"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            ' This is the bellows half of the split, writing a 2" inlet.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "300"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 465 And SetPress <= 930) Then

                        ' 465 < SetPress <= 930 gives 2" 600#.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 900 at DesTemp 200 falls in 465 < 900 <= 930 and
                            ' gives 2" 600#, with a limit of 230 for both types.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "600"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 930 And SetPress <= 1395) Then

                        ' 930 < SetPress <= 1395 gives 2" 900#, with a limit of 230 for both
                        ' types.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 1000 at DesTemp 200 falls in 930 < 1000 <= 1395
                            ' and gives 2" 900#.
                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 230) Then
                                mValveInSize = "2"
                                mValveInRating = "900"
                                mValveOutSize = "3"
                                mValveOutRating = "150"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    ElseIf (SetPress > 1395 And SetPress <= 2330) Then

                        ' 1395 < SetPress <= 2330 gives 2" 1500# with a 300# outlet.
                        If (ValveType = "Conventional") Then
                            ' Example: SetPress 2000 at DesTemp 200 gives 2" 1500#. The
                            ' conventional limit is 600 and the bellows limit 415.
                            If (TotBackPress <= 600) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else


                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        ElseIf (ValveType = "Balanced-Bellow") Then

                            If (TotBackPress <= 415) Then
                                mValveInSize = "2"
                                mValveInRating = "1500"
                                mValveOutSize = "3"
                                mValveOutRating = "300"
                                Orifice_H = True

                            Else

                                mErrorMessage = My.Resources.Resources.BPHigh
                                GoTo NoValveError

                            End If

                        End If

                    Else

                        ' Reached when SetPress is above 2330, or NaN, for Alloy 20 above 100.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Reached for Alloy 20 below -20 or above 300, or for a NaN temperature.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 301 lands here. Carbon steel and stainless steel both accept 301.
                    GoTo NoValveError

                End If

            Else

                ' A material not listed for Conventional or Balanced-Bellow ends at Unrec.
                ' Temperature and pressures are not checked for it.
                GoTo Unrec

            End If

        ElseIf (ValveType = "Pilot Operated") Then


            ' Pilot Operated has no second type split. Each band has one back-pressure limit, and
            ' the bands go up to a 2500# inlet, so much higher set pressures are accepted. Chrome
            ' / Molybd. is not listed here and ends at Unrec.
            If (ValveMaterial = "Carbon Steel") Then

                ' The temperature range is the same -20 through 100 as the conventional cold
                ' carbon-steel band. Only the pressure bands and limits below differ.
                If (DesTemp >= -20 And DesTemp <= 100) Then

                    ' As in the conventional cold carbon-steel band, the bounds here are
                    ' half-open: the lower bound is included and the upper excluded. Zero or a
                    ' negative set pressure lands in this first band.
                    If (SetPress < 285) Then

                        ' Example: Pilot Operated, Carbon Steel, DesTemp 50, SetPress 200,
                        ' TotBackPress 250. 200 < 285 and 250 <= 285, giving 1.5" 150# in and 3"
                        ' 150# out. No ValveType test is needed here, because the outer branch
                        ' fixed the type.
                        If (TotBackPress <= 285) Then
                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress >= 285 And SetPress < 740) Then

                        ' Example: SetPress 600 with TotBackPress 300 selects this 2" 300# band,
                        ' but 300 exceeds 285 and the call gives BPHigh.
                        If (TotBackPress <= 285) Then
                            mValveInSize = "2"
                            mValveInRating = "300"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress >= 740 And SetPress < 1480) Then

                        ' Example: SetPress 1000 falls in 740 <= 1000 < 1480 and gives 2" 600#,
                        ' still under the 285 limit.
                        If (TotBackPress <= 285) Then
                            mValveInSize = "2"
                            mValveInRating = "600"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress >= 1480 And SetPress < 2220) Then

                        ' 1480 <= SetPress < 2220 gives 2" 900# with a 150# outlet, but the pilot
                        ' back-pressure limit is already 740. A conventional valve at the same
                        ' class keeps 285.
                        If (TotBackPress <= 740) Then
                            ' Example: SetPress 1500, TotBackPress 700. A pilot valve is accepted
                            ' here under 740. A Conventional valve with the same inputs gives
                            ' BPHigh.
                            mValveInSize = "2"
                            mValveInRating = "900"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress >= 2220 And SetPress < 3705) Then

                        ' 2220 <= SetPress < 3705 gives 2" 1500# with a 300# outlet.
                        If (TotBackPress <= 740) Then
                            ' Example: SetPress 3000 falls in 2220 <= 3000 < 3705 and gives 2"
                            ' 1500#. A Conventional valve with the same inputs gives SetPTooHigh,
                            ' because that group stops at 2750.
                            mValveInSize = "2"
                            mValveInRating = "1500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else


                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress >= 3705 And SetPress <= 6170) Then

                        ' 3705 <= SetPress < 6170 gives 2" 2500#, the highest class in this
                        ' function, with a 300# outlet.
                        If (TotBackPress <= 740) Then
                            ' The band test above uses <= 6170, so SetPress 6170 gets 2" 2500# and
                            ' 6170.5 goes to SetPTooHigh.
                            mValveInSize = "2"
                            mValveInRating = "2500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 6170, or NaN, for cold carbon steel.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 500) Then

                    ' Pilot carbon steel's warm band runs above 100 and up to 500, not 450 as in
                    ' the other group. The upper bounds are 170, 600, 1200, 1795, 2995 and 4990,
                    ' each included. The back-pressure limit is 285 through 600# and 740 from
                    ' 900#.
                    If (SetPress <= 170) Then

                        ' Example: Pilot Operated, DesTemp 480, SetPress 160, TotBackPress 200
                        ' gives 1.5" 150#. A Conventional valve at the same point falls in its
                        ' band above 450 and gets 2" 300#.
                        If (TotBackPress <= 285) Then
                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 170 And SetPress <= 600) Then

                        ' Like the conventional band above 450, this band has no 1.5" 300# step.
                        ' SetPress 170.5 goes straight to 2" 300#.
                        If (TotBackPress <= 285) Then

                            mValveInSize = "2"
                            mValveInRating = "300"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 600 And SetPress <= 1200) Then

                        ' Example: SetPress 1000 at DesTemp 300 falls in 600 < 1000 <= 1200 and
                        ' gives 2" 600#, under the 285 limit.
                        If (TotBackPress <= 285) Then

                            mValveInSize = "2"
                            mValveInRating = "600"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1200 And SetPress <= 1795) Then

                        ' The limit rises to 740 here while the outlet stays 150#. With
                        ' TotBackPress 700, SetPress 1200 fails and 1200.5 passes.
                        If (TotBackPress <= 740) Then

                            mValveInSize = "2"
                            mValveInRating = "900"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1795 And SetPress <= 2995) Then

                        ' Example: SetPress 2500 at DesTemp 300 falls in 1795 < 2500 <= 2995 and
                        ' gives 2" 1500# with a 300# outlet.
                        If (TotBackPress <= 740) Then

                            mValveInSize = "2"
                            mValveInRating = "1500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 2995 And SetPress <= 4990) Then

                        ' Example: SetPress 4000 gives 2" 2500# here. In the cold band it also
                        ' gives 2" 2500#, because that band starts at 3705.
                        If (TotBackPress <= 740) Then

                            mValveInSize = "2"
                            mValveInRating = "2500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 4990, or NaN, for pilot carbon steel
                        ' above 100.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Pilot carbon steel accepts -20 through 500. A colder or hotter design
                    ' temperature, or a NaN, ends here.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 600 lands here for a pilot valve, while a Conventional or
                    ' Balanced-Bellow carbon-steel valve at 600 is accepted.
                    GoTo NoValveError

                End If

            ElseIf (ValveMaterial = "Stainless Steel") Then

                ' Pilot stainless steel uses a back-pressure limit of 275 through 600# and 720
                ' from 900#. Cold upper bounds are 275, 720, 1440, 2160, 3600 and 6000, each
                ' included.
                If (DesTemp >= -450 And DesTemp <= 100) Then

                    ' Example: Pilot Operated, Stainless Steel, DesTemp -200, SetPress 275,
                    ' TotBackPress 275. Both tests pass at their inclusive bounds, giving 1.5"
                    ' 150#.
                    If (SetPress <= 275) Then

                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 275 And SetPress <= 720) Then

                        ' Example: SetPress 500 falls in 275 < 500 <= 720 and gives 2" 300#, under
                        ' the 275 limit.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "2"
                            mValveInRating = "300"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 720 And SetPress <= 1440) Then

                        ' SetPress 1440 gives 2" 600# with the 275 limit. 1440.5 moves to the 900#
                        ' band, where the limit is 720.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "2"
                            mValveInRating = "600"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1440 And SetPress <= 2160) Then

                        ' 1440 < SetPress <= 2160 gives 2" 900# with a 150# outlet. The limit
                        ' steps to 720 here, not at the 1500# band.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "2"
                            mValveInRating = "900"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 2160 And SetPress <= 3600) Then

                        If (TotBackPress <= 720) Then

                            ' Example: SetPress 3000 gives 2" 1500# here. The conventional
                            ' stainless group stops at 2750 and would give SetPTooHigh.
                            mValveInSize = "2"
                            mValveInRating = "1500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 3600 And SetPress <= 6000) Then

                        If (TotBackPress <= 720) Then

                            ' SetPress 6000 is included and gives 2" 2500#, while 6000.5 goes to
                            ' SetPTooHigh.
                            mValveInSize = "2"
                            mValveInRating = "2500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 6000, or NaN, for cold pilot stainless
                        ' steel.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 500) Then

                    ' Above 100 and up to 500, the upper bounds are 170, 480, 955, 1435, 2390 and
                    ' 3980.
                    If (SetPress <= 170) Then

                        ' Example: DesTemp 400, SetPress 170 gives 1.5" 150#, and 170.5 gives 2"
                        ' 300#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 170 And SetPress <= 480) Then

                        ' Example: SetPress 480 is included here and gives 2" 300#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "2"
                            mValveInRating = "300"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 480 And SetPress <= 955) Then

                        ' Example: SetPress 900 falls in 480 < 900 <= 955 and gives 2" 600#, still
                        ' under 275.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "2"
                            mValveInRating = "600"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 955 And SetPress <= 1435) Then

                        ' Example: SetPress 1000 falls in 955 < 1000 <= 1435 and gives 2" 900#.
                        ' From this band up, the limit is 720.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "2"
                            mValveInRating = "900"
                            mValveOutSize = "3"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1435 And SetPress <= 2390) Then

                        ' Example: SetPress 2000 falls in 1435 < 2000 <= 2390 and gives 2" 1500#
                        ' with a 300# outlet.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "2"
                            mValveInRating = "1500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 2390 And SetPress <= 3980) Then

                        ' SetPress 3980 is included and gives 2" 2500#.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "2"
                            mValveInRating = "2500"
                            mValveOutSize = "3"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 3980, or NaN, for pilot stainless steel
                        ' above 100.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Pilot stainless steel accepts -450 through 500. It has no bands above 500,
                    ' unlike the conventional group.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    GoTo NoValveError

                End If

            ElseIf (ValveMaterial = "Nickel / Copper Alloy") Then

                ' Pilot Nickel / Copper Alloy accepts -20 through 500. Every band keeps a 1.5"
                ' inlet and uses a 2" outlet, not 3". The outlet class becomes 300 from the 900#
                ' inlet, not from 1500#. The upper bounds are 140, 360, 720, 1080, 1800 and 3000.
                If (DesTemp >= -20 And DesTemp <= 500) Then

                    ' Example: Pilot Operated, Nickel / Copper Alloy, DesTemp 300, SetPress 100,
                    ' TotBackPress 200 gives 1.5" 150# in and 2" 150# out. A Conventional valve
                    ' with the same numbers gives BPHigh under 140.
                    If (SetPress <= 140) Then


                        ' The back-pressure limit is 275 through 600# and 720 from 900#. This is
                        ' higher than the 140 used for this material in the conventional group.
                        If (TotBackPress <= 275) Then

                            ' The outlet size here is "2", not the "3" used in every conventional
                            ' and bellows band, so a caller cannot assume a fixed outlet size.
                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 140 And SetPress <= 360) Then


                        ' Example: SetPress 300 gives 1.5" 300# here. A Conventional valve of this
                        ' material gives 2" 300#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "300"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 360 And SetPress <= 720) Then

                        ' Example: SetPress 700 falls in 360 < 700 <= 720 and gives 1.5" 600#,
                        ' under 275.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "600"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 720 And SetPress <= 1080) Then
                        ' 720 < SetPress <= 1080 gives a 1.5" 900# inlet with a 2" 300# outlet.
                        ' Both the outlet class and the back-pressure limit step up together here.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "900"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else
                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1080 And SetPress <= 1800) Then

                        If (TotBackPress <= 720) Then

                            ' Example: SetPress 1500 falls in 1080 < 1500 <= 1800 and gives 1.5"
                            ' 1500# with a 2" 300# outlet, under 720.
                            mValveInSize = "1.5"
                            mValveInRating = "1500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1800 And SetPress <= 3000) Then


                        ' 1800 < SetPress <= 3000 gives 1.5" 2500#. 3000 is the top for this
                        ' material.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "2500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 3000, or NaN, for pilot Nickel / Copper
                        ' Alloy.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError
                    End If

                Else

                    ' Reached for pilot Nickel / Copper Alloy below -20 or above 500, or for a NaN
                    ' temperature.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 550 lands here, while a Conventional valve of this material at 550
                    ' is accepted.
                    GoTo NoValveError

                End If


            ElseIf (ValveMaterial = "Alloy 20") Then


                ' Pilot Alloy 20 follows the pilot Nickel / Copper pattern: a 1.5" inlet, a 2"
                ' outlet, a 300# outlet from 900#, and limits of 275 then 720. Cold upper bounds
                ' are 230, 600, 1200, 1800, 3000 and 5000.
                If (DesTemp >= -20 And DesTemp <= 100) Then

                    ' Example: Pilot Operated, Alloy 20, DesTemp 50, SetPress 200, TotBackPress
                    ' 260 gives 1.5" 150# in and 2" 150# out. A Conventional Alloy 20 valve with
                    ' the same numbers gives BPHigh under 230.
                    If (SetPress <= 230) Then

                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 230 And SetPress <= 600) Then

                        ' Example: SetPress 400 gives 1.5" 300#. Unlike the conventional group,
                        ' there is no split by type that could make it 2".
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "300"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 600 And SetPress <= 1200) Then

                        ' Example: SetPress 1000 falls in 600 < 1000 <= 1200 and gives 1.5" 600#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "600"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1200 And SetPress <= 1800) Then

                        ' Example: SetPress 1500 gives 1.5" 900# with a 2" 300# outlet. The limit
                        ' becomes 720 from this band.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "900"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1800 And SetPress <= 3000) Then

                        ' Example: SetPress 2500 falls in 1800 < 2500 <= 3000 and gives 1.5"
                        ' 1500#.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "1500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 3000 And SetPress <= 5000) Then


                        ' Example: SetPress 4000 gives 1.5" 2500#. 5000 is included, and 5000.5
                        ' goes to SetPTooHigh.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "2500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else


                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 5000, or NaN, for cold pilot Alloy 20.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                ElseIf (DesTemp > 100 And DesTemp <= 300) Then

                    ' Above 100 and up to 300, the upper bounds are 180, 465, 930, 1395, 2330 and
                    ' 3880.
                    If (SetPress <= 180) Then

                        ' Example: DesTemp 250, SetPress 180 gives 1.5" 150#, and 180.5 gives 1.5"
                        ' 300#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "150"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 180 And SetPress <= 465) Then

                        ' Example: SetPress 400 falls in 180 < 400 <= 465 and gives 1.5" 300#.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "300"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 465 And SetPress <= 930) Then

                        ' Example: SetPress 900 falls in 465 < 900 <= 930 and gives 1.5" 600#,
                        ' under 275.
                        If (TotBackPress <= 275) Then

                            mValveInSize = "1.5"
                            mValveInRating = "600"
                            mValveOutSize = "2"
                            mValveOutRating = "150"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 930 And SetPress <= 1395) Then

                        ' SetPress 930.5 lands here and gets 1.5" 900# with a 2" 300# outlet. The
                        ' limit is 720.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "900"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 1395 And SetPress <= 2330) Then

                        ' Example: SetPress 2000 falls in 1395 < 2000 <= 2330 and gives 1.5"
                        ' 1500#.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "1500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    ElseIf (SetPress > 2330 And SetPress <= 3880) Then

                        ' SetPress 3880 is included and gives 1.5" 2500#.
                        If (TotBackPress <= 720) Then

                            mValveInSize = "1.5"
                            mValveInRating = "2500"
                            mValveOutSize = "2"
                            mValveOutRating = "300"
                            Orifice_H = True

                        Else

                            mErrorMessage = My.Resources.Resources.BPHigh
                            GoTo NoValveError

                        End If

                    Else

                        ' Reached when SetPress is above 3880, or NaN, for pilot Alloy 20 above
                        ' 100.
                        mErrorMessage = My.Resources.Resources.SetPTooHigh
                        GoTo NoValveError

                    End If

                Else

                    ' Reached for pilot Alloy 20 below -20 or above 300, or for a NaN temperature.
                    mErrorMessage = My.Resources.Resources.BadDesT
                    ' DesTemp 301 lands here, as it does for conventional Alloy 20.
                    GoTo NoValveError

                End If

            Else

                ' Reached for pilot valves in any material not listed above, which includes Chrome
                ' / Molybd.
                GoTo Unrec

            End If

        Else

            ' Any ValveType other than the three texts ends here before material, temperature or
            ' pressure is looked at. A blank or differently spelled type gives Unrec.
            GoTo Unrec

        End If

        '####################################################################
        '                  Error Handling and No-Valve Conditions
        '####################################################################

        Exit Function

' Reached only by GoTo. The Exit Function just above it stops every successful path from running
' into this block and blanking the four fields it has just filled. A successful path is one that
' sets Orifice_H to True and leaves the If chain normally. Any statement placed between the end of
' the If chain and that Exit Function runs on success only, because every failure jumps past it.
NoValveError:

        ' The four outputs are cleared together, so a failed call never leaves a size or rating
        ' from an earlier successful call in place. mErrorMessage is not touched here. Every path
        ' that reaches this label has already set it, either in the branch that jumped or at
        ' Unrec. A new failure branch must therefore assign its message before the GoTo, not after
        ' it.
        mValveInSize = ""
        ' Every call either fills all four outputs on success or clears all four here. So they
        ' always describe the most recent call, and a caller that needs an earlier result must
        ' copy it before calling again.
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' On success no path writes mErrorMessage, so a message left by an earlier failed call is
        ' still in the field after a later success. The return value, not an empty message, is the
        ' reliable test of whether a valve was found.
        Orifice_H = False

        ' Without this Exit Function, a failure would run on into Unrec, overwrite its real
        ' message with the Unrec text, and jump back here. That would repeat forever, so
        ' NoValveError and Unrec must each end in a statement that leaves, not one that falls
        ' through.
        Exit Function

' This label serves two cases: a ValveType that matches none of the three groups, and a
' ValveMaterial that the chosen group does not list. It sets its own message and then reuses
' NoValveError for the clearing, which is why it jumps back up instead of duplicating those lines.
Unrec:

        ' This is the only place that assigns the Unrec message. The other failure texts are set
        ' in the branch that detects them.
        mErrorMessage = My.Resources.Resources.Unrec
        ' The jump goes backward in the text. NoValveError clears the outputs and its Exit
        ' Function ends the call, so mErrorMessage keeps the Unrec text set just above.
        GoTo NoValveError

    End Function

End Class
