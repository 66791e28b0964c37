Partial Public Class OrificeSelection

#Region "Calculations for Orifice and Flange Sizing"


    ''' <summary>
    ''' Picks flange sizes and pressure classes for a relief valve from five inputs. On success
    ''' it returns True and sets mValveInSize, mValveInRating, mValveOutSize and
    ''' mValveOutRating. On failure it returns False, sets mErrorMessage from a resource string
    ''' and sets all four results to "". Every success path sets the inlet size to "6" and the
    ''' outlet size to "8"; only the two ratings vary. Success paths never write mErrorMessage,
    ''' so the Boolean result is the only reliable sign of success.
    ''' </summary>
    Public Function Orifice_Q(ByVal SetPress As Double, ByVal DesTemp As Double, ByVal TotBackPress As Double,
                              ByVal ValveType As String, ByVal ValveMaterial As String) As Boolean
        ' Conventional and Balanced-Bellow share one table per material. Within a set pressure
        ' band they get identical ratings, and their back pressure limits differ only where
        ' the inlet class is 150. There Balanced-Bellow is held to 70 against 115 for
        ' Conventional. Any other type string goes on to the Pilot Operated test and, failing
        ' that, to the block at the end.
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then

            ' The material is matched against exact literals, including the spaces and
            ' punctuation in "Chrome / Molybd." and "Nickel / Copper Alloy". A string that
            ' matches none of the five reaches the Else at the end of this chain and gets
            ' "Unrec".
            If ValveMaterial = "Carbon Steel" Then
                ' Carbon steel has two temperature bands: -20 to 450 inclusive, and above 450
                ' up to 800. A temperature below -20 or above 800 gets "BadDesT". So does NaN,
                ' because every comparison with NaN is False.
                If DesTemp >= -20 And DesTemp <= 450 Then
                    ' In this temperature band the set pressure bands include their lower
                    ' edge. 165 goes to class 300, 300 goes to class 600, and above 600 is
                    ' too high. Most other bands include their upper edge instead, so boundary
                    ' values fall differently from one table to the next. Nothing bounds the
                    ' set pressure from below, so zero or negative values take class 150.
                    If SetPress < 165 Then
                        ' The outer test guarantees that one of these two branches matches, so
                        ' this block always returns and never falls through to the end.
                        If ValveType = "Conventional" Then
                            ' Conventional valves are held to a total back pressure of 115 at
                            ' every set pressure in this table. Negative back pressure passes,
                            ' because only the upper limit is tested.
                            If TotBackPress <= 115 Then
                                ' Worked example: Conventional, carbon steel, set pressure 100,
                                ' temperature 200, back pressure 50. The temperature lies in -20
                                ' to 450, 100 is below 165, and 50 is within 115, so this branch
                                ' writes 6, 150, 8 and 150. All four result fields are written
                                ' before the Return. After a True result they therefore describe
                                ' this call alone and never mix with values from an earlier call.
                                mValveInSize = "6"
                                ' Sizes and ratings are stored as text, not numbers, in every
                                ' assignment of this function. A caller that needs to compare or
                                ' compute with them must convert them first.
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                ' The Return ends the function at once, and nothing after a
                                ' branch's Return runs. That is why each branch writes all four
                                ' fields itself instead of relying on shared code further down.
                                Return True
                            Else
                                ' Every failure path sets the message first and then blanks
                                ' all four results. A caller that ignores the return value
                                ' therefore sees empty strings, never sizes left over from an
                                ' earlier call. The keys "BPHigh", "SetPTooHigh", "BadDesT"
                                ' and "Unrec" must exist in the project resources;
                                ' ResourceManager.GetString returns Nothing for a missing key.
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                ' Reached when a Conventional back pressure exceeds 115. The
                                ' boundary value 115 passes because the test uses <=, while 115.01
                                ' lands here. A NaN back pressure also lands here, since a <=
                                ' comparison with NaN is False.
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' With a class 150 inlet, Balanced-Bellow allows only 70 of back
                            ' pressure. Example: set pressure 100, temperature 200, back
                            ' pressure 90. Conventional returns 6 at 150 and 8 at 150, but
                            ' Balanced-Bellow gets "BPHigh".
                            If TotBackPress <= 70 Then
                                ' Worked example at the edge: Balanced-Bellow, set pressure 100,
                                ' temperature 200, back pressure exactly 70. The <= test lets 70
                                ' through and gives 6 at 150 and 8 at 150. A back pressure of 70.1
                                ' fails with BPHigh.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                ' Back pressures above 70 up to 115 fail here for Balanced-Bellow,
                                ' although Conventional accepts them at the same set pressure and
                                ' temperature. The same BPHigh key serves every back pressure
                                ' failure in the function, so the message alone does not show
                                ' which limit applied.
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress >= 165 And SetPress < 300 Then
                        ' This band covers 165 up to but not including 300. The inlet moves to
                        ' class 300 while the outlet stays at class 150.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 200, temperature 300, back pressure
                                ' 100. 200 fails the < 165 test and passes 165 <= 200 < 300, and
                                ' 100 is within 115, so the result is 6 at 300 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Once the inlet reaches class 300, Balanced-Bellow gets the same
                            ' 115 limit as Conventional. Its 70 limit applies only in the
                            ' class 150 bands.
                            If TotBackPress <= 115 Then
                                ' Raising the set pressure into this band can turn a
                                ' Balanced-Bellow failure into a success. Example at temperature
                                ' 200 with back pressure 100: set pressure 160 gives BPHigh,
                                ' because the class 150 band allows only 70. Set pressure 170
                                ' lands here and returns 6 at 300 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                ' Balanced-Bellow back pressures above 115, or NaN, end here with
                                ' BPHigh. At this inlet class the two valve types fail on exactly
                                ' the same inputs.
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress >= 300 And SetPress <= 600 Then
                        ' This band covers 300 up to and including 600 and gives a class
                        ' 600 inlet. The outlet stays at class 150 throughout the Conventional
                        ' and Balanced-Bellow tables.
                        If ValveType = "Conventional" Then
                            ' The band tests use VB's And and Or, which evaluate both operands,
                            ' unlike AndAlso and OrElse. With the plain Double and String
                            ' comparisons used throughout, that changes no result.
                            If TotBackPress <= 115 Then
                                ' Worked example at both edges: set pressure 600, temperature 450,
                                ' back pressure 115. Each test is inclusive at these values, so
                                ' the result is 6 at 600 and 8 at 150. Set pressure 600.5 at the
                                ' same temperature falls to SetPTooHigh instead.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                ' Balanced-Bellow example: set pressure 450, temperature 0, back
                                ' pressure 110 gives 6 at 600 and 8 at 150, the same result
                                ' Conventional gets.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for a set pressure above 600. It is also reached for
                        ' NaN, which fails all three band tests.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' The checks run in a fixed order: material, then temperature, then set
                        ' pressure, and only then valve type and back pressure. So SetPTooHigh
                        ' wins over BPHigh. Example: set pressure 650 with back pressure 500 at
                        ' temperature 100 gives SetPTooHigh, not BPHigh, for either valve type.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' Above 450 the class 150 band ends at 80 rather than at 165. It includes
                    ' its upper edge: 80 stays at class 150, while 80.5 moves to class 300.
                    ' The higher bands end at 300 and at 600, both inclusive, so 600 itself is
                    ' accepted here but not in the band below 450.
                    If SetPress <= 80 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 80 at temperature 600 with back
                                ' pressure 100 returns 6 at 150 and 8 at 150. Crossing 450 in
                                ' temperature can raise the inlet class. Set pressure 100 gives
                                ' class 150 at temperature 400 but class 300 at temperature 600.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 70 Then
                                ' Balanced-Bellow example in this narrower band: set pressure 50,
                                ' temperature 700, back pressure 60 returns 6 at 150 and 8 at 150.
                                ' Back pressure 80 gives BPHigh here but passes at set pressure
                                ' 90, which moves the inlet to class 300 and its 115 limit.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 300 Then
                        ' Covers set pressures above 80 up to and including 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 165 at temperature 500 with back
                                ' pressure 100. 165 fails <= 80 and passes the > 80 and <= 300
                                ' test, giving 6 at 300 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 300 And SetPress <= 600 Then
                        ' Covers set pressures above 300 up to and including 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example at the top edge: set pressure 600, temperature
                                ' 800, back pressure 100. Both 600 and 800 are inclusive here, so
                                ' the result is 6 at 600 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 600, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' Example: set pressure 700 at temperature 500 reaches this branch. The
                        ' set pressure check runs before the valve type is examined, so both
                        ' spring valve types get the same SetPTooHigh.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached for a design temperature below -20, above 800, or NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' Temperature errors take precedence over set pressure and back pressure
                    ' errors. Example: carbon steel at temperature 900 with set pressure 1000
                    ' gives BadDesT, not SetPTooHigh. The ends -20 and 800 are accepted, while
                    ' 800.1 lands here.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Chrome / Molybd." Then
                ' Chrome / Molybd. is accepted only from 451 to 1000. Every temperature below
                ' 451 gets "BadDesT", and that includes values between 450 and 451 such as
                ' 450.5, which neither band covers.
                If DesTemp >= 451 And DesTemp <= 800 Then
                    ' This material has no class 150 inlet; its lowest inlet class is 300.
                    ' That is why Balanced-Bellow here keeps the 115 limit and has no 70 tier.
                    ' Up to 165 inclusive gives class 300, and above 165 up to 600 gives class
                    ' 600.
                    If SetPress <= 165 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 50 at temperature 600 with back
                                ' pressure 100. Chrome / Molybd. gives 6 at 300 and 8 at 150.
                                ' Carbon steel with the same inputs gives class 150, since 50 lies
                                ' within its 80 band.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                ' Balanced-Bellow example: set pressure 50, temperature 600, back
                                ' pressure 100 succeeds here with 6 at 300 and 8 at 150. The same
                                ' inputs with carbon steel give BPHigh, because there the class
                                ' 150 inlet brings the 70 limit.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 165 And SetPress <= 600 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 400 at temperature 700 with back
                                ' pressure 100 lies above 165 and within 600, so the result is 6
                                ' at 600 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 600, or NaN, in the 451 to 800 range.
                        ' Above 800 the ceiling drops further, to 430.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If

                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Same class 300 band as the lower temperature range: up to and including
                    ' 165.
                    If SetPress <= 165 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 165 at temperature 900 with back
                                ' pressure 115 returns 6 at 300 and 8 at 150. The class 300 band
                                ' is the same at 700 and at 900; only the ceiling of the next band
                                ' changes.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 165 And SetPress <= 430 Then
                        ' Covers set pressures above 165 up to and including 430.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Crossing 800 in temperature lowers the set pressure ceiling from
                                ' 600 to 430. Example: set pressure 500 returns 6 at 600 and 8 at
                                ' 150 at temperature 700, but SetPTooHigh at temperature 900. Set
                                ' pressure 430 at 900 still lands here.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 430, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below 451, above 1000, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' Example: Chrome / Molybd. at temperature 450 gets BadDesT here, although
                    ' carbon steel and stainless steel accept 450. The upper end 1000 is accepted,
                    ' while 1000.5 lands here.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless steel reaches down to -450, far below the -20 floor of the other
                ' materials. Its bands are -450 to 450, above 450 to 800, and above 800 to
                ' 1000.
                If DesTemp >= -450 And DesTemp <= 450 Then
                    ' Here the class 150 band includes 165 itself. Carbon steel in the same
                    ' temperature range sends 165 to class 300.
                    If SetPress <= 165 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: stainless steel at temperature -300, set
                                ' pressure 165, back pressure 100 returns 6 at 150 and 8 at 150.
                                ' Carbon steel rejects -300 with BadDesT before it looks at the
                                ' set pressure.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Balanced-Bellow again gets the 70 limit here, because the inlet
                            ' is class 150.
                            If TotBackPress <= 70 Then
                                ' Balanced-Bellow example: set pressure 165 at temperature 0 with
                                ' back pressure 70 returns 6 at 150 and 8 at 150. Back pressure 71
                                ' fails here. Set pressure 166 with the same back pressure moves
                                ' to class 300 and passes.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 165 And SetPress <= 300 Then
                        ' Covers set pressures above 165 up to and including 300, with a class
                        ' 300 inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 200 at temperature 100 with back
                                ' pressure 110 returns 6 at 300 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 300 And SetPress <= 600 Then
                        ' Covers set pressures above 300 up to and including 600, with a class
                        ' 600 inlet.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 500 at temperature 400 with back
                                ' pressure 115 returns 6 at 600 and 8 at 150. Set pressure 600
                                ' itself is also accepted in this band.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for stainless steel from -450 to 450 when the set pressure is
                        ' above 600 or NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If

                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    ' As with carbon steel, above 450 the class 150 band narrows to 80
                    ' inclusive.
                    If SetPress <= 80 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 80 at temperature 600 with back
                                ' pressure 100 returns 6 at 150 and 8 at 150. Set pressure 100 at
                                ' the same temperature moves to class 300, although at temperature
                                ' 400 it would still be class 150.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 70 Then
                                ' The Balanced-Bellow 70 limit holds here too. Set pressure 60 at
                                ' temperature 500 passes with back pressure 70 and fails with back
                                ' pressure 75.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 80 And SetPress <= 300 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 250 at temperature 700 with back
                                ' pressure 100 returns 6 at 300 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 300 And SetPress <= 600 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 550 at temperature 700 with back
                                ' pressure 90 returns 6 at 600 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for stainless steel from above 450 to 800 when the set pressure
                        ' is above 600 or NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If

                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    ' Above 800 the class 150 band covers set pressures only up to 20.
                    ' Example: set pressure 25 at temperature 900 gives a class 300 inlet,
                    ' while the same pressure at 700 gives class 150.
                    If SetPress <= 20 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                ' Worked example: set pressure 20 at temperature 900 with back
                                ' pressure 100 returns 6 at 150 and 8 at 150. Set pressure 20.5 at
                                ' the same temperature moves to class 300.
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' The 70 limit for Balanced-Bellow applies even in this narrow
                            ' class 150 band.
                            If TotBackPress <= 70 Then
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                ' Example: set pressure 10 at temperature 950 with back pressure
                                ' 80 gives BPHigh here for Balanced-Bellow. Conventional gets 6 at
                                ' 150 and 8 at 150 from the same inputs.
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 20 And SetPress <= 300 Then
                        ' Covers set pressures above 20 up to and including 300.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 150 at temperature 900 with back
                                ' pressure 100 returns 6 at 300 and 8 at 150. At temperature 700
                                ' the same set pressure is also class 300, since it exceeds 80.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 300 And SetPress <= 600 Then
                        ' Covers set pressures above 300 up to and including 600.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 600 at temperature 1000 with back
                                ' pressure 115 passes every test inclusively and returns 6 at 600
                                ' and 8 at 150. Stainless steel keeps the 600 ceiling above 800,
                                ' while Chrome / Molybd. drops to 430.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 600, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below -450, above 1000, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' Example: stainless steel at temperature -460 or 1010 gets BadDesT. The ends
                    ' -450 and 1000 are accepted.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy has a single temperature band, -20 to 600. Every
                ' temperature above 600 gets "BadDesT".
                If DesTemp >= -20 And DesTemp <= 600 Then
                    ' The bands here are 140, 360 and 720, all inclusive. The class 600 band
                    ' reaches 720, higher than the 600 ceiling of the other materials in this
                    ' table.
                    If SetPress <= 140 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: Nickel / Copper Alloy at temperature 500, set
                                ' pressure 140, back pressure 100 returns 6 at 150 and 8 at 150.
                                ' Unlike carbon steel and stainless steel, this material's bands
                                ' do not change as the temperature crosses 450.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Class 150 inlet, so Balanced-Bellow is held to 70.
                            If TotBackPress <= 70 Then
                                ' Balanced-Bellow example: set pressure 140 at temperature 100
                                ' passes with back pressure 70 and fails with 90. Set pressure 150
                                ' moves the inlet to class 300, where 90 passes.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        ' Covers set pressures above 140 up to and including 360.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 360 at temperature 300 with back
                                ' pressure 100 returns 6 at 300 and 8 at 150. Carbon steel,
                                ' stainless steel and Alloy 20 place 360 in their class 600 band
                                ' at this temperature.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' Covers set pressures above 360 up to and including 720.
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 700 at temperature 0 with back
                                ' pressure 115 returns 6 at 600 and 8 at 150. Carbon steel,
                                ' stainless steel and Alloy 20 reject that set pressure with
                                ' SetPTooHigh at this temperature.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 720, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Example: Nickel / Copper Alloy at temperature 650 gets BadDesT here,
                    ' although stainless steel accepts 650. The ends -20 and 600 are accepted, and
                    ' NaN also lands here.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 accepts only -20 to 300. Within that range it uses the same 165,
                ' 300 and 600 bands as stainless steel below 450.
                If DesTemp >= -20 And DesTemp <= 300 Then
                    If SetPress <= 165 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: Alloy 20 at temperature 250, set pressure 165,
                                ' back pressure 100 returns 6 at 150 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' Class 150 inlet, so Balanced-Bellow is held to 70.
                            If TotBackPress <= 70 Then
                                ' Balanced-Bellow example: set pressure 100 at temperature 50
                                ' passes with back pressure 70 and gives BPHigh with back pressure
                                ' 80.
                                mValveInSize = "6"
                                mValveInRating = "150"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 165 And SetPress <= 300 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 300 at temperature 200 with back
                                ' pressure 100 returns 6 at 300 and 8 at 150. 300 is the inclusive
                                ' top of this band.
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "300"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    ElseIf SetPress > 300 And SetPress <= 600 Then
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 115 Then
                                ' Worked example: set pressure 301 at temperature 200 with back
                                ' pressure 100 returns 6 at 600 and 8 at 150.
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 115 Then
                                mValveInSize = "6"
                                mValveInRating = "600"
                                mValveOutSize = "8"
                                mValveOutRating = "150"
                                Return True
                            Else
                                mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                                mValveInSize = ""
                                mValveInRating = ""
                                mValveOutSize = ""
                                mValveOutRating = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Reached for set pressures above 600, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Example: Alloy 20 at temperature 350 gets BadDesT here, although carbon
                    ' steel accepts 350. The ends -20 and 300 are accepted, and NaN also lands
                    ' here.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            Else
                ' Only Conventional and Balanced-Bellow valves with an unlisted material reach
                ' this Else. Pilot Operated valves with an unlisted material reach the block
                ' at the end of the function instead. Both give "Unrec".
                mErrorMessage = (My.Resources.ResourceManager.GetString("Unrec"))
                ' Matching uses the = operator on strings. A value with a trailing space or
                ' different punctuation, such as "Chrome/Molybd.", ends here. Whether letter case
                ' matters follows the project's Option Compare setting.
                mValveInSize = ""
                mValveInRating = ""
                mValveOutSize = ""
                mValveOutRating = ""
                Return False
            End If
        ElseIf ValveType = "Pilot Operated" Then
            ' Pilot Operated valves have no split between valve types. Each material has a
            ' single back pressure limit for the class 150 outlet: 285 for carbon steel and
            ' 275 for the rest. The highest set pressures, and in some tables a back pressure
            ' above that limit, move the outlet to class 300. There is no branch for "Chrome /
            ' Molybd.".
            If ValveMaterial = "Carbon Steel" Then
                ' Carbon steel pilot bands are -20 to 100 inclusive, and above 100 to 500. The
                ' set pressure limits are far higher than in the spring valve tables.
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' These bands include their lower edge, like carbon steel at low
                    ' temperature above. 285 goes to class 300, 740 to class 600, and 1330 to
                    ' the top band; above 1480 is too high. Zero or negative set pressures
                    ' take class 150.
                    If SetPress < 285 Then
                        If TotBackPress <= 285 Then
                            ' Worked example: Pilot Operated, carbon steel, temperature 50, set
                            ' pressure 200, back pressure 250 returns 6 at 150 and 8 at 150. A
                            ' Conventional valve with the same inputs gets BPHigh, since its limit
                            ' is 115. The valve type is not consulted again inside the pilot
                            ' branch.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            ' Reached when the back pressure is above 285 or NaN. 285 itself
                            ' passes.
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        ' Covers 285 up to but not including 740.
                        If TotBackPress <= 285 Then
                            ' Worked example: set pressure 285 at temperature 0 with back pressure
                            ' 200 fails the < 285 test and lands here, returning 6 at 300 and 8 at
                            ' 150.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress >= 740 And SetPress < 1330 Then
                        ' Covers 740 up to but not including 1330. A back pressure above 285
                        ' fails in this band. Unlike the band above 100, the outlet does not
                        ' step up to class 300 here.
                        If TotBackPress <= 285 Then
                            ' Worked example: set pressure 1000 at temperature 80 with back
                            ' pressure 285 returns 6 at 600 and 8 at 150. With back pressure 300
                            ' the same inputs give BPHigh. Above temperature 100 they give 6 at
                            ' 600 and 8 at 300 instead.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress >= 1330 And SetPress <= 1480 Then
                        ' In the top band the outlet is always class 300 and the back pressure
                        ' may reach 740. A class 150 outlet is never chosen here, even for low
                        ' back pressure. Example: set pressure 1400 with back pressure 100
                        ' gives 6 at 600 and 8 at 300.
                        If TotBackPress <= 740 Then
                            ' Back pressure 740 passes and 740.5 fails. Set pressure 1330 itself
                            ' enters this band, while 1329.9 stays in the band below with its 285
                            ' back pressure limit.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 1480, or NaN, at temperatures from -20
                        ' to 100.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' Above 100 the bands switch to including their upper edge: 170, 600 and
                    ' 1200. There is no separate top band in this range.
                    If SetPress <= 170 Then
                        If TotBackPress <= 285 Then
                            ' Worked example: temperature 300, set pressure 170, back pressure 100
                            ' returns 6 at 150 and 8 at 150. Crossing 100 in temperature can raise
                            ' the inlet class. Set pressure 200 is class 150 at temperature 80 but
                            ' class 300 at temperature 300.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        If TotBackPress <= 285 Then
                            ' Worked example: set pressure 600 at temperature 400 with back
                            ' pressure 285 returns 6 at 300 and 8 at 150. 600 is the inclusive top
                            ' of this band.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Between 600 and 1200 the outlet class follows the back pressure. Up
                        ' to 285 the outlet is class 150.
                        If TotBackPress <= 285 Then
                            ' Both steps of this band keep the inlet at 6 and class 600; only the
                            ' outlet class follows the back pressure. Example: set pressure 1000
                            ' at temperature 300 with back pressure exactly 285 returns 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        ElseIf TotBackPress <= 740 Then
                            ' This test is reached only when the back pressure is already above
                            ' 285, so no lower bound is written. Example: set pressure 1000 at
                            ' temperature 300 with back pressure 500 returns 6 at 600 and 8 at
                            ' 300. NaN fails both tests and falls to BPHigh.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 1200, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' Crossing 100 in temperature lowers the set pressure ceiling from 1480 to
                        ' 1200. Example: set pressure 1400 at temperature 80 returns 6 at 600 and
                        ' 8 at 300, but at temperature 300 it lands here with SetPTooHigh.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below -20, above 500, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Stainless Steel" Then
                ' Stainless steel pilot bands are -450 to 100 inclusive, and above 100 to 500.
                If DesTemp >= -450 And DesTemp <= 100 Then
                    ' The bands 275, 720, 1285 and 1440 all include their upper edge. Back
                    ' pressure is limited to 275 everywhere except the top band.
                    If SetPress <= 275 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: Pilot Operated stainless steel at temperature -200,
                            ' set pressure 275, back pressure 275 returns 6 at 150 and 8 at 150.
                            ' Unlike the carbon steel pilot table, the edge value stays in the
                            ' lower band.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 720 at temperature 50 with back
                            ' pressure 200 returns 6 at 300 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 720 And SetPress <= 1285 Then
                        ' Covers set pressures above 720 up to and including 1285. A back
                        ' pressure above 275 fails here, with no class 300 outlet step.
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 1285 at temperature 50 with back
                            ' pressure 275 returns 6 at 600 and 8 at 150. Back pressure 280 gives
                            ' BPHigh here. Set pressure 1290 with the same back pressure of 280
                            ' lands in the top band and passes.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 1285 And SetPress <= 1440 Then
                        ' The top band runs above 1285 up to 1440. It always gives a class 300
                        ' outlet and allows back pressure up to 720.
                        If TotBackPress <= 720 Then
                            ' Example: set pressure 1300 at temperature 50 with back pressure 700
                            ' returns 6 at 600 and 8 at 300. Back pressure 721 gives BPHigh.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 1440, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    ' Above 100 the bands are 170, 480 and 955, with no separate top band. The
                    ' class 300 outlet comes only from the back pressure step in the highest
                    ' band.
                    If SetPress <= 170 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: temperature 300, set pressure 170, back pressure 100
                            ' returns 6 at 150 and 8 at 150. The 275 back pressure limit is the
                            ' same as below 100.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 480 at temperature 400 with back
                            ' pressure 275 returns 6 at 300 and 8 at 150. Back pressure 276 gives
                            ' BPHigh, since this band has no class 300 outlet step.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        ' Covers set pressures above 480 up to and including 955.
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 955 at temperature 400 with back
                            ' pressure 275 returns 6 at 600 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        ElseIf TotBackPress > 275 And TotBackPress <= 720 Then
                            ' The > 275 part repeats what the failed first test already ensures,
                            ' so only the 720 bound decides. Example: set pressure 600 at
                            ' temperature 300 with back pressure 500 returns 6 at 600 and 8 at
                            ' 300.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            ' Reached when the back pressure is above 720 or NaN.
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 955, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' Example: set pressure 1000 with back pressure 100 returns 6 at 600 and 8
                        ' at 150 at temperature 50, but lands here at temperature 300.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below -450, above 500, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' The ends -450 and 500 are accepted. Above 500 there is no pilot stainless
                    ' band, although the stainless steel spring valve table reaches 1000.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then
                ' Nickel / Copper Alloy pilot valves have a single band, -20 to 500. The set
                ' pressure bands are 140, 360 and 720, the same as for the spring valves of
                ' this material.
                If DesTemp >= -20 And DesTemp <= 500 Then
                    If SetPress <= 140 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: Nickel / Copper Alloy pilot at temperature 400, set
                            ' pressure 140, back pressure 275 returns 6 at 150 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 300 at temperature 200 with back
                            ' pressure 250 returns 6 at 300 and 8 at 150. The spring valve table
                            ' gives the same inlet class here but rejects back pressure 250.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        ' In the highest band the outlet is class 150 up to a back pressure of
                        ' 275, then class 300 up to 720.
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 500 at temperature 0 with back pressure
                            ' 200 returns 6 at 600 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        ElseIf TotBackPress > 275 And TotBackPress <= 720 Then
                            ' Example: set pressure 700 at temperature 0 with back pressure 300
                            ' returns 6 at 600 and 8 at 300. With back pressure 730 it falls to
                            ' BPHigh. The > 275 part only restates the failed first test.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 720, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below -20, above 500, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' Example: temperature 550 gives BadDesT here, although the Nickel / Copper
                    ' Alloy spring valve table accepts temperatures up to 600.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            ElseIf ValveMaterial = "Alloy 20" Then
                ' Alloy 20 pilot bands are -20 to 100 inclusive, and above 100 to 300. Every
                ' temperature above 300 gets "BadDesT".
                If DesTemp >= -20 And DesTemp <= 100 Then
                    ' The bands are 230, 600 and 1200, all including their upper edge.
                    If SetPress <= 230 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: Alloy 20 pilot at temperature 50, set pressure 230,
                            ' back pressure 200 returns 6 at 150 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 600 at temperature 80 with back
                            ' pressure 275 returns 6 at 300 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        ' Covers set pressures above 600 up to and including 1200. The outlet
                        ' is class 150 up to a back pressure of 275, then class 300 up to 720.
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 1000 at temperature 50 with back
                            ' pressure 100 returns 6 at 600 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        ElseIf TotBackPress > 275 And TotBackPress <= 720 Then
                            ' Example: set pressure 1000 at temperature 50 with back pressure 400
                            ' returns 6 at 600 and 8 at 300. Back pressure 725 gives BPHigh.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 1200, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' Example: set pressure 1250 at temperature 50 lands here. This table has
                        ' no top band like the carbon steel and stainless steel pilot tables have
                        ' below 100.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    ' Above 100 the bands narrow to 180, 465 and 930. Example: set pressure
                    ' 500 gives a class 300 inlet at 80 but a class 600 inlet at 150.
                    If SetPress <= 180 Then
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 180 at temperature 200 with back
                            ' pressure 100 returns 6 at 150 and 8 at 150. Set pressure 200 is
                            ' class 150 below 100 but class 300 here.
                            mValveInSize = "6"
                            mValveInRating = "150"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        ' Worked example: set pressure 465 at temperature 250 with back pressure
                        ' 275 returns 6 at 300 and 8 at 150.
                        If TotBackPress <= 275 Then
                            mValveInSize = "6"
                            mValveInRating = "300"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        ' Covers set pressures above 465 up to and including 930, with the
                        ' same two-step outlet as the band below 100.
                        If TotBackPress <= 275 Then
                            ' Worked example: set pressure 930 at temperature 300 with back
                            ' pressure 200 returns 6 at 600 and 8 at 150.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "150"
                            Return True
                        ElseIf TotBackPress > 275 And TotBackPress <= 720 Then
                            ' Example: set pressure 800 at temperature 200 with back pressure 500
                            ' returns 6 at 600 and 8 at 300.
                            mValveInSize = "6"
                            mValveInRating = "600"
                            mValveOutSize = "8"
                            mValveOutRating = "300"
                            Return True
                        Else
                            mErrorMessage = (My.Resources.ResourceManager.GetString("BPHigh"))
                            mValveInSize = ""
                            mValveInRating = ""
                            mValveOutSize = ""
                            mValveOutRating = ""
                            Return False
                        End If
                    Else
                        ' Reached for set pressures above 930, or for NaN.
                        mErrorMessage = (My.Resources.ResourceManager.GetString("SetPTooHigh"))
                        ' Example: set pressure 1000 is accepted below 100 but lands here above
                        ' 100, because the ceiling drops from 1200 to 930.
                        mValveInSize = ""
                        mValveInRating = ""
                        mValveOutSize = ""
                        mValveOutRating = ""
                        Return False
                    End If
                Else
                    ' Reached below -20, above 300, or for NaN.
                    mErrorMessage = (My.Resources.ResourceManager.GetString("BadDesT"))
                    ' The ends -20 and 300 are accepted. The Alloy 20 spring and pilot tables
                    ' share this 300 upper limit.
                    mValveInSize = ""
                    mValveInRating = ""
                    mValveOutSize = ""
                    mValveOutRating = ""
                    Return False
                End If
            End If
        End If
        ' This block catches everything the branches above do not return from. That covers a
        ' ValveType that is none of the three literals, including "" or Nothing. It also
        ' covers a Pilot Operated valve whose material is not listed, because that material
        ' chain has no Else. "Chrome / Molybd." with "Pilot Operated" lands here too, since
        ' the pilot chain has no branch for it.
        mErrorMessage = (My.Resources.ResourceManager.GetString("Unrec"))
        ' A Pilot Operated valve with an unlisted material reaches this block without any
        ' temperature or pressure check, so it gets Unrec even when those values are out of range.
        ' An unrecognised valve type likewise skips every numeric test.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        ' This is the only Return outside the outer valve type If; every other path returns from
        ' inside a branch.
        Return False
    End Function

#End Region

End Class
