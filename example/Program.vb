' Sizes one vapour relief valve and picks its standard orifice and flanges, as a caller would.
Module Program
    Sub Main()
        ' Air at 100 °F relieving 20000 lb/h through a conventional valve set at 100 psig.
        Dim flow = 20000.0, temperature = 560.0, setPress = 114.7, overPress = 10.0
        Dim atmPress = 14.7, backPress = 14.7, k = 1.4, z = 1.0, mw = 29.0, kd = 0.975
        Dim area, criticPress, coeffC As Double, isCritical As Boolean, kb = 1.0, msg As String = Nothing

        Dim status = PSVSizingEngine.VaporRelief.CalculateOrificeSize(area, isCritical, criticPress, coeffC, flow, temperature,
            PSVSizingEngine.ValveTypeEnum.Conventional, kb, 1.0, kd, False, setPress, overPress, atmPress, backPress, 15.0, k, z, mw, msg)
        Console.WriteLine("Status: {0}, calculated area: {1:F4} in²", status, area)

        Dim selection As New PSVSizingEngine.OrificeSelection("in" & ChrW(178))
        Dim chosen = selection.AvailableOrifices.Where(Function(o) o.Area >= area).OrderBy(Function(o) o.Area).FirstOrDefault()
        If chosen Is Nothing Then
            Console.WriteLine("No standard orifice is large enough.")
            Return
        End If

        ' Set pressure and back pressure in psig, design temperature in °F.
        If selection.OrificeDesignate(setPress - atmPress, 100, CStr(chosen.Area), backPress - atmPress, "Conventional", "Carbon Steel") Then
            Console.WriteLine("Orifice {0} ({1} in²): inlet {2} in class {3}, outlet {4} in class {5}", selection.ValveDesignation, chosen.Area,
                              selection.ValveInSize, selection.ValveInRating, selection.ValveOutSize, selection.ValveOutRating)
        Else
            Console.WriteLine("Orifice {0}: {1}", chosen.Designation, selection.ErrorMessage)
        End If
    End Sub
End Module
