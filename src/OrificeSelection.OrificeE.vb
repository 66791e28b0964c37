' Looks up the inlet and outlet size and rating strings for a valve from its type, body material,
' design temperature, set pressure and total back pressure, using fixed tables written as nested
' If blocks. Valve type and material choose a table, the design temperature chooses a group of set
' pressure bands, and the band chooses one of seven result labels. A back pressure limit for that
' band and valve type then decides whether the label is reached or the input is rejected. Results
' go into the class fields mValveInSize, mValveInRating, mValveOutSize and mValveOutRating, and
' the Boolean return says whether they hold a selection. Every rejection writes a resource message
' into mErrorMessage and jumps to one shared block that blanks the four fields.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class OrificeSelection


    ''' <summary>
    ''' Returns True after one of the labels A, F, K, L, M, N or P has filled the four size and
    ''' rating fields, and False after the L4 block has set them to empty strings. ValveType is
    ''' matched against the literal strings Conventional, Balanced-Bellow and Pilot Operated, and
    ''' ValveMaterial against the material strings tested below; anything else ends with the Unrec
    ''' message. Success paths do not assign mErrorMessage, so a caller should read it only after a
    ''' False result.
    ''' </summary>
    Private Function Orifice_E(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double, ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean

        '#######################################################################################################################################

        ' Constant Superimposed Back Pressure:


        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then

            ' Conventional and Balanced-Bellow valves share this material tree. The set pressure
            ' band alone picks the result label, and a second ValveType test inside each band
            ' picks that type's back pressure limit. Five materials are handled here: Carbon
            ' Steel, Chrome / Molybd., Stainless Steel, Nickel / Copper Alloy and Alloy 20. Any
            ' other material string reaches the Else near the end of this tree and is reported as
            ' unrecognised.
            If ValveMaterial = "Carbon Steel" Then

                ' Cold carbon steel band, -20 to 100 inclusive at both ends. A design temperature
                ' of exactly 100 is handled here and not by the next band, which starts above 100.
                ' Temperatures below -20, above 800 or NaN fail all three carbon steel tests and
                ' end at the BadDesT message. Example: -30 fails this test and the two below it,
                ' so it is rejected.
                If DesTemp >= -20 And DesTemp <= 100 Then

                    ' Only this band tests set pressure with a strict upper bound and an inclusive
                    ' lower bound, so a boundary value moves up to the next label. Example: 284.9
                    ' gives A, while exactly 285 fails this test, passes 285 <= 285 < 740 and
                    ' gives F. The other temperature bands use inclusive upper bounds instead.
                    ' There is no lower bound, so zero or a negative set pressure is sized as A.
                    If SetPress < 285 Then

                        ' The inner ValveType test chooses which back pressure limit applies. The
                        ' label reached is the same for both valve types.
                        If ValveType = "Conventional" Then

                            ' Back pressure limits are inclusive: 285 is accepted and 285.01 gives
                            ' BPHigh. For labels A, F and K the Conventional limit for carbon
                            ' steel is 285 and the Balanced-Bellow limit is 230, whatever the
                            ' band. A NaN back pressure fails every such test and is reported as
                            ' BPHigh.
                            If TotBackPress <= 285 Then

                                GoTo A
                            Else

                                ' A back pressure rejection sets the BPHigh text and jumps to L4,
                                ' which blanks all four outputs and returns False. The set
                                ' pressure band that was found is not reported anywhere.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            ' Balanced-Bellow valves get a lower back pressure limit than
                            ' Conventional ones in every carbon steel band: 230 against 285 for A,
                            ' F and K, and 500 against 600 or 740 for the higher labels. Example:
                            ' a Balanced-Bellow valve at set pressure 100 with back pressure 250
                            ' is rejected, while a Conventional valve with the same inputs gets A.
                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress >= 285 And SetPress < 740 Then

                        ' The second cold band, from 285 up to but not including 740, selects F. F
                        ' has the same 1 inlet and 2 outlet as A, but the inlet rating rises from
                        ' 150 to 300. The back pressure limits are unchanged from the first band.
                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress >= 740 And SetPress < 1480 Then

                        If ValveType = "Conventional" Then

                            ' Worked example for the third band: a Conventional valve at set
                            ' pressure 1000 with back pressure 200 passes 740 <= 1000 < 1480 and
                            ' 200 <= 285. It reaches K, which sets a 1 inlet at rating 600 and a 2
                            ' outlet at rating 150.
                            If TotBackPress <= 285 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress >= 1480 And SetPress < 2220 Then

                        If ValveType = "Conventional" Then

                            ' From label L upward the back pressure limit steps up, to 600 for
                            ' Conventional and 500 for Balanced-Bellow. The outlet rating changes
                            ' at the same step, to 300 in L and M against 150 in A, F and K.
                            ' Example: set pressure 2000 with back pressure 550 passes here for
                            ' Conventional but gives BPHigh for Balanced-Bellow.
                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            ' Balanced-Bellow has a limit of 500 in every L, M and N band of this
                            ' tree, for each material that has those bands.
                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress >= 2220 And SetPress < 3705 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                ' M keeps the 1.5 inlet and 2 outlet of L but raises the inlet
                                ' rating from 900 to 1500. The back pressure limits of 600 and 500
                                ' are the same as in the L band.
                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress >= 3705 And SetPress <= 6000 Then

                        ' 3705 up to 6000 maps to N. Only Conventional has its back
                        ' pressure limit raised, to 740. Balanced-Bellow stays at 500.
                        If ValveType = "Conventional" Then

                            If TotBackPress <= 740 Then

                                ' N is the one label in this tree with a 3 outlet. Pilot Operated
                                ' valves with the same inlet go to P, which has a 2 outlet.
                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' Reached when set pressure is above 6000, or NaN. Like the stainless cold
                        ' band, this band accepts exactly 6000.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 450 Then

                    ' Warm carbon steel band, above 100 up to 450. Bands here use an exclusive
                    ' lower and an inclusive upper bound, the reverse of the cold band. Example:
                    ' set pressure 185 gives A and 185.5 gives F. The band edges are lower than in
                    ' the cold band at every label, so the same set pressure can move up a label
                    ' as temperature rises: 250 gives A in the cold band and F here.
                    If SetPress <= 185 Then

                        If ValveType = "Conventional" Then

                            ' Example: design temperature 200, set pressure 150, a Conventional
                            ' valve and back pressure 285 is accepted at the inclusive limit and
                            ' gives A.
                            If TotBackPress <= 285 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 185 And SetPress <= 615 Then

                        If ValveType = "Conventional" Then

                            ' The back pressure limits in this temperature band match the cold
                            ' band, 285 or 230 for A, F and K. Only the set pressure edges change
                            ' with temperature.
                            If TotBackPress <= 285 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 615 And SetPress <= 1235 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                ' Example: at design temperature 300, set pressure 1000 lies in
                                ' 615 < 1000 <= 1235 and gives K. That is the same label it gets
                                ' at 50 in the cold band, where 740 <= 1000 < 1480.
                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1235 And SetPress <= 1845 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                ' Example: set pressure 1500 at design temperature 200 lies in
                                ' 1235 < 1500 <= 1845 and gives L. In the cold band it also gives
                                ' L, since 1480 <= 1500 < 2220.
                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1845 And SetPress <= 3080 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 3080 And SetPress <= 5135 Then

                        If ValveType = "Conventional" Then

                            ' The top warm band ends at 5135, and set pressures above it produce
                            ' SetPTooHigh below. The cold band accepts up to 6000.
                            If TotBackPress <= 740 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' Reached for a set pressure above 5135, or NaN, in this temperature band.
                        ' The message key is the same as in the other bands, so the text does not
                        ' say which edge was exceeded.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 450 And DesTemp <= 800 Then

                    ' Hot carbon steel band, above 450 up to 800, has the narrowest set pressure
                    ' bands for this material: A ends at 80 and N at 3430. Example: set pressure
                    ' 100 gives A in both lower temperature bands but F here, because 80 < 100 <=
                    ' 410.
                    If SetPress <= 80 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 80 And SetPress <= 410 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 410 And SetPress <= 825 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 825 And SetPress <= 1235 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                ' Worked example: design temperature 600, set pressure 1000, a
                                ' Conventional valve and back pressure 590. The inputs pass 825 <
                                ' 1000 <= 1235 and 590 <= 600, so L sets a 1.5 inlet at 900 and a
                                ' 2 outlet at 300.
                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1235 And SetPress <= 2060 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 2060 is still M here because the upper edge is
                            ' inclusive. A set pressure of 2060.5 moves to N, which has the
                            ' Conventional limit of 740.
                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2060 And SetPress <= 3430 Then

                        If ValveType = "Conventional" Then

                            ' The top hot band runs from above 2060 to 3430 and maps to N, with
                            ' the Conventional limit of 740.
                            If TotBackPress <= 740 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 3430 at this temperature, or NaN, is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached when the carbon steel design temperature is below -20, above 800 or
                    ' NaN. Carbon steel has no band above 800; Chrome / Molybd. and Stainless
                    ' Steel do.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Chrome / Molybd." Then

                ' Chrome / Molybd. starts at 451 rather than just above 450, so a design
                ' temperature such as 450.5, or any value below 451, gives BadDesT. This material
                ' has no A label, because its lowest band already gives F. The Pilot Operated
                ' branch has no Chrome / Molybd. test, so that combination ends as unrecognised.
                If DesTemp >= 451 And DesTemp <= 800 Then

                    ' Example: set pressure 50 at design temperature 500 gives F here. Carbon
                    ' steel at the same temperature gives A, because 50 <= 80.
                    If SetPress <= 510 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 510 And SetPress <= 1015 Then

                        If ValveType = "Conventional" Then

                            ' The Conventional limit of 285 and the Balanced-Bellow limit of 230
                            ' apply to F and K, as for carbon steel.
                            If TotBackPress <= 285 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1015 And SetPress <= 1525 Then

                        If ValveType = "Conventional" Then

                            ' Example: design temperature 700, set pressure 1200, a
                            ' Balanced-Bellow valve and back pressure 450. The set pressure passes
                            ' 1015 < 1200 <= 1525 and the back pressure passes 450 <= 500, giving
                            ' L.
                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1525 And SetPress <= 2540 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2540 And SetPress <= 4230 Then

                        If ValveType = "Conventional" Then

                            ' The N band runs from above 2540 to 4230, and Conventional back
                            ' pressure up to 740 is allowed.
                            If TotBackPress <= 740 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 4230, or NaN, is rejected in the 451 to 800 band.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 800 And DesTemp <= 1000 Then

                    ' Above 800 up to 1000 the bands shrink further and end at 1800. Example: set
                    ' pressure 300 gives K here, since 215 < 300 <= 430, but it gives F in the 451
                    ' to 800 band.
                    If SetPress <= 215 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 215 And SetPress <= 430 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 285 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 430 And SetPress <= 650 Then

                        If ValveType = "Conventional" Then

                            ' Example: design temperature 900 with set pressure 500 gives L, since
                            ' 430 < 500 <= 650. The 451 to 800 band would give F for the same set
                            ' pressure.
                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 650 And SetPress <= 1080 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1080 And SetPress <= 1800 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 740 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 1800 in the 800 to 1000 band is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a Chrome / Molybd. design temperature below 451, above 1000 or
                    ' NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Stainless Steel" Then

                ' The stainless cold band reaches down to -450, far below the -20 used by the
                ' other materials. The Conventional back pressure limit for A, F and K is 275
                ' here, not the 285 used for carbon steel, and the Balanced-Bellow limit stays at
                ' 230. Bands use inclusive upper edges, so set pressure 275 gives A here, while
                ' cold carbon steel sends 285 to F.
                If DesTemp >= -450 And DesTemp <= 100 Then

                    If SetPress <= 275 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 275 And SetPress <= 720 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 500 with Conventional back pressure 280 is
                            ' rejected here as BPHigh. The same values for cold carbon steel are
                            ' accepted as F, because that limit is 285.
                            If TotBackPress <= 275 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 720 And SetPress <= 1440 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1440 And SetPress <= 2160 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 2000 with back pressure 590 passes 1440 < 2000
                            ' <= 2160 and 590 <= 600, giving L.
                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2160 And SetPress <= 3600 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 3600 And SetPress <= 6000 Then

                        If ValveType = "Conventional" Then

                            ' The Conventional N limit for stainless steel is 720, below the 740
                            ' used for carbon steel and Chrome / Molybd.
                            If TotBackPress <= 720 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' Reached only above 6000, because this band's upper test is "<= 6000". A
                        ' set pressure of exactly 6000 is sized as N here, as for cold carbon steel.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 450 Then

                    ' Warm stainless band, above 100 up to 450. The A band ends at 180 here,
                    ' against 185 for carbon steel.
                    If SetPress <= 180 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 180 And SetPress <= 495 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 495 And SetPress <= 975 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 700 with back pressure 100 falls in 495 < 700
                            ' <= 975 and gives K for either valve type.
                            If TotBackPress <= 275 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 975 And SetPress <= 1485 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1485 And SetPress <= 2480 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2480 And SetPress <= 4130 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 720 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 4130 in the warm stainless band is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 450 And DesTemp <= 800 Then

                    ' Hot stainless band, above 450 to 800. The A band ends at 80 as for carbon
                    ' steel, but the higher edges differ; for example, F ends at 420 here against
                    ' 410.
                    If SetPress <= 80 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 80 And SetPress <= 420 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 420 And SetPress <= 845 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 845 And SetPress <= 1265 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1265 And SetPress <= 2110 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2110 And SetPress <= 3520 Then

                        If ValveType = "Conventional" Then

                            ' The N band at this temperature ends at 3520, with the Conventional
                            ' limit of 720.
                            If TotBackPress <= 720 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 800 And DesTemp <= 1000 Then

                    ' Stainless Steel is the one material in this tree with a band above 800 that
                    ' still reaches label A, and A covers set pressures only up to 20. Example:
                    ' set pressure 20 gives A and 21 gives F.
                    If SetPress <= 20 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 20 And SetPress <= 350 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 350 And SetPress <= 700 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 275 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 700 And SetPress <= 1050 Then

                        If ValveType = "Conventional" Then

                            ' Example: design temperature 900 with set pressure 1000 gives L here.
                            ' The cold stainless band gives K for the same set pressure, since 720
                            ' < 1000 <= 1440.
                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1050 And SetPress <= 1750 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1750 And SetPress <= 2915 Then

                        If ValveType = "Conventional" Then

                            ' The N band at this temperature ends at 2915.
                            If TotBackPress <= 720 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 2915 above 800 is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a stainless design temperature below -450, above 1000 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                ' Nickel / Copper Alloy has one temperature band, -20 to 600, and three set
                ' pressure bands. Labels L, M and N cannot be reached, and anything above 720 is
                ' SetPTooHigh. Both valve types share a back pressure limit of 140 in every band,
                ' the lowest in this tree.
                If DesTemp >= -20 And DesTemp <= 600 Then

                    If SetPress <= 140 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 100 with back pressure 150 is rejected for
                            ' either valve type. Carbon steel accepts the same values, because its
                            ' A limits are 230 and 285.
                            If TotBackPress <= 140 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 140 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 140 And SetPress <= 360 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 140 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 140 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 360 And SetPress <= 720 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 140 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 140 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A Nickel / Copper Alloy set pressure above 720 is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a design temperature outside -20 to 600, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Alloy 20" Then

                ' Alloy 20 cold band, -20 to 100. Both valve types share the 230 limit for A, F
                ' and K. In the L, M and N bands Conventional allows 600 and Balanced-Bellow
                ' allows 500.
                If DesTemp >= -20 And DesTemp <= 100 Then

                    If SetPress <= 230 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 230 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 230 And SetPress <= 600 Then

                        If ValveType = "Conventional" Then

                            ' Example: set pressure 400 with back pressure 230 is accepted as F
                            ' for either valve type; back pressure 231 gives BPHigh.
                            If TotBackPress <= 230 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 600 And SetPress <= 1200 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 230 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1200 And SetPress <= 1800 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1800 And SetPress <= 3000 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 3000 And SetPress <= 5000 Then

                        If ValveType = "Conventional" Then

                            ' In this band the Conventional N limit stays at 600, unlike the 720
                            ' of the warm Alloy 20 band and the 740 of carbon steel. Example: set
                            ' pressure 4000 with back pressure 650 is BPHigh here, but cold carbon
                            ' steel accepts it as N.
                            If TotBackPress <= 600 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' An Alloy 20 cold set pressure above 5000 is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 300 Then

                    ' The warm Alloy 20 band stops at 300, so an Alloy 20 design temperature above
                    ' 300 gives BadDesT.
                    If SetPress <= 180 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 230 Then

                                GoTo A
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo A

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 180 And SetPress <= 465 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 230 Then

                                GoTo F
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo F

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 465 And SetPress <= 930 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 230 Then

                                GoTo K
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 230 Then

                                GoTo K

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 930 And SetPress <= 1395 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo L
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo L

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 1395 And SetPress <= 2330 Then

                        If ValveType = "Conventional" Then

                            If TotBackPress <= 600 Then

                                GoTo M
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo M

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    ElseIf SetPress > 2330 And SetPress <= 3880 Then

                        If ValveType = "Conventional" Then

                            ' The Conventional N limit in this band is 720.
                            If TotBackPress <= 720 Then

                                GoTo N
                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        ElseIf ValveType = "Balanced-Bellow" Then

                            If TotBackPress <= 500 Then

                                GoTo N

                            Else

                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                                GoTo L4

                            End If

                        Else

                            GoTo 1020

                        End If

                    Else

                        ' A set pressure above 3880 in this band is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for an Alloy 20 design temperature outside -20 to 300, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            Else

                ' Any material string not matched above is sent to the unrecognised message.
                GoTo 1020

            End If

        ElseIf ValveType = "Pilot Operated" Then

            ' Pilot Operated valves have no inner valve type test: each band has one back pressure
            ' limit. The top band at each temperature goes to P instead of N, and P is reached
            ' only from this branch. Four materials are handled. Chrome / Molybd. or any other
            ' string has no Else here, so control leaves both If blocks and falls into label 1020.
            If ValveMaterial = "Carbon Steel" Then

                ' The cold carbon steel bands for Pilot Operated match the Conventional edges up
                ' to 3705 and also use strict upper bounds, but the top band extends to 6170.
                If DesTemp >= -20 And DesTemp <= 100 Then

                    If SetPress < 285 Then

                        ' The limit is 285 for A, F and K, the same as for Conventional carbon
                        ' steel.
                        If TotBackPress <= 285 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress >= 285 And SetPress < 740 Then

                        ' Example: a set pressure of exactly 285 lands here, as in the
                        ' Conventional cold carbon band.
                        If TotBackPress <= 285 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress >= 740 And SetPress < 1480 Then

                        If TotBackPress <= 285 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress >= 1480 And SetPress < 2220 Then

                        ' From L upward the Pilot Operated limit is 740 in every band, above the
                        ' 600 that Conventional allows for L and M. Example: set pressure 2000
                        ' with back pressure 700 gives L here but BPHigh for a cold carbon steel
                        ' Conventional valve.
                        If TotBackPress <= 740 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress >= 2220 And SetPress < 3705 Then

                        If TotBackPress <= 740 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress >= 3705 And SetPress <= 6170 Then

                        ' The top band reaches to 6170, higher than the Conventional
                        ' 6000 limit. Example: set pressure 4000 with back pressure 700 goes to P,
                        ' giving a 1.5 inlet at 2500 and a 2 outlet at 300.
                        If TotBackPress <= 740 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        ' Set pressure above 6170, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 500 Then

                    ' Warm carbon steel for Pilot Operated reaches 500, beyond the 450 edge used
                    ' for the other valve types, and this tree has no band above 500. Example:
                    ' design temperature 600 is BadDesT here but falls in a valid hot band for a
                    ' Conventional carbon steel valve.
                    If SetPress <= 170 Then

                        If TotBackPress <= 285 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 170 And SetPress <= 600 Then

                        If TotBackPress <= 285 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 600 And SetPress <= 1200 Then

                        If TotBackPress <= 285 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1200 And SetPress <= 1795 Then

                        If TotBackPress <= 740 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1795 And SetPress <= 2995 Then

                        If TotBackPress <= 740 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 2995 And SetPress <= 4990 Then

                        If TotBackPress <= 740 Then

                            ' The top warm band, above 2995 to 4990, gives P.
                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        ' A set pressure above 4990 in this band is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a Pilot Operated carbon steel design temperature below -20,
                    ' above 500 or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Stainless Steel" Then

                ' The Pilot Operated cold stainless bands use the same set pressure edges as the
                ' Conventional cold stainless table. The limits are 275 up to K and 720 from L.
                If DesTemp >= -450 And DesTemp <= 100 Then

                    If SetPress <= 275 Then

                        If TotBackPress <= 275 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then

                        If TotBackPress <= 275 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 720 And SetPress <= 1440 Then

                        If TotBackPress <= 275 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1440 And SetPress <= 2160 Then

                        If TotBackPress <= 720 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 2160 And SetPress <= 3600 Then

                        If TotBackPress <= 720 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 3600 And SetPress <= 6000 Then

                        ' Example: set pressure 5000 with back pressure 700 gives P. The
                        ' Conventional stainless table gives N for the same values, with the same
                        ' limit of 720.
                        If TotBackPress <= 720 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 500 Then

                    ' Warm stainless for Pilot Operated runs above 100 to 500. A ends at 170 here,
                    ' not at the 180 of the Conventional warm stainless band.
                    If SetPress <= 170 Then

                        If TotBackPress <= 275 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 170 And SetPress <= 480 Then

                        If TotBackPress <= 275 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 480 And SetPress <= 955 Then

                        If TotBackPress <= 275 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 955 And SetPress <= 1435 Then

                        ' The L band here ends at 1435, where the Conventional warm stainless band
                        ' ends L at 1485.
                        If TotBackPress <= 720 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1435 And SetPress <= 2390 Then

                        If TotBackPress <= 720 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 2390 And SetPress <= 3980 Then

                        If TotBackPress <= 720 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        ' A set pressure above 3980 in this band is rejected.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a design temperature outside -450 to 500, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                ' Pilot Nickel / Copper Alloy covers -20 to 500 in one band, but unlike the
                ' Conventional table it continues to L, M and P up to 3000, with limits of 275 and
                ' 720 instead of 140. Example: set pressure 1000 with back pressure 200 gives L
                ' here but SetPTooHigh for a Conventional valve of this material.
                If DesTemp >= -20 And DesTemp <= 500 Then

                    If SetPress <= 140 Then

                        If TotBackPress <= 275 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 140 And SetPress <= 360 Then

                        If TotBackPress <= 275 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 360 And SetPress <= 720 Then

                        If TotBackPress <= 275 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 720 And SetPress <= 1080 Then

                        If TotBackPress <= 720 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1080 And SetPress <= 1800 Then

                        If TotBackPress <= 720 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1800 And SetPress <= 3000 Then

                        If TotBackPress <= 720 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If
                Else

                    ' Reached for a design temperature outside -20 to 500, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            ElseIf ValveMaterial = "Alloy 20" Then

                ' The Pilot Alloy 20 cold edges match the Conventional Alloy 20 table, but the
                ' limits are 275 and 720 instead of 230 and 600.
                If DesTemp >= -20 And DesTemp <= 100 Then

                    If SetPress <= 230 Then

                        If TotBackPress <= 275 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 230 And SetPress <= 600 Then

                        If TotBackPress <= 275 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 600 And SetPress <= 1200 Then

                        If TotBackPress <= 275 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1200 And SetPress <= 1800 Then

                        If TotBackPress <= 720 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1800 And SetPress <= 3000 Then

                        If TotBackPress <= 720 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 3000 And SetPress <= 5000 Then

                        ' Example: set pressure 4500 with back pressure 700 gives P. A
                        ' Conventional Alloy 20 valve with the same values is rejected as BPHigh,
                        ' because its N limit here is 600.
                        If TotBackPress <= 720 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                ElseIf DesTemp > 100 And DesTemp <= 300 Then

                    ' Warm Pilot Alloy 20 band, above 100 to 300.
                    If SetPress <= 180 Then

                        If TotBackPress <= 275 Then

                            GoTo A
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 180 And SetPress <= 465 Then

                        If TotBackPress <= 275 Then

                            GoTo F
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 465 And SetPress <= 930 Then

                        If TotBackPress <= 275 Then

                            GoTo K
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 930 And SetPress <= 1395 Then

                        If TotBackPress <= 720 Then

                            GoTo L
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 1395 And SetPress <= 2330 Then

                        If TotBackPress <= 720 Then

                            GoTo M
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    ElseIf SetPress > 2330 And SetPress <= 3880 Then

                        ' The top band runs from above 2330 to 3880, the same edges as the
                        ' Conventional warm Alloy 20 band, and leads to P.
                        If TotBackPress <= 720 Then

                            GoTo P
                        Else

                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")

                            GoTo L4

                        End If

                    Else

                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")

                        GoTo L4

                    End If

                Else

                    ' Reached for a design temperature outside -20 to 300, or NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")

                    GoTo L4

                End If

            End If

        Else

            ' A ValveType other than the three literal strings goes to the unrecognised message.
            GoTo 1020

        End If


1020:

        '#######################################################################################################################################

        ' Unrecognised situation

        mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")

        ' Label 1020 is reached by the GoTo 1020 statements and also by falling out of the Pilot
        ' Operated material chain when no material matched. It shares the L4 failure block.
        GoTo L4

' Result labels A through P each write a fixed inlet size, inlet rating, outlet size and outlet
' rating as strings, set the return value and jump to L5. A gives the smallest combination: a 1
' inlet at 150 and a 2 outlet at 150.
A:

        mValveInSize = "1"
        mValveInRating = "150"
        mValveOutSize = "2"
        mValveOutRating = "150"

        Orifice_E = True

        ' The jump to L5 is required. The labels are laid out one after another, so without it
        ' execution would fall into F, overwrite these fields, and eventually reach L4, which
        ' blanks them and returns False.
        GoTo L5

' F raises the inlet rating to 300 and keeps the outlet of A.
F:

        mValveInSize = "1"
        mValveInRating = "300"
        mValveOutSize = "2"
        mValveOutRating = "150"

        Orifice_E = True

        GoTo L5

' K raises the inlet rating to 600, still with a 1 inlet and a 2 outlet at 150.
K:

        mValveInSize = "1"
        mValveInRating = "600"
        mValveOutSize = "2"
        mValveOutRating = "150"

        Orifice_E = True

        GoTo L5

' L is the first label with a 1.5 inlet and an outlet rating of 300, and its inlet rating is 900.
L:

        mValveInSize = "1.5"
        mValveInRating = "900"
        mValveOutSize = "2"
        mValveOutRating = "300"

        Orifice_E = True

        GoTo L5

' M has a 1.5 inlet at 1500 and the same outlet as L.
M:

        mValveInSize = "1.5"
        mValveInRating = "1500"
        mValveOutSize = "2"
        mValveOutRating = "300"

        Orifice_E = True

        GoTo L5

' N has a 1.5 inlet at 2500 with a 3 outlet at 300, and is reached only from the Conventional and
' Balanced-Bellow branches.
N:

        mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "3"
        mValveOutRating = "300"

        Orifice_E = True

        GoTo L5

' P matches N except for its 2 outlet, and only Pilot Operated branches jump here.
P:

        mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "2"
        mValveOutRating = "300"

        Orifice_E = True

        GoTo L5

' This shared failure block is reached from every rejection and from 1020. Blanking the four
' fields keeps a previous call's selection from being read as the result of this one, and
' mErrorMessage keeps the text set just before the jump. Execution then falls through into L5.
L4:

        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""

        Orifice_E = False

' L5 is the single exit point, and the success labels jump here directly so their values are kept.
L5:
    End Function

End Class
