Option Strict Off
Option Explicit On

Partial Public Class OrificeSelection

    '********************************************************************************************************
    'Procedure : Orifice_F
    'Purpose   : Selects valve inlet/outlet size and rating for orifice F for the given set of flow parameters
    'Inputs    : Flow parameters
    '********************************************************************************************************

    Private Function Orifice_F(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double,
                               ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean
        ' Fills mValveInSize, mValveInRating, mValveOutSize and mValveOutRating from one of the
        ' result labels L1 to L9 and returns True. On any failure it sets mErrorMessage from a
        ' resource key (BPHigh, SetPTooHigh, BadDesT or Unrec), blanks all four fields and returns
        ' False. The lookup is a tree: valve type, then body material, then a design temperature
        ' band, then a set pressure band, then a back pressure ceiling. The success labels never
        ' write mErrorMessage, so text left by an earlier failed call is still there after a later
        ' success.
        If (ValveType = "Conventional") Or (ValveType = "Balanced-Bellow") Then
            ' Conventional and Balanced-Bellow share this subtree. Within it the temperature and
            ' set pressure bands are the same for both, and only the back pressure ceilings
            ' differ. Material names must equal these literal strings, including the spaces around
            ' the slash in "Chrome / Molybd." and "Nickel / Copper Alloy". Any other material
            ' reaches the Else further down, which jumps to L0 and reports Unrec.
            If ValveMaterial = "Carbon Steel" Then
                ' The Carbon Steel temperature bands are tested in order and leave no gap: -20 to
                ' 100 inclusive, above 100 to 450, then above 450 to 800. A design temperature
                ' below -20 or above 800 ends at BadDesT. So does NaN, because every comparison
                ' with NaN is False.
                If (DesTemp >= -20 And DesTemp <= 100) Then
                    ' In this coldest band each set pressure edge belongs to the upper band
                    ' (SetPress < 285, then >= 285). Every other band in the method puts the edge
                    ' in the lower band (<= 185, then > 185). A set pressure of exactly 285
                    ' therefore gets the 300 inlet of L2 here. There is no lower bound, so a zero
                    ' or negative set pressure lands in the first band and selects L1.
                    If SetPress < 285 Then
                        ' The enclosing If admits only these two type strings, so in every band
                        ' exactly one of the two inner tests holds. No path in this subtree leaves
                        ' a band without a GoTo.
                        If ValveType = "Conventional" Then
                            ' Back pressure is compared with <=, so a value exactly on the ceiling
                            ' passes. There is no lower bound, so zero or negative back pressure
                            ' is accepted. A NaN back pressure fails the comparison and reports
                            ' BPHigh.
                            If TotBackPress <= 285 Then
                                ' Reaching L1 here needs a set pressure below 285 and a back
                                ' pressure of at most 285. Example: set pressure 150 with back
                                ' pressure 285 sits exactly on the ceiling and still selects L1, a
                                ' 1.5 inch 150 inlet with a 2 inch 150 outlet.
                                GoTo L1
                            Else
                                ' Every back pressure failure jumps to L10. That label blanks all
                                ' four size and rating fields, so a caller cannot read sizes left
                                ' by an earlier successful call once this returns False.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                ' A BPHigh result means the valve type, material, design
                                ' temperature and set pressure were all accepted, and only the
                                ' back pressure ceiling of the chosen band rejected the input.
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' In the three lowest set pressure bands the Balanced-Bellow ceiling
                            ' is 230, against 285 for Conventional. In the three highest it is
                            ' 500, against 740.
                            If TotBackPress <= 230 Then
                                ' Example: Balanced-Bellow at design temperature 20, set pressure
                                ' 100 and back pressure 230 selects L1. Back pressure 231 reports
                                ' BPHigh instead, although a Conventional valve would accept it up
                                ' to 285.
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Set pressure from 285 up to but not including 740 selects L2: a 1.5 inch
                        ' 300 inlet with a 2 inch 150 outlet. Worked example: set pressure 700 at
                        ' design temperature 50 lands here, but at design temperature 200 the same
                        ' 700 lands in the L3 band. The hotter band has lower set pressure edges.
                        If ValveType = "Conventional" Then
                            ' The upper edge of this band is strict, so set pressure 739.9 still
                            ' selects L2, while 740 moves to the L3 band.
                            If TotBackPress <= 285 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow at set pressure 500 and back pressure 240
                            ' fails here with BPHigh. The same inputs on a Conventional valve pass
                            ' the 285 ceiling and select L2.
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' Set pressure from 740 up to but not including 1480 selects L3, the 600
                        ' inlet. L1 to L3 all share the 2 inch 150 outlet, and the ceilings stay
                        ' at 285 and 230 for all three. From L4 on, where the outlet becomes a 300
                        ' rated flange, they rise to 740 and 500.
                        If ValveType = "Conventional" Then
                            ' Example: set pressure 1479 with back pressure 600 reports BPHigh
                            ' against the 285 ceiling. At set pressure 1480 the band becomes L4
                            ' with a 740 ceiling, and the same back pressure selects L4.
                            If TotBackPress <= 285 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' From 1480 upward, Conventional and Balanced-Bellow valves use L4, L6 and
                        ' L8, each with a 3 inch 300 outlet. L5, L7 and L9 have a 2 inch 300
                        ' outlet and are reached only from the Pilot Operated branch.
                        If ValveType = "Conventional" Then
                            ' Worked example: a Balanced-Bellow valve at design temperature 50,
                            ' set pressure 2000 and back pressure 600 is in this band. It passes
                            ' the conventional ceiling of 740 but fails the bellows ceiling of
                            ' 500, so it reports BPHigh.
                            If TotBackPress <= 740 Then
                                ' Example: Conventional at design temperature 50, set pressure
                                ' 2000 and back pressure 740 reaches L4, because the ceiling test
                                ' is inclusive. L4 gives a 900 inlet and a 3 inch 300 outlet.
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
                        ' Set pressure from 2220 up to but not including 3705 selects L6: a 1.5
                        ' inch 1500 inlet with a 3 inch 300 outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow at set pressure 3000 and back pressure 500
                            ' selects L6. Back pressure 500.5 reports BPHigh, though a
                            ' Conventional valve at the same point accepts up to 740.
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress >= 3705 And SetPress <= 6000 Then
                        ' Set pressure from 3705 up to and including 6000 selects L8, the 2500
                        ' inlet. A set pressure above 6000 falls to SetPTooHigh.
                        If ValveType = "Conventional" Then
                            ' Design temperature 100 itself belongs to this band through the <=
                            ' test. Example: Conventional at design temperature 100, set pressure
                            ' 6000 and back pressure 700 selects L8, while set pressure 6000.1
                            ' reaches the Else and reports SetPTooHigh.
                            If TotBackPress <= 740 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        ' A NaN set pressure also ends here, because every band comparison with
                        ' NaN is False.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 450) Then
                    ' From here on each band is closed at the top: SetPress <= 185 keeps 185
                    ' itself in L1, and anything above 185 moves to L2. Worked example for Carbon
                    ' Steel Conventional at design temperature 200: set pressure 700 is above 615
                    ' and at most 1235. With back pressure 250, which is at most 285, the result
                    ' is L3: a 1.5 inch 600 inlet and a 2 inch 150 outlet.
                    If SetPress <= 185 Then
                        ' Design temperature 100 stays in the colder band, so the smallest values
                        ' that reach these edges are just above 100. Example: set pressure 200 at
                        ' design temperature 100 is below 285 and selects L1, but at 100.01 it is
                        ' above 185 and selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 185 And SetPress <= 615 Then
                        ' Set pressure edges fall as the temperature band rises. The top band ends
                        ' at 6000 for -20 to 100, at 5135 here, and at 3430 above 450. So the same
                        ' set pressure can need a higher inlet rating at a hotter design
                        ' temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow at design temperature 300, set pressure 615
                            ' and back pressure 200 selects L2, because the upper edge is
                            ' inclusive. Set pressure 615.5 moves to L3 with the same 230 ceiling.
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 615 And SetPress <= 1235 Then
                        ' Example: Conventional at design temperature 450, set pressure 1235 and
                        ' back pressure 300 stays in this band, where the ceiling is 285, so it
                        ' reports BPHigh. At set pressure 1236 the band becomes L4 with a 740
                        ' ceiling, and the same inputs select L4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 1845 Then
                        ' Above 1235 in this temperature band the conventional ceiling rises to
                        ' 740 and the bellows ceiling to 500. The result moves to the 900 inlet
                        ' and 3 inch outlet of L4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow at set pressure 1500 and back pressure 450
                            ' passes the 500 ceiling and gets L4, a 900 inlet with a 3 inch 300
                            ' outlet.
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1845 And SetPress <= 3080 Then
                        ' A set pressure above 1845 up to 3080 selects L6 with the 1500 inlet.
                        ' Example: Conventional at design temperature 400, set pressure 3080 and
                        ' back pressure 740 selects L6, because both tests are inclusive at the
                        ' top.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 3080 And SetPress <= 5135 Then
                        ' The top band ends at 5135 inclusive; anything above it reports
                        ' SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        ' Example: design temperature 200 with set pressure 5500 lands here. The
                        ' same 5500 at design temperature 50 would be accepted as L8 under the
                        ' 6000 limit.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 450 And DesTemp <= 800) Then
                    ' Above 450 up to 800, Carbon Steel keeps six set pressure bands with upper
                    ' edges 80, 410, 825, 1235, 2060 and 3430. Carbon Steel has no band above 800,
                    ' so 801 reports BadDesT. Chrome / Molybd. and Stainless Steel continue to
                    ' 1000.
                    If SetPress <= 80 Then
                        ' Example: set pressure 80 at design temperature 500 stays in L1, and set
                        ' pressure 81 moves to L2. Design temperature 450 exactly belongs to the
                        ' band before, where 81 would still be L1.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 410 Then
                        ' Example: Balanced-Bellow at design temperature 700, set pressure 300 and
                        ' back pressure 230 selects L2: a 300 inlet with a 2 inch 150 outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 410 And SetPress <= 825 Then
                        ' Example: Conventional at design temperature 800, the top of this band,
                        ' with set pressure 825 and back pressure 285 selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 825 And SetPress <= 1235 Then
                        ' The 740 and 500 ceilings already apply above 825 here, whereas the band
                        ' above 100 to 450 keeps 285 and 230 up to 1235. Example: set pressure
                        ' 1000 with back pressure 400 on a Conventional valve selects L4 at design
                        ' temperature 600, but reports BPHigh at design temperature 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1235 And SetPress <= 2060 Then
                        ' Example: Balanced-Bellow at set pressure 2000 and back pressure 500
                        ' selects L6. At back pressure 501 it reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If

                    ElseIf SetPress > 2060 And SetPress <= 3430 Then
                        ' A set pressure above 2060 up to 3430 selects L8 with the 2500 inlet. Set
                        ' pressure 3430.5 reaches the Else and reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Temperature is tested before set pressure, so a call with design temperature
                    ' 900 and set pressure 9000 reports BadDesT, never SetPTooHigh. Only the first
                    ' failing check in the tree is reported.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' Chrome / Molybd. starts at 451, and any design temperature below 451 reports
                ' BadDesT. Its lowest set pressure band already selects L2, so this material never
                ' reaches L1, however low the set pressure. It exists only for Conventional and
                ' Balanced-Bellow; a Pilot Operated valve with this material reports Unrec.
                If (DesTemp >= 451 And DesTemp <= 800) Then
                    ' Worked example: Chrome / Molybd. Conventional at design temperature 600, set
                    ' pressure 400 and back pressure 200 is at most 510 and passes the 285
                    ' ceiling. It selects L2: a 1.5 inch 300 inlet with a 2 inch 150 outlet.
                    If SetPress <= 510 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow at design temperature 700, set pressure 510
                            ' and back pressure 230 selects L2. Back pressure 231 reports BPHigh.
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 510 And SetPress <= 1015 Then
                        ' Example: Conventional at design temperature 451, set pressure 1015 and
                        ' back pressure 285 selects L3: a 600 inlet with a 2 inch 150 outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1015 And SetPress <= 1525 Then
                        ' Above 1015 the ceilings change from 285 and 230 to 740 and 500, and the
                        ' outlet becomes the 3 inch 300 flange of L4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1525 And SetPress <= 2540 Then
                        ' Example: Conventional at set pressure 2540 and back pressure 740 selects
                        ' L6. With back pressure 741 it reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 2540 And SetPress <= 4230 Then
                        ' A set pressure above 2540 up to 4230 selects L8. Example: set pressure
                        ' 4230 at design temperature 800 is accepted, while 4231 reaches the Else
                        ' and reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 800 And DesTemp <= 1000) Then
                    ' Above 800 up to 1000 the five bands narrow further, with upper edges 215,
                    ' 430, 650, 1080 and 1800. They still start at L2 and end at L8, and a set
                    ' pressure above 1800 reports SetPTooHigh.
                    If SetPress <= 215 Then
                        ' Example: design temperature 900 with set pressure 215 selects L2, and
                        ' 216 selects L3. At design temperature 800 the same 216 is at most 510
                        ' and still selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 215 And SetPress <= 430 Then
                        ' Example: Balanced-Bellow at design temperature 950, set pressure 400 and
                        ' back pressure 200 selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 430 And SetPress <= 650 Then
                        ' Example: Conventional at design temperature 1000, set pressure 600 and
                        ' back pressure 700 passes the 740 ceiling and selects L4. The same set
                        ' pressure at design temperature 700 falls in the L3 band with its 285
                        ' ceiling and reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 650 And SetPress <= 1080 Then
                        ' Example: at design temperature 900, set pressure 1080 selects L6 and set
                        ' pressure 1081 selects L8.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        ' Example: Balanced-Bellow at set pressure 1800 and back pressure 500
                        ' selects L8. Set pressure 1801 reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 740 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 450.5 is neither at least 451 nor above 800, so
                    ' Chrome / Molybd. reports BadDesT for it, though Carbon Steel would accept it
                    ' in its band above 450.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless Steel accepts design temperatures from -450 up to 1000 in four bands.
                ' This is the widest range of any material here. Anything outside it reports
                ' BadDesT.
                If (DesTemp >= -450 And DesTemp <= 100) Then
                    ' The Stainless Steel conventional ceilings are 275 in the three lowest set
                    ' pressure bands, 600 for the L4 and L6 bands, and 720 for the L8 band. The
                    ' bellows ceilings are 230 and 500, as for Carbon Steel.
                    If SetPress <= 275 Then
                        ' Example: Conventional at design temperature -450, the lowest accepted,
                        ' with set pressure 275 and back pressure 275 selects L1.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' Example: Balanced-Bellow at design temperature 0, set pressure 700 and
                        ' back pressure 250 reports BPHigh against the 230 ceiling. A Conventional
                        ' valve accepts up to 275 there and selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' Example: Conventional at set pressure 1440 and back pressure 276 reports
                        ' BPHigh. At set pressure 1441 the band becomes L4 with a 600 ceiling, and
                        ' the same back pressure selects L4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' A set pressure above 1440 up to 2160 selects L4: a 900 inlet with a 3
                        ' inch 300 outlet. Conventional back pressure up to 600 passes here, below
                        ' the 740 that Carbon Steel allows in its matching band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        ' Example: Balanced-Bellow at design temperature 50, set pressure 2500 and
                        ' back pressure 400 selects L6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 3600 And SetPress <= 5000 Then
                        ' The 720 conventional ceiling applies only in this top band. Worked
                        ' example at design temperature 50 with back pressure 650: set pressure
                        ' 4000 passes here, but set pressure 3000 is in the L6 band with its 600
                        ' ceiling and reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        ' Example: set pressure 5500 lands here for Stainless Steel at design
                        ' temperature 50, though Carbon Steel at that temperature accepts it up to
                        ' 6000.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 450) Then
                    ' Above 100 up to 450 the Stainless Steel edges are 180, 495, 975, 1485, 2480
                    ' and 4130, with the same ceilings as the colder band.
                    If SetPress <= 180 Then
                        ' Example: Conventional at design temperature 200, set pressure 180 and
                        ' back pressure 275 selects L1. Set pressure 181 moves to L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 180 And SetPress <= 495 Then
                        ' Example: Balanced-Bellow at design temperature 450, set pressure 495 and
                        ' back pressure 230 selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 495 And SetPress <= 975 Then
                        ' Example: set pressure 600 at design temperature 300 selects L3 here. At
                        ' design temperature 50 the same value would select L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 975 And SetPress <= 1485 Then
                        ' Example: Conventional at design temperature 300, set pressure 1000 and
                        ' back pressure 600 selects L4. Back pressure 601 reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1485 And SetPress <= 2480 Then
                        ' Example: Balanced-Bellow at set pressure 2480 and back pressure 500
                        ' selects L6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 2480 And SetPress <= 4130 Then
                        ' The Conventional ceiling rises to 720 only in this top band. Example:
                        ' back pressure 700 with set pressure 2481 passes and selects L8, but with
                        ' set pressure 2480 it falls in the L6 band and reports BPHigh against
                        ' 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 450 And DesTemp <= 800) Then
                    ' Above 450 up to 800 the edges are 80, 420, 845, 1265, 2110 and 3520.
                    If SetPress <= 80 Then
                        ' Example: Conventional at design temperature 600, set pressure 50 and
                        ' back pressure 100 selects L1.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 420 Then
                        ' Example: set pressure 420 at design temperature 800 selects L2, and 421
                        ' selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 420 And SetPress <= 845 Then
                        ' Example: Balanced-Bellow at design temperature 700, set pressure 845 and
                        ' back pressure 231 reports BPHigh against the 230 ceiling.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 845 And SetPress <= 1265 Then
                        ' Example: set pressure 900 at design temperature 500 selects L4 here. At
                        ' design temperature 400 it is at most 975 and selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1265 And SetPress <= 2110 Then
                        ' Example: Conventional at design temperature 650, set pressure 2110 and
                        ' back pressure 600 selects L6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If

                    ElseIf SetPress > 2110 And SetPress <= 3520 Then
                        ' Example: Conventional at set pressure 3520 and back pressure 720 selects
                        ' L8. Set pressure 3521 reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 800 And DesTemp <= 1000) Then
                    ' Above 800 up to 1000 the first band covers set pressures only up to 20.
                    ' Worked example: set pressure 25 falls in the next band and gets the 300
                    ' inlet of L2. The top band ends at 2915.
                    If SetPress <= 20 Then
                        ' Example: Balanced-Bellow at design temperature 1000, set pressure 20 and
                        ' back pressure 230 selects L1.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 20 And SetPress <= 350 Then
                        ' Example: Conventional at design temperature 900, set pressure 350 and
                        ' back pressure 275 selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 350 And SetPress <= 700 Then
                        ' Example: set pressure 700 selects L3 here, while 700.5 moves to the L4
                        ' band.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 700 And SetPress <= 1050 Then
                        ' Example: Conventional at set pressure 1050 and back pressure 600 selects
                        ' L4: a 900 inlet with a 3 inch 300 outlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1050 And SetPress <= 1750 Then
                        ' Example: Balanced-Bellow at set pressure 1500 and back pressure 500
                        ' selects L6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1750 And SetPress <= 2915 Then
                        ' Example: set pressure 3000 at design temperature 900 is above 2915 and
                        ' reports SetPTooHigh. At design temperature 700 it is within the 3520
                        ' limit and selects L8.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature -451 or 1001 reports BadDesT for Stainless
                    ' Steel, whatever the set pressure and back pressure.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' For Conventional and Balanced-Bellow, Nickel / Copper Alloy has one temperature
                ' band, -20 to 600. It has only three set pressure bands, ending at 720, so any
                ' higher set pressure reports SetPTooHigh. The back pressure ceiling is 140 for
                ' both valve types in every band, so only L1 to L3 can result.
                If (DesTemp >= -20 And DesTemp <= 600) Then
                    ' Example: Conventional at design temperature 600, set pressure 100 and back
                    ' pressure 140 selects L1. Back pressure 141 reports BPHigh.
                    If SetPress <= 140 Then
                        ' Both inner branches here test the same 140 ceiling, so for this material
                        ' the valve type makes no difference to the outcome.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' Example: at design temperature 300, set pressure 360 selects L2 and set
                        ' pressure 361 selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' Example: set pressure 720 with back pressure 140 selects L3. Set
                        ' pressure 721 reaches the Else and reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 140 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 601 or -21 reports BadDesT for this material.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 has two temperature bands, -20 to 100 and above 100 to 300; above 300
                ' it reports BadDesT. In the three lowest set pressure bands the conventional and
                ' bellows ceilings are both 230. Above that they are 600 and 500.
                If (DesTemp >= -20 And DesTemp <= 100) Then
                    ' Example: Conventional at design temperature 20, set pressure 230 and back
                    ' pressure 230 selects L1.
                    If SetPress <= 230 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' Example: set pressure 600 with back pressure 231 reports BPHigh for
                        ' either valve type, since both ceilings here are 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Example: Balanced-Bellow at design temperature 50, set pressure 1200 and
                        ' back pressure 200 selects L3.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' Example: Conventional at set pressure 1201 and back pressure 600 selects
                        ' L4. At set pressure 1200 the same back pressure falls in the L3 band and
                        ' reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' Example: Balanced-Bellow at set pressure 3000 and back pressure 500
                        ' selects L6.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
                        ' Example: Conventional at set pressure 5000 and back pressure 600 selects
                        ' L8. Set pressure 5001 reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            ' In this colder band the top set pressure band keeps the 600
                            ' conventional ceiling. The band above 100 uses 720 for its top band.
                            If TotBackPress <= 600 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 300) Then
                    ' Above 100 up to 300 the Alloy 20 edges are 180, 465, 930, 1395, 2330 and
                    ' 3880.
                    If SetPress <= 180 Then
                        ' Example: design temperature 100 with set pressure 200 selects L1 in the
                        ' colder band. Design temperature 150 with the same set pressure is above
                        ' 180 and selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L1
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' Example: Conventional at design temperature 250, set pressure 465 and
                        ' back pressure 230 selects L2.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L2
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' Example: Balanced-Bellow at set pressure 930 and back pressure 231
                        ' reports BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 230 Then
                                GoTo L3
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        ' Example: Conventional at design temperature 200, set pressure 1000 and
                        ' back pressure 600 selects L4.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L4
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        ' Example: Conventional at set pressure 2330 and back pressure 700 reports
                        ' BPHigh against the 600 ceiling. Set pressure 2331 moves to L8 with a 720
                        ' ceiling, and the same back pressure selects L8.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 600 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L6
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
                        ' Example: at design temperature 300, set pressure 3880 selects L8 and set
                        ' pressure 3881 reports SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 720 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 500 Then
                                GoTo L8
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo L10
                            End If
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 350 reports BadDesT for Alloy 20, although
                    ' Carbon Steel accepts it.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            Else
                ' Reached for a Conventional or Balanced-Bellow valve whose material is none of
                ' the five listed. L0 sets Unrec and then clears the result through L10.
                GoTo L0
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot Operated offers four materials: Carbon Steel, Stainless Steel, Nickel / Copper
            ' Alloy and Alloy 20. Any other material string matches no ElseIf, leaves the If block
            ' without a jump and runs straight into L0, so it reports Unrec. A valve type other
            ' than the three listed takes the same route.
            If ValveMaterial = "Carbon Steel" Then
                ' Each pilot band has a single back pressure ceiling. In the three upper bands the
                ' result is L5, L7 or L9. These pair the same inlet ratings as L4, L6 and L8 (900,
                ' 1500, 2500) with a 2 inch outlet instead of a 3 inch one.
                If (DesTemp >= -20 And DesTemp <= 100) Then
                    ' The edges here are strict-below, as in the conventional Carbon Steel band,
                    ' so a set pressure of exactly 285 gives L2. The top band runs up to
                    ' 6170, beyond the 6000 limit used for Conventional and Balanced-Bellow.
                    If SetPress < 285 Then
                        ' With no valve type split, the back pressure test sits directly under the
                        ' set pressure band. Example: set pressure 100 with back pressure 285
                        ' selects L1.
                        If TotBackPress <= 285 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Example: set pressure 739 with back pressure 286 reports BPHigh. The
                        ' edge below 740 is strict here, as in the conventional subtree.
                        If TotBackPress <= 285 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        ' Example: set pressure 1000 with back pressure 300 reports BPHigh,
                        ' because the pilot ceiling for L3 is 285 here, the same as for
                        ' Conventional Carbon Steel.
                        If TotBackPress <= 285 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        ' Example: set pressure 1480 with back pressure 740 selects L5: a 900
                        ' inlet with a 2 inch 300 outlet.
                        If TotBackPress <= 740 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress >= 2220 And SetPress < 3705 Then
                        ' Example: set pressure 3000 with back pressure 700 selects L7: a 1500
                        ' inlet with a 2 inch 300 outlet.
                        If TotBackPress <= 740 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress >= 3705 And SetPress <= 6170 Then
                        ' Example: set pressure 6100 selects L9 for a pilot valve. A Conventional
                        ' valve with the same inputs reports SetPTooHigh.
                        If TotBackPress <= 740 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 500) Then
                    ' The second pilot Carbon Steel band runs to 500, and there is no band above
                    ' it. A design temperature of 600 reports BadDesT for a pilot valve but is
                    ' accepted for a conventional one. Worked example: design temperature 300, set
                    ' pressure 1500 and back pressure 700 fall in the band above 1200 to 1795 and
                    ' pass the 740 ceiling. The result is L5: a 1.5 inch 900 inlet with a 2 inch
                    ' 300 outlet.
                    If SetPress <= 170 Then
                        ' Example: at design temperature 300, set pressure 170 selects L1 and set
                        ' pressure 171 selects L2.
                        If TotBackPress <= 285 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        ' Example: at design temperature 300, set pressure 601 already moves to L3
                        ' here. In the conventional Carbon Steel band at that temperature, L2
                        ' continues up to 615.
                        If TotBackPress <= 285 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Example: set pressure 1200 with back pressure 300 reports BPHigh against
                        ' 285. Set pressure 1201 moves to L5, where the same 300 passes the 740
                        ' ceiling.
                        If TotBackPress <= 285 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        If TotBackPress <= 740 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        ' Example: set pressure 2995 selects L7, and set pressure 2996 selects L9.
                        If TotBackPress <= 740 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 2995 And SetPress <= 4990 Then
                        ' Example: set pressure 4990 with back pressure 740 selects L9. Set
                        ' pressure 4991 reports SetPTooHigh.
                        If TotBackPress <= 740 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature -21 or 501 reports BadDesT for pilot Carbon
                    ' Steel.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Pilot Stainless Steel has two temperature bands, -450 to 100 and above 100 to
                ' 500. The ceiling is 275 in the three lowest set pressure bands and 720 above
                ' them. In this band the top set pressure edge is 6000 inclusive.
                If (DesTemp >= -450 And DesTemp <= 100) Then
                    ' Example: design temperature -450, set pressure 275 and back pressure 275
                    ' selects L1.
                    If SetPress <= 275 Then
                        If TotBackPress <= 275 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        If TotBackPress <= 275 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        ' Example: set pressure 1440 with back pressure 500 reports BPHigh. Set
                        ' pressure 1441 moves to L5, where the 720 ceiling lets the same back
                        ' pressure pass.
                        If TotBackPress <= 275 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        ' Example: pilot Stainless Steel at set pressure 2000 and back pressure
                        ' 720 selects L5. The conventional Stainless Steel band caps the same back
                        ' pressure at 600.
                        If TotBackPress <= 720 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        If TotBackPress <= 720 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 3600 And SetPress <= 6000 Then
                        ' Example: set pressure 6000 selects L9, and set pressure 6001 reports
                        ' SetPTooHigh.
                        If TotBackPress <= 720 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 500) Then
                    ' The edges here are 170, 480, 955, 1435, 2390 and 3980. A design temperature
                    ' above 500 reports BadDesT.
                    If SetPress <= 170 Then
                        ' Example: at design temperature 200, set pressure 170 with back pressure
                        ' 275 selects L1. Conventional Stainless Steel at the same temperature
                        ' keeps L1 up to 180.
                        If TotBackPress <= 275 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        If TotBackPress <= 275 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        If TotBackPress <= 275 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        ' Example: set pressure 1000 at design temperature 300 selects L5 here. At
                        ' design temperature 50 the same set pressure is in the L3 band with the
                        ' 275 ceiling.
                        If TotBackPress <= 720 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        If TotBackPress <= 720 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 2390 And SetPress <= 3980 Then
                        ' Example: design temperature 500 with set pressure 3980 selects L9. Set
                        ' pressure 3981 reports SetPTooHigh.
                        If TotBackPress <= 720 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 600 reports BadDesT for pilot Stainless Steel,
                    ' though conventional Stainless Steel accepts it.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Pilot Nickel / Copper Alloy runs only to 500, against 600 for the conventional
                ' subtree. It has six set pressure bands up to 3000, with ceilings of 275 and 720
                ' rather than 140.
                If (DesTemp >= -20 And DesTemp <= 500) Then
                    ' Example: set pressure 140 with back pressure 275 selects L1. The
                    ' conventional subtree would report BPHigh for this back pressure against its
                    ' 140 ceiling.
                    If SetPress <= 140 Then
                        If TotBackPress <= 275 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        If TotBackPress <= 275 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        If TotBackPress <= 275 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        ' Example: set pressure 1000 with back pressure 700 selects L5. The
                        ' conventional subtree reports SetPTooHigh for set pressure 1000, because
                        ' it stops at 720.
                        If TotBackPress <= 720 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        If TotBackPress <= 720 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        ' Example: set pressure 3000 selects L9, and set pressure 3001 reports
                        ' SetPTooHigh.
                        If TotBackPress <= 720 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 550 reports BadDesT here, while conventional
                    ' Nickel / Copper Alloy accepts up to 600.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Pilot Alloy 20 uses the same set pressure edges as Conventional Alloy 20 in both
                ' temperature bands. Only the ceilings differ: 275 below and 720 above.
                If (DesTemp >= -20 And DesTemp <= 100) Then
                    ' Example: set pressure 230 with back pressure 275 selects L1. Conventional
                    ' Alloy 20 would report BPHigh at 275, because its ceiling is 230.
                    If SetPress <= 230 Then
                        If TotBackPress <= 275 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        If TotBackPress <= 275 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        If TotBackPress <= 275 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        ' Example: set pressure 1500 with back pressure 650 selects L5. A
                        ' Conventional Alloy 20 valve at the same point caps back pressure at 600
                        ' and reports BPHigh.
                        If TotBackPress <= 720 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        If TotBackPress <= 720 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 3000 And SetPress <= 5000 Then
                        ' Example: set pressure 5000 with back pressure 720 selects L9. Set
                        ' pressure 5001 reports SetPTooHigh.
                        If TotBackPress <= 720 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                ElseIf (DesTemp > 100 And DesTemp <= 300) Then
                    ' Example: design temperature 200, set pressure 180 and back pressure 275
                    ' selects L1. Set pressure 181 moves to L2.
                    If SetPress <= 180 Then
                        If TotBackPress <= 275 Then
                            GoTo L1
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        If TotBackPress <= 275 Then
                            GoTo L2
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        If TotBackPress <= 275 Then
                            GoTo L3
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        If TotBackPress <= 720 Then
                            GoTo L5
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        If TotBackPress <= 720 Then
                            GoTo L7
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    ElseIf SetPress > 2330 And SetPress <= 3880 Then
                        ' Example: set pressure 3880 with back pressure 720 selects L9, and set
                        ' pressure 3881 reports SetPTooHigh.
                        If TotBackPress <= 720 Then
                            GoTo L9
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo L10
                        End If
                    Else
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                        GoTo L10
                    End If
                Else
                    ' Example: design temperature 301 or -21 reports BadDesT for pilot Alloy 20.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                    GoTo L10
                End If
            End If
        End If

' L0 is reached in two ways: by the explicit jump for an unknown conventional or bellows material,
' and by falling out of the If block. The GoTo L10 is required. Without it, execution would run on
' into L1 and report success with the smallest sizes.
L0:
        ' Unrec is the only message chosen after the If block rather than inside it. Every other
        ' failure sets its message beside the test that failed and skips L0 by jumping straight to
        ' L10.
        mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
        GoTo L10
L1:
        ' All four outputs are strings, not numbers. Every result keeps the 1.5 inch inlet. L1, L2
        ' and L3 give a 2 inch 150 outlet with inlet ratings of 150, 300 and 600.
        mValveInSize = "1.5"
        ' The inlet rating is held as text. Across L1 to L9 the values are 150, 300, 600, 900,
        ' 1500 and 2500, with each of the last three shared by a pair of labels.
        mValveInRating = "150"
        ' The outlet size is 2 for every label except L4, L6 and L8, which use 3.
        mValveOutSize = "2"
        ' The outlet rating is 150 for L1 to L3 and 300 for every later label.
        mValveOutRating = "150"
        ' Assigning to the function name sets the return value without leaving the function. The
        ' GoTo L11 that follows is what stops execution here.
        Orifice_F = True
        ' Without this jump, control would run through each later label, overwriting these fields.
        ' L10 would then blank everything and return False.
        GoTo L11
' L2 differs from L1 only in the inlet rating, 300 instead of 150.
L2:
        mValveInSize = "1.5"
        mValveInRating = "300"
        mValveOutSize = "2"
        mValveOutRating = "150"
        Orifice_F = True
        GoTo L11
' L3 raises the inlet rating to 600 and keeps the 2 inch 150 outlet.
L3:
        mValveInSize = "1.5"
        mValveInRating = "600"
        mValveOutSize = "2"
        mValveOutRating = "150"
        Orifice_F = True
        GoTo L11
' L4, L6 and L8 have a 3 inch 300 outlet and are selected only for Conventional and
' Balanced-Bellow valves.
L4:
        ' L4 is the first label with a 900 inlet. L5 repeats that inlet with the 2 inch outlet.
        mValveInSize = "1.5"
        mValveInRating = "900"
        mValveOutSize = "3"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11
' L5, L7 and L9 have a 2 inch 300 outlet and are selected only for Pilot Operated valves.
L5:
        mValveInSize = "1.5"
        mValveInRating = "900"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11
' L6 and L7 share the 1500 inlet and differ only in outlet size.
L6:
        mValveInSize = "1.5"
        mValveInRating = "1500"
        mValveOutSize = "3"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11
L7:
        mValveInSize = "1.5"
        mValveInRating = "1500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11
' L8 and L9 share the 2500 inlet, the highest rating this method returns.
L8:
        mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "3"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11
L9:
        mValveInSize = "1.5"
        mValveInRating = "2500"
        mValveOutSize = "2"
        mValveOutRating = "300"
        Orifice_F = True
        GoTo L11


' Every failure path sets mErrorMessage before arriving here; the Unrec case sets it at L0.
' Blanking all four fields means a False return never leaves a partial or earlier result behind.
L10:
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' This is the only assignment of False. Control then falls straight through into L11
        ' without a jump.
        Orifice_F = False
' L11 is the single exit for both outcomes; only the success labels jump here directly.
L11:

    End Function


End Class
