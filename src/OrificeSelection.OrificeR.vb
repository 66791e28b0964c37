Option Strict Off
Option Explicit On

Partial Public Class OrificeSelection

    '------------------------------------------------------------------
    'Select "Orifice" Size
    '------------------------------------------------------------------
    Private Function Orifice_R(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double, _
                               ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean

        'Function returns True if valve selection is successful, else False
        '********************************************************************
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            ' Checks run in a fixed order: valve type, then material, then design temperature
            ' band, then set pressure band, and total back pressure last. Only the first failing
            ' check is reported. For example, DesTemp 900 with carbon steel reports BadDesT even
            ' if the back pressure is also over its limit. Success writes the four size and rating
            ' fields and does not write mErrorMessage, so any text already there stays.
            If ValveMaterial = "Carbon Steel" Then
                ' Carbon steel spring valves have three temperature bands: -20 to 100 inclusive,
                ' above 100 to 450, and above 450 to 800. Anything below -20 or above 800 gets
                ' BadDesT. A NaN in DesTemp, SetPress or TotBackPress makes every comparison
                ' false, so it ends in BadDesT, SetPTooHigh or BPHigh respectively.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' SetPress has no lower bound, so zero or negative values also take this
                    ' lowest row. The top is strict: exactly 100 goes to the next row. For
                    ' example, SetPress 100, DesTemp 50, Conventional, back pressure 70 gives a
                    ' 6/300 inlet and a 10/150 outlet, and passes.
                    If SetPress < 100 Then
                        ' In every spring-loaded band of this method, the Conventional and
                        ' Balanced-Bellow rows give the same sizes, ratings and back pressure
                        ' limit. They are written out as separate twins, so a change to one row
                        ' has to be repeated in the other, or the two types will start to differ.
                        If ValveType = "Conventional" Then
                            ' For the spring-loaded types, the back pressure limit follows the
                            ' outlet size, not the inlet rating. Rows with outlet "8" allow up to
                            ' 60, and rows with outlet "10" allow up to 100. The limit is
                            ' inclusive: 60 passes here, while 60.5 fails with BPHigh.
                            If TotBackPress <= 60 Then
                                ' The selector is the constant 1 and the only clause is Case Else,
                                ' so the body always runs; the block adds no condition and only
                                ' groups the assignments. Exit Function inside it leaves the whole
                                ' method, not just the Select. Exit Select would only leave this
                                ' block and then fall through as the comment below describes.
                                Select Case 1 : Case Else
                                    ' Every row sets the inlet size to "6"; only the ratings and
                                    ' the outlet size vary. All four outputs are text, so a rating
                                    ' such as "300" is a string, not a number.
                                    mValveInSize = "6"
                                    ' Each row writes all four fields together: the inlet pair
                                    ' first, then the outlet pair, and the True result only after
                                    ' them. So a caller that reads the fields after a True return
                                    ' sees one complete row, never a mix with values left from an
                                    ' earlier call.
                                    mValveInRating = "150"
                                    ' Traced example: Conventional, Carbon Steel, DesTemp 20,
                                    ' SetPress 50, TotBackPress 40. The type and material tests
                                    ' pass, 20 lies in -20 to 100, 50 is below 100, and 40 is
                                    ' within 60. The result is inlet 6/150, outlet 8/150 and True.
                                    ' With TotBackPress 61 and the same other inputs, control
                                    ' takes the Else below instead.
                                    mValveOutSize = "8"
                                    ' Every row in the method, spring-loaded and pilot alike, sets
                                    ' the outlet rating to "150". Between rows only the inlet
                                    ' rating ("150", "300" or "600") changes, and for the spring
                                    ' types the outlet size ("8" or "10") changes too.
                                    mValveOutRating = "150"
                                    ' Exit Function is what ends a successful row. Without it,
                                    ' control would leave the If chain and run into the
                                    ' Unrecognized label at the end. That would overwrite
                                    ' mErrorMessage with the "Unrec" text, blank all four outputs
                                    ' and return False, even though a row matched.
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                ' ResourceManager.GetString returns Nothing when the key is not in
                                ' the resources. If the "BPHigh" entry is renamed or removed,
                                ' mErrorMessage becomes Nothing while the method still returns
                                ' False.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                ' The jump leaves all the nested If blocks at once. At this point
                                ' the temperature and set pressure have already matched a row, so
                                ' BPHigh always means a size row was found and only its back
                                ' pressure limit was exceeded. Example: SetPress 50, DesTemp 20,
                                ' TotBackPress 61 ends here.
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Traced example for the twin row: Balanced-Bellow, Carbon Steel,
                            ' DesTemp 0, SetPress 99.9, TotBackPress 60. The Conventional test
                            ' fails, this test passes, and 60 meets the inclusive limit. The
                            ' result is the same 6/150 inlet and 8/150 outlet that the
                            ' Conventional row above gives.
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    ' Orifice_R is the function's own name, used as its result
                                    ' variable. Assigning True sets the value to return, and Exit
                                    ' Function returns it at once. Every success path in the
                                    ' method makes this same assignment just before leaving.
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                ' The limit has no rounding or tolerance, so TotBackPress 60.01
                                ' lands here. A negative back pressure is below every limit in
                                ' this method and passes every back pressure test.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress >= 100 And SetPress < 230 Then
                        ' Strings are compared with the = operator. Under binary comparison, the
                        ' Visual Basic default, that test is exact and case-sensitive.
                        ' "conventional", or "Conventional" with a trailing space, fails the test
                        ' at the top of the method and ends in Unrecognized without reaching any
                        ' row.
                        If ValveType = "Conventional" Then
                            ' This row covers 100 up to, but not including, 230. Example:
                            ' Conventional, Carbon Steel, DesTemp 60, SetPress 150, TotBackPress
                            ' 100 gives inlet 6/300 and outlet 10/150. A back pressure that would
                            ' fail the 60 limit of the row above passes here.
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                ' Example that reaches this failure: Conventional, Carbon Steel,
                                ' DesTemp 40, SetPress 200, TotBackPress 120. The row is found,
                                ' but 120 exceeds 100, so BPHigh is stored and the block at the
                                ' end clears all four outputs.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress >= 230 And SetPress <= 300 Then
                        ' At exactly 230 the strict test of the row above fails and this row takes
                        ' over. So 229.99 gives a 300-rated inlet and 230 gives a 600-rated one.
                        ' The top of 300 is inclusive, and 300.01 falls through to SetPTooHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    ' The 600-rated row keeps the 10 outlet and the 100 back
                                    ' pressure limit of the row before it; the inlet rating is the
                                    ' only difference between the two upper rows.
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    ' This is the same set pressure table as the -20 to 100 band, with strict
                    ' breaks below 100 and 230 and an inclusive top of 300, repeated for above 100
                    ' up to 450.
                    If SetPress < 100 Then
                        ' DesTemp 100 exactly was taken by the band above, so 100.01 is the first
                        ' value here. This band's rows and outputs are identical to those of the
                        ' -20 to 100 band, so moving DesTemp across 100 does not change the result
                        ' for any set pressure or back pressure.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                ' The BPHigh message is the same resource text in every band and
                                ' row. It does not say which band or row matched or which limit
                                ' (60 or 100) was applied.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress >= 100 And SetPress < 230 Then
                        ' Example in this band: Conventional, Carbon Steel, DesTemp 300, SetPress
                        ' 100, TotBackPress 90. 100 fails the strict SetPress < 100 test and meets
                        ' this one, and 90 is within 100. The result is inlet 6/300 and outlet
                        ' 10/150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress >= 230 And SetPress <= 300 Then
                        ' The set pressure ceiling of 300 is the same in all three carbon steel
                        ' spring bands; no temperature raises or lowers it. Only the row breaks
                        ' move.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                ' Example that reaches this line: Balanced-Bellow, Carbon Steel,
                                ' DesTemp 450, SetPress 300, TotBackPress 100.5. 450 is the
                                ' inclusive top of this band, and 300 is the inclusive top of this
                                ' row. The back pressure then exceeds 100.
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' Above 450 the first break moves down to 80, and each row's upper bound
                    ' becomes inclusive. So 80 keeps the 150 inlet, 100 stays in the 80 to 100
                    ' row, and 230 stays in the 300-rated row. In the bands below 450, 230 takes
                    ' the 600 inlet instead.
                    If SetPress <= 80 Then
                        ' Zero and negative set pressures also fall into this row, because it has
                        ' no lower bound. That holds for the first row of every table in the
                        ' method.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Example: Balanced-Bellow, Carbon Steel, DesTemp 600, SetPress 75,
                            ' TotBackPress 55. The Conventional test fails and this one passes,
                            ' and 55 is within 60. The result is inlet 6/150 and outlet 8/150.
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 80 And SetPress <= 100 Then
                        ' This row has no valve type test. The outer test at the top of the method
                        ' already limits ValveType to Conventional or Balanced-Bellow, and both
                        ' get the same result. It is the only carbon steel row pairing a 300-rated
                        ' inlet with the 8 outlet, and it keeps the 60 back pressure limit of the
                        ' 8-outlet rows. Example: SetPress 90, back pressure 80 fails here with
                        ' BPHigh.
                        If TotBackPress <= 60 Then
                            ' Either spring type reaches this block. For example, DesTemp 700,
                            ' SetPress 95, TotBackPress 50 gives a 300-rated inlet with an 8/150
                            ' outlet for Conventional and Balanced-Bellow alike.
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            ' This row has a single BPHigh failure point shared by both spring
                            ' types, whereas the other carbon steel rows each have one per type.
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 100 And SetPress <= 230 Then
                        ' The test opens with SetPress > 100 because 100 itself belongs to the row
                        ' above in this band, while in the colder bands 100 starts the 300-rated
                        ' row. Example: DesTemp 500, SetPress 200, TotBackPress 100 gives inlet
                        ' 6/300 and outlet 10/150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' Example: Conventional, Carbon Steel, DesTemp 800 (the inclusive top of
                        ' this band), SetPress 250, TotBackPress 100 gives inlet 6/600 and outlet
                        ' 10/150. With DesTemp 800.01 the same inputs give BadDesT.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' "Chrome / Molybd." must match including the spaces and trailing period. It has
                ' one temperature band, 451 to 1000 inclusive; any value below 451 or above 1000
                ' gets BadDesT. There is no branch for this material under Pilot Operated, so a
                ' pilot valve of this material ends in Unrecognized.
                If DesTemp >= 451 And DesTemp <= 1000 Then
                    ' Only two set pressure rows exist for this material, and neither gives a
                    ' 150-rated inlet. Up to 100 inclusive gives a 300 inlet with an 8 outlet and
                    ' a back pressure limit of 60. Above 100 up to 300 gives a 600 inlet with a 10
                    ' outlet and a limit of 100.
                    If SetPress <= 100 Then
                        ' Example: Conventional, Chrome / Molybd., DesTemp 451, SetPress 100,
                        ' TotBackPress 60 gives inlet 6/300 and outlet 8/150. With DesTemp 450 and
                        ' the same values the result is BadDesT, because this material has no
                        ' lower band to fall back on.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 100 And SetPress <= 300 Then
                        ' SetPress 100.5 is the first value in this row. Example: Balanced-Bellow,
                        ' DesTemp 900, SetPress 250 gives inlet 6/600 and outlet 10/150 with
                        ' TotBackPress 100. With TotBackPress 101 it fails with BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' The low stainless band runs from -450 to -76 inclusive; anything above -76 uses
                ' the next band. ValveType is not tested inside, because both spring types share
                ' each row. Set pressure tops out at 200 here, below the 300 used in the warmer
                ' bands, so SetPress 210 gives SetPTooHigh.
                If DesTemp >= -450 And DesTemp <= -76 Then
                    ' The rows step at 55, 150 and 200, all inclusive at the top. For example, 55
                    ' keeps the 150 inlet, while 55.5 moves to the 300 inlet with the 10 outlet.
                    If SetPress <= 55 Then
                        ' Example: either spring type, DesTemp -300, SetPress 40, TotBackPress 60
                        ' gives inlet 6/150 and outlet 8/150. TotBackPress 60.5 with the same
                        ' values gives BPHigh.
                        If TotBackPress <= 60 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 55 And SetPress <= 150 Then
                        ' This row pairs a 300-rated inlet with the 10 outlet, so it takes the 100
                        ' back pressure limit, not 60.
                        If TotBackPress <= 100 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "10"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 150 And SetPress <= 200 Then
                        ' Example: DesTemp -100, SetPress 180, TotBackPress 100 gives inlet 6/600
                        ' and outlet 10/150. SetPress 200.5 in this band gives SetPTooHigh,
                        ' although the warmer stainless bands would accept it.
                        If TotBackPress <= 100 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "10"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > -76 And DesTemp <= 450 Then
                    ' From above -76 to 450, the row tops are inclusive (100, 230, 300). The
                    ' carbon steel bands below 450 break strictly below 100 and 230. Example:
                    ' SetPress 100 gives a 150 inlet here, but a 300 inlet for carbon steel at the
                    ' same temperature.
                    If SetPress <= 100 Then
                        ' DesTemp -76 belongs to the cold band above, so -75.5 is already in this
                        ' band. Example: Conventional, DesTemp -75.5, SetPress 100, TotBackPress
                        ' 60 gives inlet 6/150 and outlet 8/150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 100 And SetPress <= 230 Then
                        ' Example: Conventional, Stainless Steel, DesTemp 200, SetPress 230,
                        ' TotBackPress 90 gives inlet 6/300 and outlet 10/150. Carbon steel at the
                        ' same temperature would give a 600-rated inlet for SetPress 230.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' SetPress 300 is accepted and 300.01 gives SetPTooHigh, the same ceiling
                        ' as the carbon steel spring bands.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' Unlike carbon steel in the same temperature band, 80 to 230 is a single row
                    ' with a 300 inlet, a 10 outlet and a back pressure limit of 100. Example:
                    ' SetPress 90 with back pressure 80 passes here, but the same inputs fail with
                    ' BPHigh for carbon steel.
                    If SetPress <= 80 Then
                        ' Example: Conventional, Stainless Steel, DesTemp 700, SetPress 80,
                        ' TotBackPress 60 gives inlet 6/150 and outlet 8/150. At SetPress 80.01
                        ' the same inputs move to the next row, where the back pressure limit
                        ' becomes 100.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 80 And SetPress <= 230 Then
                        ' This row spans what carbon steel splits at 100, so SetPress 100 and
                        ' 100.01 both give the 300-rated inlet with the 10 outlet here.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' DesTemp 450.5 is the first value in this band. Example: DesTemp 450.5,
                        ' SetPress 260, TotBackPress 100 gives inlet 6/600 and outlet 10/150 for
                        ' either spring type.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Above 800 up to 1000, only set pressures up to 20 keep the 150 inlet. From
                    ' 20.5 up to 230 the inlet is 300-rated, and above 230 up to 300 it is
                    ' 600-rated.
                    If SetPress <= 20 Then
                        ' Stainless Steel and Chrome / Molybd. are the only spring materials
                        ' accepted above 800, and 1000 is the inclusive top for both. Example:
                        ' DesTemp 950, SetPress 20, TotBackPress 60 gives inlet 6/150 and outlet
                        ' 8/150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 20 And SetPress <= 230 Then
                        ' Example: Conventional, DesTemp 1000, SetPress 21, TotBackPress 100 gives
                        ' inlet 6/300 and outlet 10/150. The same set pressure at DesTemp 700
                        ' falls in the first row of that band and gives a 150-rated inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' In this band SetPress 230 still belongs to the row above, so 230.5 is
                        ' the first value of this row. Above 300 the result is SetPTooHigh, the
                        ' same ceiling as the other stainless bands above -76.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy spring valves have one band, -20 to 600 inclusive; 600.5
                ' or -21 gives BadDesT. The set pressure rows break at 100, 230 and 300, all
                ' inclusive at the top.
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' Example: Conventional, Nickel / Copper Alloy, DesTemp 600, SetPress 100,
                    ' TotBackPress 60 gives inlet 6/150 and outlet 8/150, since 100 is inclusive
                    ' here. This material has one band, so the same rows apply anywhere from -20
                    ' to 600.
                    If SetPress <= 100 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 100 And SetPress <= 230 Then
                        ' Example: Conventional, DesTemp -20, SetPress 150. With TotBackPress 100
                        ' it passes and gives inlet 6/300 and outlet 10/150. With TotBackPress
                        ' 100.5 it fails with BPHigh.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' This material has no rows above 300, so SetPress 310 gives SetPTooHigh
                        ' at every accepted temperature.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 spring valves accept only -20 to 300. The rows break at 100, 230 and
                ' 300, matching the Nickel / Copper Alloy table.
                If DesTemp >= -20 And DesTemp <= 300 Then
                    ' Example: Balanced-Bellow, Alloy 20, DesTemp 300, SetPress 90, TotBackPress
                    ' 55 takes the Balanced-Bellow twin below and gives inlet 6/150 and outlet
                    ' 8/150. DesTemp 301 with the same values gives BadDesT.
                    If SetPress <= 100 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 60 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "150"
                                    mValveOutSize = "8"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 100 And SetPress <= 230 Then
                        ' The Alloy 20 and Nickel / Copper Alloy spring tables are written out
                        ' separately, so editing one table leaves the other unchanged.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "300"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    ElseIf SetPress > 230 And SetPress <= 300 Then
                        ' Example: Conventional, Alloy 20, DesTemp 100, SetPress 231, TotBackPress
                        ' 99 gives inlet 6/600 and outlet 10/150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 100 Then
                                Select Case 1 : Case Else
                                    mValveInSize = "6"
                                    mValveInRating = "600"
                                    mValveOutSize = "10"
                                    mValveOutRating = "150"
                                    Orifice_R = True : Exit Function
                                End Select
                            Else
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                                GoTo Unsuccessful
                            End If
                        Else : GoTo Unrecognized
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            Else : GoTo Unrecognized
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot operated rows always give a 6 inlet and an 8/150 outlet; only the inlet rating
            ' changes with set pressure. The back pressure limit is 285 for carbon steel and 275
            ' for the other pilot materials, the same in every row of a material. Accepted
            ' materials here are Carbon Steel, Stainless Steel, Nickel / Copper Alloy and Alloy
            ' 20.
            If ValveMaterial = "Carbon Steel" Then
                ' This branch is reached only when ValveType is exactly "Pilot Operated".
                ' ValveType is not tested again anywhere in the pilot section, so each pilot row
                ' serves that one type. Pilot carbon steel accepts -20 to 500, split into two
                ' bands.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' This band uses strict tops, as in the carbon steel spring table. 285 exactly
                    ' takes the 300 inlet, 740 exactly takes the 600 inlet, and 915 is the last
                    ' accepted value. Example: SetPress 740, back pressure 200 gives a 6/600
                    ' inlet.
                    If SetPress < 285 Then
                        ' The pilot back pressure limit is fixed and not compared with the set
                        ' pressure. Example: DesTemp 50, SetPress 100, TotBackPress 250 passes and
                        ' gives inlet 6/150 and outlet 8/150, even though the back pressure
                        ' exceeds the set pressure.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Example: SetPress 284.99 stays in the 150-rated row above, and 285 lands
                        ' here with a 300-rated inlet. In every pilot carbon steel row,
                        ' TotBackPress 285 passes and 285.01 gives BPHigh.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress >= 740 And SetPress <= 915 Then
                        ' SetPress 915 passes here and 915.01 gives SetPTooHigh. This band is the
                        ' only pilot band with strict row tops, so its boundary values 285 and 740
                        ' go to the higher-rated row.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' Above 100 up to 500, the breaks are 170 and 600, inclusive at the top, and
                    ' the ceiling stays 915. 500 is the pilot carbon steel temperature limit;
                    ' 500.5 gives BadDesT, although carbon steel spring valves go up to 800.
                    If SetPress <= 170 Then
                        ' Example: DesTemp 300, SetPress 170, TotBackPress 200 gives inlet 6/150
                        ' and outlet 8/150. 170.5 moves to the 300-rated row.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        ' Example: DesTemp 400, SetPress 600, TotBackPress 285 gives inlet 6/300
                        ' and outlet 8/150. SetPress 650 would give a 600-rated inlet in this band
                        ' but a 300-rated one at DesTemp 80, where the break is 740.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 600 And SetPress <= 915 Then
                        ' The ceiling of 915 is the same in both carbon steel pilot bands; only
                        ' the two breaks move with temperature.
                        If TotBackPress <= 285 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless pilot valves use one cold band from -450 to 100, with inclusive breaks
                ' at 275, 720 and 885. Back pressure is limited to 275, not the 285 used for
                ' carbon steel.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' Example: DesTemp -450, SetPress 275, TotBackPress 275 gives inlet 6/150 and
                    ' outlet 8/150. Raising SetPress to 275.5 gives a 300-rated inlet instead, and
                    ' raising TotBackPress to 275.5 gives BPHigh.
                    If SetPress <= 275 Then
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        ' Example: DesTemp 0, SetPress 500, TotBackPress 100 gives inlet 6/300 and
                        ' outlet 8/150.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 720 And SetPress <= 885 Then
                        ' SetPress 885 is accepted and 885.5 gives SetPTooHigh, which is 30 below
                        ' the carbon steel pilot ceiling of 915.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' Above 100 up to 500, the breaks move to 170 and 480, with the same ceiling
                    ' of 885. Example: SetPress 500 gives a 300 inlet in the colder band but a 600
                    ' inlet here.
                    If SetPress <= 170 Then
                        ' DesTemp 100 stays in the cold band, so 100.5 is the first value in this
                        ' one. Example: DesTemp 250, SetPress 170, TotBackPress 100 gives inlet
                        ' 6/150 and outlet 8/150.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        ' Example: DesTemp 450, SetPress 480, TotBackPress 275 gives inlet 6/300
                        ' and outlet 8/150; SetPress 480.5 moves to the 600-rated row.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 480 And SetPress <= 885 Then
                        ' Above 500, stainless pilot valves get BadDesT, even though stainless
                        ' spring valves are accepted up to 1000.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy pilot valves have a single band from -20 to 500. The
                ' breaks are 140, 360 and 720, inclusive at the top; anything above 720 gives
                ' SetPTooHigh.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    ' Example: DesTemp 500, SetPress 140, TotBackPress 275 gives inlet 6/150 and
                    ' outlet 8/150. DesTemp -21 gives BadDesT whatever the pressures.
                    If SetPress <= 140 Then
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' Because this material has one pilot band, SetPress 360 gives a 300-rated
                        ' inlet and 360.5 a 600-rated inlet at every accepted temperature.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' At 720, this is the lowest set pressure ceiling of any pilot table in
                        ' the method. SetPress 721 gives SetPTooHigh here, but each of the other
                        ' pilot materials accepts it in at least one of its temperature bands.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 pilot valves from -20 to 100 accept up to 1200, the highest set
                ' pressure in this method. The breaks are 230 and 600.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' Example: DesTemp 20, SetPress 230, TotBackPress 275 gives inlet 6/150 and
                    ' outlet 8/150; 230.5 moves to the 300-rated row.
                    If SetPress <= 230 Then
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        ' Example: DesTemp 100, SetPress 600, TotBackPress 200 gives inlet 6/300.
                        ' At DesTemp 100.5 the same inputs give a 600-rated inlet, because the
                        ' warmer band breaks at 465.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' SetPress 1200 passes and 1200.5 gives SetPTooHigh. Example: DesTemp 60,
                        ' SetPress 1000, TotBackPress 275 gives inlet 6/600 and outlet 8/150.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' Above 100 up to 300, the breaks drop to 180 and 465 and the ceiling to 930.
                    ' Anything above 300 gives BadDesT.
                    If SetPress <= 180 Then
                        ' DesTemp 100.5 is the first value in this band. Example: DesTemp 200,
                        ' SetPress 180, TotBackPress 100 gives inlet 6/150 and outlet 8/150.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' One range where the two Alloy 20 pilot bands differ is 465.5 to 600: it
                        ' gives a 300-rated inlet in the colder band and a 600-rated inlet here.
                        ' SetPress 300 gives a 300-rated inlet in both.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' SetPress 930 passes and 930.5 gives SetPTooHigh here, while the colder
                        ' band accepts set pressures up to 1200 with a 600-rated inlet.
                        If TotBackPress <= 275 Then
                            Select Case 1 : Case Else
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Orifice_R = True : Exit Function
                            End Select
                        Else
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            GoTo Unsuccessful
                        End If
                    Else : mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh") : GoTo Unsuccessful
                    End If
                Else : mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT") : GoTo Unsuccessful
                End If
            Else : GoTo Unrecognized
            End If
        Else : GoTo Unrecognized
        End If
' This label must stay directly above Unsuccessful. The "Unrec" path sets its message here and
' then falls through into the clearing block. Paths that already set a specific message (BPHigh,
' SetPTooHigh, BadDesT) jump straight to Unsuccessful and skip this line, so their text is kept.
Unrecognized:
        ' One message covers an unknown ValveType, an unknown material, and a material that has no
        ' branch for the given valve type. The text does not say which of these happened.
        mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
' Every failure ends here, whatever the reason. All four outputs are reset to empty strings, so a
' False result never comes with sizes or ratings left over from an earlier successful call.
Unsuccessful:
        ' The outputs are set to empty strings, not Nothing, so code that reads them after a
        ' failure gets zero-length text rather than a null reference.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        ' Clearing runs for BPHigh too. A valve whose row was found but whose back pressure failed
        ' reports no sizes at all, not the sizes of that row.
        mValveOutRating = ""
        ' The return value is the only success flag. The size and rating fields are empty strings
        ' after any failure, so they are only meaningful when this is True.
        Orifice_R = False

    End Function

End Class
