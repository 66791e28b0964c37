Partial Public Class OrificeSelection


#Region "Select Effective Orifice and Nozzle Sizes"

    ''' <summary>
    ''' Chooses the flange ratings in a fixed order: valve type, then material, then a design
    ''' temperature band, then a set pressure band, then the back-pressure limit for that type and
    ''' band. Valve type and material are matched as exact strings, so a different spelling or
    ''' spacing is reported as Unrec. A Nothing string compares as empty in Visual Basic, so it is
    ''' reported as Unrec too. Any comparison with NaN is False. A NaN design temperature therefore
    ''' ends in BadDesT, a NaN set pressure in SetPTooHigh and a NaN back pressure in BPHigh. Zero
    ''' or negative set pressures fall into the lowest band, and a zero or negative back pressure
    ''' always passes the limit test. Within one temperature band the set pressure ranges never
    ''' overlap, so reordering the ElseIf branches would not change any result. Returns True only
    ''' after all four selection fields have been written.
    ''' </summary>
    Private Function Orifice_M(SetPress As Double, DesTemp As Double, TotBackPress As Double, ValveType As String, ValveMaterial As String) As Boolean


        '*** Added this 30 Jul 2013
        If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
            '***

            If ValveMaterial = "Carbon Steel" Then

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'for valves of CS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi

                    If SetPress < 285 Then  ' !***1 Changed to 150# 5/4/15  

                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            ' The carbon steel cold band uses lower-inclusive bounds (< 285, then
                            ' >= 285 and < 740, then >= 740 and < 1100), so a set pressure of
                            ' exactly 285 gets the 300 inlet here. The hotter carbon steel bands
                            ' and all other materials use upper-inclusive bounds instead. The
                            ' back-pressure limit of 285 equals the band ceiling only by
                            ' coincidence of numbers; the two tests are independent. For example,
                            ' set pressure 100 with back pressure 200 passes for Conventional but
                            ' fails for Balanced-Bellow, whose limit in this band is 80.
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                ' Every success path in this method assigns inlet size "4" and
                                ' outlet size "6". Only the two ratings change from band to band,
                                ' so a caller can treat the sizes as fixed for this orifice.
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                ' Returning here skips the clearing block at the end of the
                                ' method, so these four assignments are what the caller reads.
                                ' mErrorMessage is not touched on success and keeps whatever an
                                ' earlier failed call left in it. The return value, not an empty
                                ' message, tells success from failure.
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            ' For Balanced-Bellow valves the back-pressure limit is 80 whenever
                            ' the inlet rating is 150, and 160 for every higher inlet rating. This
                            ' pattern holds for every material and temperature band in this
                            ' method.
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If
                    ElseIf SetPress >= 285 And SetPress < 740 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If
                        '***
                    ElseIf SetPress >= 740 And SetPress <= 1100 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                        '***
                    Else
                        ' Reached when the set pressure is above 1100 in this cold carbon steel
                        ' band, or when it is NaN. Like the 100 to 450 band below, this band
                        ' accepts exactly 1100 with a 600 inlet.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    'for valves of CS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi

                    If SetPress <= 185 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            ' From 100 to 450 the bounds are upper-inclusive (<= 185, > 185).
                            ' Ratings fall as temperature rises, so the same set pressure can need
                            ' a higher inlet class here. For example, set pressure 200 gets a 150
                            ' inlet in the cold band (200 < 285) but a 300 inlet here (200 > 185).
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If
                    ElseIf SetPress > 185 And SetPress <= 615 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If
                    ElseIf SetPress > 615 And SetPress <= 1100 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1100 between 100 and 450 degrees, or
                        ' NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    'for valves of CS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi

                    If SetPress <= 80 Then  ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            ' Between 450 and 800 degrees a 150 inlet is allowed only for set
                            ' pressures up to 80. Anything above 80 moves to at least a 300 inlet,
                            ' even though the back-pressure limits are the same as in the cooler
                            ' bands.
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 80 And SetPress <= 410 Then   ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 410 And SetPress <= 825 Then   ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 825 And SetPress <= 1100 Then   ' !***1 Changed to 150# 5/4/15
                        'For SetPressure < 900# then
                        '   for Conventional use 900/10 x 150/4 - CS
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                ' This is the only 900 inlet offered to conventional and
                                ' Balanced-Bellow carbon steel valves. It is reached only between
                                ' 450 and 800 degrees with set pressures above 825 up to 1100.
                                ' Cooler bands stop at a 600 inlet with the same 1100 ceiling.
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1100 between 450 and 800 degrees, or
                        ' NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' The carbon steel temperature bands join without gaps from -20 to 800. Only
                    ' values below -20, above 800 or NaN reach this message.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Chrome / Molybd." Then

                'For Chrome / Molybd valves, the valve can be operated at a max. temperature
                'of 1000 but the operating temp can not be less than 451.
                'The max. allowed temp. of the conventional, and BB valves used in this assembly are
                'restricted by the value 800.
                'Moreover, given that the valve can only be operated at 15% of the Max. rated Valve pressure
                'User must ensure that this limit is not exceeded
                '*** Updated with data from internal email 5-Apr-2006
                '*** Additional data added 16 Mar 2007

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= 451 And DesTemp <= 800 Then
                    'for Chrome Moly valves, it can be operated at a Max. temperature of 800 and min of 451
                    'for conventional valves, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi

                    If SetPress <= 510 Then ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            ' Chrome / Molybd. offers no 150 inlet. The lowest selection is a 300
                            ' inlet, for set pressures up to 510 in the 451 to 800 band. Above
                            ' 1000 the result is SetPTooHigh.
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 510 And SetPress <= 1000 Then     ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4
                        '   max outlet weld end body rating = 285 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1000 in the 451 to 800 band, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    'Only Chrome Moly Valves are allowed to operate between 801 F and 1000 F 
                    'Also, Back pressure for Chrome Moly valves is restricted to 15% of 2175 psi
                    'given that the valve can only be operated at 15% of the Max. rated Valve pressure
                    'User must ensure that this limit is not exceeded

                    If SetPress <= 215 Then   ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3- value 326.25 psig (Chr-Molyb)
                        '   max outlet weld end body rating = 326 psi @100F
                        If ValveType = "Conventional" Then
                            ' Above 800 the back-pressure limits stay at 285 for Conventional and
                            ' 160 for Balanced-Bellow, the same as in the 451 to 800 band. Only
                            ' the set pressure ceilings drop, to 215, 430 and 650 for the 300, 600
                            ' and 900 inlets. For example, set pressure 500 takes a 300 inlet at
                            ' 700 degrees but a 900 inlet at 900 degrees.
                            If TotBackPress <= 285 Then  ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 215 And SetPress <= 430 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600 lb/6 x 150 lb/4 - value 326.25 psig (Chr-Molyb)
                        '   max outlet weld end body rating = 326 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 430 And SetPress <= 650 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 900# then
                        '   for Conventional use 900/10 x 150/4 (sim Chr-Molyb) - value 326.25 psig (Chr-Molyb)
                        '   max outlet weld end body rating = 326 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 650 above 800 degrees, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Chrome / Molybd. has no band below 451. Any design temperature under 451
                    ' ends here, including a fractional value between 450 and 451. So do
                    ' temperatures above 1000 and NaN.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Stainless Steel" Then

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -450 And DesTemp <= 100 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with SS material, max allowed back pressure is 15% of 1835 psi = 275.25 psi, and for BB valves, it is 80 psi

                    If SetPress <= 275 Then   ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            ' The conventional stainless steel back-pressure limit is 275 in every
                            ' temperature band. Balanced-Bellow keeps 80 for a 150 inlet and 160
                            ' above it. The cold band runs from -450, lower than any other
                            ' material here.
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 275 And SetPress <= 720 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 720 And SetPress <= 1000 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1000 in the stainless steel cold band,
                        ' or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 450 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with SS material, max allowed back pressure is 15% of 1835 psi = 275.25 psi, and for BB valves, it is 80 psi

                    If SetPress <= 180 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 180 And SetPress <= 495 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 495 And SetPress <= 975 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 975 between 100 and 450 degrees, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 450 And DesTemp <= 800 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with SS material, max allowed back pressure is 15% of 1835 psi =  275.25 psi, and for BB valves, it is 80 psi

                    If SetPress <= 80 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 80 And SetPress <= 420 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - SS
                        '   max outlet weld end body rating =  275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 420 And SetPress <= 845 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - SS
                        '   max outlet weld end body rating =  275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 845 between 450 and 800 degrees, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 800 And DesTemp <= 1000 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with SS material, max allowed back pressure is 15% of 1835 psi = 275.25 psi, and for BB valves, it is 80 psi

                    If SetPress <= 20 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - SS
                        '   max outlet weld end body rating = 275 psi @100F
                        If ValveType = "Conventional" Then
                            ' Above 800 degrees a 150 inlet is allowed only for set pressures up
                            ' to 20. For example, set pressure 25 already needs a 300 inlet, and
                            ' anything above 700 ends in SetPTooHigh.
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 20 And SetPress <= 350 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - SS
                        '   max outlet weld end body rating =  275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 350 And SetPress <= 700 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - SS
                        '   max outlet weld end body rating =  275 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 700 above 800 degrees, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' The stainless steel bands join without gaps from -450 to 1000. Only values
                    ' below -450, above 1000 or NaN reach this message.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -20 And DesTemp <= 600 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for conventional valves, with Ni material, max allowed back pressure is 15% of 1360 psi = 204 psi, and for BB valves, it is 80 psi

                    If SetPress <= 140 Then   ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150 lb/2 x 150 lb/3 - value 204 psig (Ni alloy)
                        '   max outlet weld end body rating = 204 psi @100F
                        If ValveType = "Conventional" Then
                            ' The conventional nickel / copper back-pressure limit is 140 in every
                            ' set pressure band. In the 300 and 600 inlet bands this is lower than
                            ' the Balanced-Bellow limit of 160. For example, back pressure 150 is
                            ' accepted for a Balanced-Bellow valve with set pressure 200 but
                            ' rejected for a Conventional one.
                            If TotBackPress <= 140 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 140 And SetPress <= 360 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - value 204 psig (Ni alloy)
                        '   max outlet weld end body rating = 204 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 360 And SetPress <= 720 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600 lb/6 x 150 lb/4 - value 204 psig (Ni alloy)
                        '   max outlet weld end body rating = 204 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 140 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for nickel / copper set pressures above 720, or NaN. No 900
                        ' inlet is offered for this material with these valve types.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Nickel / Copper Alloy has a single temperature band for conventional and
                    ' Balanced-Bellow valves, from -20 to 600. Anything outside it, or NaN, ends
                    ' here. The pilot branch for the same material stops at 500.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Alloy 20" Then

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -20 And DesTemp <= 100 Then
                    'for conventional valves, with Alloy-20 material, max allowed back pressure is 15% of 1530 psi = 229.5 psi, and for BB valves, it is 80 psi 
                    'Thus, conventional valves will be assigned this limit since manufacturer had no specification d and conventional asembly would be in contact with the discharge pipe which would provided 230 psi 

                    If SetPress <= 230 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229.125 psi @100F
                        If ValveType = "Conventional" Then
                            ' The conventional Alloy 20 back-pressure limit is 230 in both
                            ' temperature bands, and it equals the ceiling of the 150 inlet band
                            ' in the cold band.
                            If TotBackPress <= 230 Then    ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 230 And SetPress <= 600 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 600 And SetPress <= 1100 Then  ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            ' In the Alloy 20 cold band the 600 inlet covers set pressures up to
                            ' 1100, and there is no 900 inlet band. Only the 100 to 300 band
                            ' offers a 900 inlet, for set pressures above 930 up to 1100. So a set
                            ' pressure of 1000 gets a 600 inlet when cold and a 900 inlet when
                            ' hot.
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1100 in the Alloy 20 cold band, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    'for conventional valves, with Alloy-20 material, max allowed back pressure is 15% of 1530 psi = 229.5 psi, and for BB valves, it is 80 psi 
                    'Thus, conventional valves will be assigned this limit since manufacturer has no specification d and conventional asembly would be in contact with the discharge pipe which would provided 230 psi 

                    If SetPress <= 180 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 150# then
                        '   for Conventional use 150/2 x 150/3 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 80 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                            '***
                        End If

                    ElseIf SetPress > 180 And SetPress <= 465 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 300# then
                        '   for Conventional use 300/3 x 150/3 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then
                                mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 465 And SetPress <= 930 Then    ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 600# then
                        '   for Conventional use 600/6 x 150/4 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then
                                mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    ElseIf SetPress > 930 And SetPress <= 1100 Then   ' !***3 Changed to 150# 5/4/15
                        'For SetPressure < 900# then
                        '   for Conventional use 900/10 x 150/4 - value 229.125 psig (alloy-20)
                        '   max outlet weld end body rating = 229 psi @100F
                        If ValveType = "Conventional" Then
                            ' This is the only 900 inlet for conventional Alloy 20. It is reached
                            ' only between 100 and 300 degrees with set pressures above 930 up to
                            ' 1100.
                            If TotBackPress <= 230 Then ' !***1 Changed to 150# 5/4/15
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        ElseIf ValveType = "Balanced-Bellow" Then
                            If TotBackPress <= 160 Then
                                mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "150"
                                Return True
                            Else
                                'back pressure too high
                                mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                            End If
                        End If

                    Else
                        ' Reached for set pressures above 1100 between 100 and 300 degrees, or
                        ' NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Alloy 20 is accepted only from -20 to 300. Anything outside that range, or
                    ' NaN, ends here.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If

            Else
                ' A conventional or Balanced-Bellow valve with a material other than the five
                ' exact strings above ends here.
                mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
            End If


        ElseIf ValveType = "Pilot Operated" Then

            'For Pilot Operated PSV, the valve can only be operated at 50% of the Max. rated Valve pressure
            'User must ensure that this limit is not exceeded

            'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 

            If ValveMaterial = "Carbon Steel" Then

                'for valves of CS material, it can be operated at a Max. temperature of 100 and min of -20
                'for pilot operated valves, as Valve is being operated 50% of Max. rated Valve pressure, thus max allowed back pressure = 50% of 1900 psi = 950 psi
                'for pilot operated valve, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi



                ' !***4 Changed for Pilot-Operated to be correct for 50% of body rating as spec

                If DesTemp >= -20 And DesTemp <= 100 Then

                    ' Pilot Operated valves are not split by Conventional / Balanced-Bellow, and
                    ' the back-pressure limit depends only on the inlet class chosen. Like the
                    ' conventional carbon steel cold band, these bounds are lower-inclusive, so a
                    ' set pressure of exactly 285 gets a 300 inlet. The ceilings scale with the
                    ' class. 740 is the 300-class ceiling, 1480 = 2 x 740 for 600, and 2220 = 3 x
                    ' 740 for 900. Pilot valves carry on to a 1500 inlet up to 3705, where
                    ' conventional carbon steel stops at 1100.
                    If SetPress < 285 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   should be max outlet weld end body rating = 285 psi @100F, but not have data. 
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress >= 285 And SetPress < 740 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   max outlet weld end body rating = 285 psi @100F, but not have data. 
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress >= 740 And SetPress < 1480 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   max outlet weld end body rating = 285 psi @100F, but not have data. 
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress >= 1480 And SetPress < 2220 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 740 Then ' !***1 Changed to 150# 5/4/15
                            ' From the 900 inlet upward the outlet rating steps to 300 and the
                            ' back-pressure limit to 740. The pilot branches are the only places
                            ' in this method that produce an outlet rating other than 150. 740 is
                            ' the same figure used as the 300-class set pressure ceiling in this
                            ' band.
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress >= 2220 And SetPress <= 3705 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 740 Then ' !***1 Changed to 150# 5/4/15
                            ' A set pressure above 3705, or NaN, is not caught by this band
                            ' and falls to SetPTooHigh. 1500 is the highest inlet rating this
                            ' method can return.
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 3705 in the pilot carbon steel cold
                        ' band, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    'for valves of CS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for pilot operated valve, with CS material, max allowed back pressure is 15% of 1900 psi = 285 psi, and for BB valves, it is 80 psi

                    If SetPress <= 170 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   should be max outlet weld end body rating = 285 psi @100F, but not have data.
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            ' Between 100 and 500 degrees the pilot carbon steel bounds are
                            ' upper-inclusive. The 600 inlet ceiling is 1200 = 2 x 600, twice the
                            ' 300 inlet ceiling. The back-pressure limits stay at 285 and 740, as
                            ' in the cold band.
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 170 And SetPress <= 600 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   max outlet weld end body rating = 285 psi @100F, but not have data.
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   max outlet weld end body rating = 285 psi @100F, but not have data.
                        If TotBackPress <= 285 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1200 And SetPress <= 1795 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 740 Then ' !***1 Changed to 150# 5/4/15
                            ' 900 inlet between 100 and 500 degrees, with outlet rating 300 and
                            ' back-pressure limit 740.
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1795 And SetPress <= 2995 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 740 Then ' !***1 Changed to 150# 5/4/15
                            ' Set pressures above 2995, or NaN, are not caught here and end in
                            ' SetPTooHigh.
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 2995 in the pilot carbon steel hot band,
                        ' or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Pilot carbon steel is accepted only from -20 to 500. The conventional branch
                    ' for the same material reaches 800.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Stainless Steel" Then

                'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                'for pilot operated valves, as Valve is being operated 50% of Max. rated Valve pressure, thus max allowed back pressure = 50% of 1835 psi = 917.5 psi
                'for pilot operated valve, with SS material, max allowed back pressure is 15% of 1835 psi = 275.25 psi, and for BB valves, it is 80 psi

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -450 And DesTemp <= 100 Then

                    ' The pilot stainless steel cold ceilings are multiples of 720: 1440 = 2 x
                    ' 720, 2160 = 3 x 720 and 3600 = 5 x 720. The back-pressure limit is 275 up to
                    ' a 600 inlet and 720 for the 900 and 1500 inlets. Unlike carbon steel, the
                    ' bounds are upper-inclusive, so exactly 275 still gets a 150 inlet.
                    If SetPress <= 275 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   should be max outlet weld end body rating = 274 psi @100F, but not have data.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 275 And SetPress <= 720 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   max outlet weld end body rating = 274 psi @100F, but not have data.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 720 And SetPress <= 1440 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   max outlet weld end body rating = 274 psi @100F, but not have data.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1440 And SetPress <= 2160 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            ' 900 inlet for pilot stainless steel; from here upward the outlet
                            ' rating is 300 and the back-pressure limit 720.
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 2160 And SetPress <= 3600 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 3600 in the pilot stainless steel cold
                        ' band, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 500 Then
                    'for valves of SS material, it can be operated at a Max. temperature of 100 and min of -20
                    'for pilot operated valve, with SS material, max allowed back pressure is 15% of 1835 psi = 275.25 psi, and for BB valves, it is 80 psi

                    If SetPress <= 170 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   should be max outlet weld end body rating = 274 psi @100F, but not have data. 
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            ' Between 100 and 500 degrees the stainless steel pilot ceilings drop
                            ' to 170, 480, 955, 1435 and 2390. The back-pressure limits stay at
                            ' 275 and 720.
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 170 And SetPress <= 480 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   max outlet weld end body rating = 274 psi @100F, but not have data. 
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 480 And SetPress <= 955 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   max outlet weld end body rating = 274 psi @100F, but not have data. 
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 955 And SetPress <= 1435 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1435 And SetPress <= 2390 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 2390 in the pilot stainless steel hot
                        ' band, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Pilot stainless steel is accepted only from -450 to 500.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

                'for valves of Ni material, it can be operated at a Max. temperature of 500 and min of -20
                'for pilot operated valves, as Valve is being operated 50% of Max. rated Valve pressure, thus max allowed back pressure = 50% of 1740 psi = 870 psi
                'for pilot operated valve, with Ni material, max allowed back pressure is 15% of 1740 psi = 261 psi, and for BB valves, it is 80 psi

                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -20 And DesTemp <= 500 Then

                    ' The pilot nickel / copper ceilings are multiples of the 150-to-300 step:
                    ' 360, 720 = 2 x 360, 1080 = 3 x 360 and 1800 = 5 x 360. The back-pressure
                    ' limit is 275 for the 150, 300 and 600 inlets, not the 140 used for
                    ' conventional valves of this material. It is 720 for the 900 and 1500 inlets.
                    If SetPress <= 140 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 140 And SetPress <= 360 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 360 And SetPress <= 720 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 720 And SetPress <= 1080 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            ' 900 inlet for pilot nickel / copper, with outlet rating 300 and
                            ' back-pressure limit 720.
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1080 And SetPress <= 1800 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 1800 for pilot nickel / copper, or NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Pilot nickel / copper is accepted only from -20 to 500.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If


            ElseIf ValveMaterial = "Alloy 20" Then

                'for valves of A20 material, it can be operated at a Max. temperature of 100 and min of -20
                'for pilot operated valves, as Valve is being operated 50% of Max. rated Valve pressure, thus max allowed back pressure = 50% of 1530 psi = 765 psi

                'for pilot operated valve, with A20 material, max allowed back pressure is 15% of 1530 psi = 229.5 psi, and for BB valves, it is 80 psi


                'Valve Rating depends on the operating temperature and operating pressure, given that the Valve is being operated within the allowed body rating 
                If DesTemp >= -20 And DesTemp <= 100 Then

                    ' The pilot Alloy 20 cold ceilings are multiples of 600: 1200 = 2 x 600, 1800
                    ' = 3 x 600 and 3000 = 5 x 600. The back-pressure limit is 275 up to a 600
                    ' inlet, not the 230 used for conventional Alloy 20, and 720 above that.
                    If SetPress <= 230 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 230 And SetPress <= 600 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 600 And SetPress <= 1200 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        '   This was taken from the conventional table. I'm not sure that this is the case.
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1200 And SetPress <= 1800 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            ' 900 inlet for pilot Alloy 20 cold, with outlet rating 300 and
                            ' back-pressure limit 720.
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1800 And SetPress <= 3000 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 3000 in the pilot Alloy 20 cold band, or
                        ' NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                ElseIf DesTemp > 100 And DesTemp <= 300 Then
                    'for valves of A20 material, it can be operated at a Max. temperature of 100 and min of -20
                    'for pilot operated valve, with A20 material, max allowed back pressure is 15% of 1530 psi = 229.5 psi, and for BB valves, it is 80 psi

                    If SetPress <= 180 Then
                        'For SetPressure < 150# then
                        '   use 150 x 150
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            ' Between 100 and 300 degrees the ceilings are 180, 465, 930 = 2 x
                            ' 465, 1395 = 3 x 465 and 2330. The back-pressure limits stay at 275
                            ' and 720.
                            mValveInSize = "4" : mValveInRating = "150" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 180 And SetPress <= 465 Then
                        'For SetPressure < 300# then
                        '   use 300 x 150
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "300" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 465 And SetPress <= 930 Then
                        'For SetPressure < 600# then
                        '   use 600 x 150
                        If TotBackPress <= 275 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "600" : mValveOutSize = "6" : mValveOutRating = "150"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 930 And SetPress <= 1395 Then
                        'For SetPressure < 900# then
                        '   use 900 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "900" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    ElseIf SetPress > 1395 And SetPress <= 2330 Then
                        'For SetPressure < 1500# then
                        '   use 1500 x 300
                        If TotBackPress <= 720 Then ' !***1 Changed to 150# 5/4/15
                            mValveInSize = "4" : mValveInRating = "1500" : mValveOutSize = "6" : mValveOutRating = "300"
                            Return True
                        Else
                            'back pressure too high
                            mErrorMessage = My.Resources.ResourceManager.GetString("BPHigh")
                        End If

                    Else
                        ' Reached for set pressures above 2330 in the pilot Alloy 20 hot band, or
                        ' NaN.
                        mErrorMessage = My.Resources.ResourceManager.GetString("SetPTooHigh")
                    End If
                Else
                    ' Pilot Alloy 20 is accepted only from -20 to 300, the same range as the
                    ' conventional branch.
                    mErrorMessage = My.Resources.ResourceManager.GetString("BadDesT")
                End If

            Else
                ' Pilot Operated has no "Chrome / Molybd." branch, so that material with a pilot
                ' valve ends here as unrecognised even though the conventional types accept it.
                mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
            End If


        Else
            ' Any valve type other than exactly "Conventional", "Balanced-Bellow" or "Pilot
            ' Operated" ends here, before the material is looked at.
            mErrorMessage = My.Resources.ResourceManager.GetString("Unrec")
        End If

        ' Every path that does not return True ends up here. That includes an unrecognised type or
        ' material, a temperature outside the material's bands, a set pressure above the last
        ' band, and a back pressure over the limit. Clearing all four fields means a selection
        ' from an earlier call never survives a failed one, so a caller that ignores the return
        ' value still sees empty strings. By the time control arrives here, mErrorMessage has
        ' already been assigned. Each material, temperature and set pressure chain ends in an
        ' Else. The inner Conventional / Balanced-Bellow test cannot miss, because the outer test
        ' admits only those two strings. The back-pressure tests all have an Else as well.
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
    End Function

#End Region


End Class
