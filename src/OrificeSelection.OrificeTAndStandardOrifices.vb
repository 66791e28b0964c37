' Picks flange sizes and pressure ratings for a relief valve from valve type, body material,
' design temperature, set pressure and total back pressure, and separately lists the standard
' orifice letters with their flow areas. Orifice_T walks a fixed decision tree (type, then
' material, then temperature band, then set-pressure band, then back-pressure limit). It reports
' through instance fields rather than its return value: on True it has written inlet and outlet
' size and rating, and on False it has set mErrorMessage to a resource text and blanked all four.
' Callers therefore read those fields after the call and in light of its Boolean result.
' APIStandardOrifice is Shared, touches no instance state, and rebuilds a 19-entry list of
' designations with areas in square centimetres or square inches on every call.
Imports System.Collections.Generic

Partial Public Class OrificeSelection

    'Outlet vent line parameters





#Region "Orifice Selection for just Gas Based on Temperature, Set Pressure,Tank Pressure, Back Pressure and Valve Type Category according to API 520 part 2"
    ''' <summary>
    ''' Returns True when a valve size fits the inputs and False otherwise. The details go to
    ''' mValveInSize, mValveInRating, mValveOutSize and mValveOutRating, or to mErrorMessage on
    ''' failure. Every accepted case yields inlet 8 and outlet 10 with outlet rating 150, so only
    ''' the inlet rating (150, 300 or 600) varies with the inputs. Success paths leave mErrorMessage
    ''' as it was, so its value means something only after a False return. The temperature limits
    ''' match the Fahrenheit figures in the comments below.
    ''' </summary>
    Private Function Orifice_T(
        ByVal SetPress As Double,
        ByVal DesTemp As Double,
        ByVal TotBackPress As Double,
        ByVal ValveType As String,
        ByVal ValveMaterial As String
    ) As Boolean

  ' Conventional and Balanced-Bellow share one table. Inside it both types get identical sizes and
  ' identical back-pressure limits in every band, so the inner type checks only decide which of
  ' two identical branches runs. Pilot Operated uses separate, higher set-pressure bands and a
  ' single back-pressure ceiling per material. Any other ValveType string skips both branches and
  ' reaches the Unrec message at the end.
  If ValveType = "Conventional" Or ValveType = "Balanced-Bellow" Then
    'Valve Material 1: CTP2
    'Carbon Steel Forging conforming to Ref. Pres Temp Min, Max 800 or to Gr 1.1, 1.2
    'Reference : API standard 526, Table A, 'Flanged Steel Relief Valves', Page 4
    If ValveMaterial = "Carbon Steel" Then

      'Valve Design Temperature(LOW or HIGH) : -20/800F(-28.89/426.67C)
      If ((DesTemp >= -20) And (DesTemp <= 800)) Then

        'Valve Type(Conventional)
        'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 150, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        If SetPress < 65 Then
          ' The outer branch guarantees ValveType is one of the two names, so for an ordinary
          ' number one of these four tests returns. A NaN back pressure fails both <= and >,
          ' matches none of them, drops out of every enclosing If and ends at the Unrec message
          ' rather than BPHigh. Across this table the back-pressure limit follows the inlet
          ' rating: 30 for 150, 60 for 300, 100 for 600.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 30)) Then
            ' Each failure clears all four size fields together, so no sizes from an earlier
            ' successful call remain beside the new message.
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress >= 65) And (SetPress < 120)) Then
          ' Carbon steel bands use < at the top and >= at the bottom. A set pressure of exactly 65
          ' therefore lands here and gets the 300 inlet rating, while exactly 120 moves on to the
          ' 600 band.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 600, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress >= 120) And (SetPress <= 300)) Then
          ' The upper bound is inclusive: 300 still gets the 600 inlet rating with a back-pressure
          ' limit of 100, while 300.01 falls to SetPTooHigh.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          ' Reached when SetPress exceeds 300 or is NaN, because NaN fails every band comparison
          ' above. There is no lower bound, so zero or negative set pressures take the first band.
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        ' Carbon steel accepts -20 to 800 inclusive, and anything outside that, including NaN,
        ' ends here. Other materials have extra bands up to 1000, but carbon steel at 850 is
        ' rejected.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 3: CTP10
      'Chrome / Molybdenum Castings which conform to Ref. Pres Temp Min, Max 100 or to ASTM A217_A217M, A352_A352M, A389_A389M Gr C12A, A426 Gr CP15
    ElseIf ValveMaterial = "Chrome / Molybd." Then

      'Valve Design Temperature(LOW or HIGH) : 451/800F(232.78/426.67C)
      If ((DesTemp >= 451) And (DesTemp <= 800)) Then

        'Valve Type(Conventional)
        'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        If SetPress <= 120 Then
          ' Chrome / Molybd. has no band below 451, so a design temperature of 400 is rejected
          ' with BadDesT even though carbon steel would accept it. Within 451 to 800 there is no
          ' 150-rated option: set pressures up to 120 inclusive start at the 300 rating.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 600, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 120) And (SetPress <= 300)) Then
          ' Example: a set pressure of 150 with back pressure 80, for either spring type, gives
          ' inlet 8 rated 600 and outlet 10 rated 150. Back pressure 120 gives BPHigh instead.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          ' Set pressures above 300 in the 451 to 800 band, or NaN, end here.
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If


      ElseIf ((DesTemp > 800) And (DesTemp <= 1000)) Then

        'Valve Type(Conventional)
        If SetPress <= 100 Then
          ' Above 800 and up to 1000 the set-pressure limits shrink. The 300 rating covers up to
          ' 100 instead of 120, and the 600 rating stops at 225 instead of 300.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 600, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 100) And (SetPress <= 225)) Then
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 100)) Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 100)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          ' Example: DesTemp 900 with set pressure 250 exceeds 225 and gets SetPTooHigh, though
          ' the same set pressure at 700 would be accepted.
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If
      Else
        ' Reached for Chrome / Molybd. below 451, above 1000, or NaN.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If

      'Valve Material 4: S30400
      'Grade 304/304L Stainless Steels which conform to Ref. Pres Temp Min, Max 800 or to ASTM A182_A182M Gr F304, F304L, A351_A351M Gr CF3, CF8
    ElseIf ValveMaterial = "Stainless Steel" Then
      'Valve Design Temperature(LOW or HIGH) : -425/800F(-254.4/426.67C)
      If ((DesTemp >= -450) And (DesTemp <= 800)) Then

        'Valve Type(Conventional)
        If SetPress <= 65 Then
          ' Stainless steel bands are closed at the top (<= 65, <= 120), unlike carbon steel. A
          ' set pressure of exactly 65 therefore gets the 150 rating here but 300 for carbon
          ' steel. The code accepts design temperatures from -450 up to 800 in this band, and it
          ' has no 600 option, so set pressures above 120 are rejected.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 65) And (SetPress <= 120)) Then
          ' Example: set pressure 100 with back pressure 45 gives inlet 8 rated 300, while back
          ' pressure 61 gives BPHigh.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          ' Stainless steel set pressures above 120 at -450 to 800 end here, since no 600-rated
          ' band exists for this material in the spring-valve table.
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      ElseIf ((DesTemp > 800) And (DesTemp <= 1000)) Then
        'Valve Type(Conventional)
        If SetPress <= 20 Then
          ' Between 800 and 1000 the 150 rating covers set pressures only up to 20. A value of 21
          ' already takes the 300 rating with its back-pressure limit of 60.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If


          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 20) And (SetPress <= 120)) Then
          ' Same upper limit of 120 as the cooler band, but it starts at 20 instead of 65.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If
      Else
        ' Stainless steel below -450, above 1000, or NaN ends here.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 5: N04400
      'Nickel / Copper Alloy Castings which conform to Ref. Pres Temp Min, Max 500 or to ASTM A494_A494M Gr M35-1
    ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

      'Valve Design Temperature(LOW or HIGH) : -50/600F(-45.56/315.56C)
      If ((DesTemp >= -20) And (DesTemp <= 600)) Then

        'Valve Type(Conventional)
        'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 150, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        If SetPress <= 65 Then
          ' The code checks Nickel / Copper Alloy from -20 to 600 inclusive. Its bands and
          ' back-pressure limits match stainless steel at ordinary temperatures, and set pressures
          ' above 120 are rejected.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If


          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 65) And (SetPress <= 120)) Then
          ' Example: set pressure 65.5 leaves the first band because it is above 65, and it gets
          ' the 300 rating.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If
      Else
        ' Nickel / Copper Alloy below -20 or above 600 is rejected, for example at 650.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 8: N08020
      'Alloy 20
    ElseIf ValveMaterial = "Alloy 20" Then

      'Valve Design Temperature(LOW or HIGH) : -20/300F(-28.89/148.89C)
      If ((DesTemp >= -20) And (DesTemp <= 300)) Then

        'Valve Type(Conventional)
        'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 150, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        If SetPress <= 65 Then
          ' Alloy 20 follows the same two set-pressure bands as Nickel / Copper Alloy, but only
          ' over -20 to 300, so a design temperature of 350 ends in BadDesT.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 30)) Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 30)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If
          'Valve Type(Conventional)
          'Orifice Designation : G, Inlet Size : 8in(200mm), Inlet Pressure Rating : 300, Outlet Size : 10in(250mm), Outlet Pressure Rating : 150
        ElseIf ((SetPress > 65) And (SetPress <= 120)) Then
          ' Alloy 20 set pressures from just above 65 up to 120 take the 300 rating with back
          ' pressure up to 60.
          If ((ValveType = "Conventional") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Conventional") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress <= 60)) Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          ElseIf ((ValveType = "Balanced-Bellow") AndAlso (TotBackPress > 60)) Then
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          ' Alloy 20 above 120, or NaN, ends here.
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


    End If

  ElseIf ValveType = "Pilot Operated" Then

    'Valve Material 1: CTP2
    'Carbon Steel Forging conforming to Ref. Pres Temp Min, Max 800 or to Gr 1.1, 1.2
    'Reference : API standard 526, Table A, 'Flanged Steel Relief Valves', Page 6
    If ValveMaterial = "Carbon Steel" Then

      'Valve Design Temperature(LOW or HIGH) : -20/100F(-28.89/37.78C)
      If ((DesTemp >= -20) And (DesTemp <= 100)) Then

        'Valve Type(Pilot Operated)
        If SetPress < 285 Then
          ' Pilot Operated valves use one back-pressure ceiling for every band of a material (285
          ' for carbon steel, 275 for the others) instead of a limit tied to the inlet rating.
          ' Because this test has a plain Else, a NaN back pressure yields BPHigh here, unlike the
          ' four-way tests in the spring-valve table. There is no Chrome / Molybd. branch for
          ' pilot valves, so that material reaches Unrec.
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf (SetPress >= 285) And (SetPress < 740) Then
          ' Example: carbon steel at 50 with a set pressure of exactly 285 leaves the first band,
          ' which requires < 285, and gets the 300 inlet rating.
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress >= 740) And (SetPress <= 900)) Then
          ' Set pressures from 740 to 900 inclusive get the 600 rating, while 901 or NaN goes to
          ' SetPTooHigh.
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

        'Valve Design Temperature(LOW or HIGH) : 101/500F(38.33/ 260C)
      ElseIf ((DesTemp > 100) And (DesTemp <= 500)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 170 Then
          ' Above 100 and up to 500 the carbon steel bands tighten. The 150 rating stops at 170
          ' and the 300 rating at 600, while the 600 rating still reaches 900.
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 170) And (SetPress <= 600)) Then
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 600) And (SetPress <= 900)) Then
          ' Example: DesTemp 300 with set pressure 650 gives inlet rating 600. At DesTemp 50 the
          ' same set pressure would get 300.
          If TotBackPress <= 285 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        ' Carbon steel pilot valves accept -20 to 500, and anything outside that, or NaN, ends
        ' here. This upper limit is lower than the 800 allowed in the spring-valve table.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 4: S30400
      'Grade 304/304L Stainless Steels which conform to Ref. Pres Temp Min, Max 100 or to ASTM A182_A182M Gr F304, F304L, A351_A351M Gr CF3, CF8
    ElseIf ValveMaterial = "Stainless Steel" Then

      'Valve Design Temperature(LOW or HIGH) : -425/-21F(-254.4/-29.44C)
      If ((DesTemp >= -450) And (DesTemp <= -21)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 275 Then
          ' Stainless steel pilot valves split temperature into three adjoining bands: -450 to
          ' -21, above -21 to 100, and above 100 to 500. Because the second band starts with >
          ' -21, a value such as -20.5 still falls in a band. In the coldest band the 600 rating
          ' reaches 885.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 275) And (SetPress <= 720)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 720) And (SetPress <= 885)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

        'Valve Design Temperature(LOW or HIGH) : -20/100F(-28.89/37.78C)
      ElseIf ((DesTemp > -21) And (DesTemp <= 100)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 275 Then
          ' These limits match the cold band except that the 600 rating stops at 870 instead of
          ' 885. For example, set pressure 880 is accepted at -100 but rejected at 20.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If


          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 275) And (SetPress <= 720)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 720) And (SetPress <= 870)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

        'Valve Design Temperature(LOW or HIGH) : 101/500F(38.33/ 260C)
      ElseIf ((DesTemp > 100) And (DesTemp <= 500)) Then
        'Valve Type(Pilot Operated)
        If SetPress <= 170 Then
          ' Above 100 the 150 rating shrinks to 170 while the back-pressure ceiling stays at 275.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If


          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 170) And (SetPress <= 480)) Then
          ' The 300 rating here covers only up to 480, so set pressure 500 moves to the 600
          ' rating.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 480) And (SetPress <= 870)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        ' Reached for stainless steel pilot valves below -450, above 500, or NaN.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 5: N04400
      'Nickel / Copper Alloy Castings which conform to Ref. Pres Temp Min, Max 500 or to ASTM A494_A494M Gr M35-1
    ElseIf ValveMaterial = "Nickel / Copper Alloy" Then

      'Valve Design Temperature(LOW or HIGH) : -20/500F(-28.89/260C)
      If ((DesTemp >= -20) And (DesTemp <= 500)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 140 Then
          ' Nickel / Copper Alloy pilot valves use a single band, -20 to 500, with the lowest
          ' set-pressure limits of any pilot material: 140 for the 150 rating, 360 for 300 and 720
          ' for 600.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 140) And (SetPress <= 360)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 360) And (SetPress <= 720)) Then
          ' Example: set pressure 500 with back pressure 200 gives inlet rating 600, while back
          ' pressure 280 exceeds 275 and gives BPHigh.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        ' Nickel / Copper Alloy pilot valves below -20, above 500, or NaN end here.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If


      'Valve Material 8: N08020
      'Alloy 20
    ElseIf ValveMaterial = "Alloy 20" Then

      'Valve Design Temperature(LOW or HIGH) : -20/100F(-28.89/37.78C)
      If ((DesTemp >= -20) And (DesTemp <= 100)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 230 Then
          ' Alloy 20 pilot valves have the widest set-pressure reach in the cold band, up to 1200
          ' for the 600 rating, against 900 for carbon steel.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 230) And (SetPress <= 600)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 600) And (SetPress <= 1200)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

        'Valve Design Temperature(LOW or HIGH) : 101/300F(38.33/148.89C)
      ElseIf ((DesTemp > 100) And (DesTemp <= 300)) Then

        'Valve Type(Pilot Operated)
        If SetPress <= 180 Then
          ' From above 100 to 300 the limits drop to 180, 465 and 930. For example, set pressure
          ' 1000 is accepted at 80 but rejected at 150.
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "150"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 180) And (SetPress <= 465)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "300"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

          'Valve Type(Pilot Operated)
        ElseIf ((SetPress > 465) And (SetPress <= 930)) Then
          If TotBackPress <= 275 Then
            mValveInSize = "8"
            mValveInRating = "600"
            mValveOutSize = "10"
            mValveOutRating = "150"
            Return True
          Else
            mErrorMessage = My.Resources.BPHigh
            mValveInSize = ""
            mValveInRating = ""
            mValveOutSize = ""
            mValveOutRating = ""
            Return False
          End If

        Else
          mErrorMessage = My.Resources.SetPTooHigh
          mValveInSize = ""
          mValveInRating = ""
          mValveOutSize = ""
          mValveOutRating = ""
          Return False
        End If

      Else
        ' Alloy 20 pilot valves outside -20 to 300, or NaN, end here.
        mErrorMessage = My.Resources.BadDesT
        mValveInSize = ""
        mValveInRating = ""
        mValveOutSize = ""
        mValveOutRating = ""
        Return False
      End If

    End If
  End If

    ' Reached only when no branch above has returned. That happens for a ValveType other than the
    ' three names, for a material missing from the chosen type's list (such as Chrome / Molybd.
    ' with Pilot Operated), or for a NaN back pressure in the spring-valve table. Like every other
    ' failure, it blanks the four size fields.
    mErrorMessage = My.Resources.Unrec
    mValveInSize = ""
    mValveInRating = ""
    mValveOutSize = ""
    mValveOutRating = ""

    Return False

  End Function
#End Region

  ''''' <summary>
  ''''' Used to fill combo MDI within the screen
  ''''' </summary>
  '''''   
  Public Shared Function APIStandardOrifice(
                            ByVal UOMCalcOrifice As String) As IList(Of OrificeSpecification)

    ' A new list is built on each call, so callers may change the returned list without affecting
    ' later calls.
    Dim oOrificeSpecList As New List(Of OrificeSpecification)
    Dim oOrificeSpec As OrificeSpecification
    Dim ListDesig As String()
    Dim ListAreaCM As Double()
    Dim ListAreaIN As Double()


    ' ListDesig, ListAreaCM and ListAreaIN are parallel arrays: index i in each describes the same
    ' orifice. Adding or removing a letter requires the same change in all three and in the loop
    ' bound.
    ListDesig = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "T", "U", "W"}
    ' Areas in square centimetres. Where non-zero, they equal the square-inch values times 6.4516
    ' to about three decimals; for example, G is 0.503 in² × 6.4516 ≈ 3.245 cm².
    ListAreaCM = New Double() {0, 0, 0, 0.709, 1.264, 1.98, 3.245, 5.064, 8.303, 11.858, 18.406, 23.225, 28, 41.161, 71.29, 103.225, 167.742, _
                            0, 0}
        ' Same index order as ListDesig. Entries for A, B, C, U and W are 0 in both unit lists,
        ' and those letters are still added to the result.
        ListAreaIN = New Double() {0, 0, 0, 0.11, 0.196, 0.307, 0.503, 0.785, 1.287, 1.838, 2.853, 3.6, 4.34, 6.38, 11.05, 16, 26, _
                            0, 0}

    ' The bound 18 is fixed to match the 19 entries of each array. Extra entries in a longer array
    ' would be ignored, and a shorter array would throw IndexOutOfRangeException.
    For i As Integer = 0 To 18

      ' The unit string is compared with "cm" or "in" followed by the superscript-two character
      ' ChrW(178). Text such as "cm2" matches neither branch, and a Nothing unit compares as an
      ' empty string in VB, so both produce an empty list.
      If UOMCalcOrifice = "cm" & ChrW(178) Then
        ' Only the designation and the area differ per orifice; the remaining five arguments are
        ' False and four NaN for every entry.
        oOrificeSpec = New OrificeSpecification(ListDesig(i), ListAreaCM(i), False, Double.NaN, Double.NaN, Double.NaN, Double.NaN)
        oOrificeSpecList.Add(oOrificeSpec)
      ElseIf UOMCalcOrifice = "in" & ChrW(178) Then
        oOrificeSpec = New OrificeSpecification(ListDesig(i), ListAreaIN(i), False, Double.NaN, Double.NaN, Double.NaN, Double.NaN)
        oOrificeSpecList.Add(oOrificeSpec)
      End If
    Next i

    ' The result is a List typed as IList. An empty list, not Nothing, comes back when the unit is
    ' unrecognised.
    Return oOrificeSpecList

  End Function
End Class
