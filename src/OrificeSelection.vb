' Selects a relief-valve orifice from a list of standard sizes built for one unit string, and
' records its designation and flange size and rating values. The constructor fills that list once
' from APIStandardOrifice, and callers may replace it through AvailableOrifices. OrificeDesignate
' finds the entry whose area matches the requested one. It then either copies flange data straight
' from that entry or hands off to a per-letter Orifice_ method chosen by the entry's position in
' the list. After a True return, callers read the results through the read-only properties; after
' False, they read ErrorMessage.
Partial Public Class OrificeSelection

#Region "Class Variables"

    Private UOMCalcOrifice As String
    Private mValveDesignation As String
    Private mValveInRating As String
    Private mValveInSize As String
    Private mValveOutSize As String
    Private mValveOutRating As String
    ''' <summary>
    ''' Position in this list matters, because OrificeDesignate maps indices 3 to 16 to fixed letter
    ''' methods, so any replacement list must keep that order.
    ''' </summary>
    Private mOrificeSpecArray As List(Of OrificeSpecification)
    Private mErrorMessage As String

#End Region

#Region "Properties"

    Public ReadOnly Property ValveDesignation() As String
        Get
            ValveDesignation = mValveDesignation
        End Get
    End Property

    Public ReadOnly Property ValveInRating() As String
        Get
            Return mValveInRating
        End Get
    End Property

    Public ReadOnly Property ValveInSize() As String
        Get
            ValveInSize = mValveInSize
        End Get
    End Property

    Public ReadOnly Property ValveOutSize() As String
        Get
            ValveOutSize = mValveOutSize
        End Get
    End Property

    Public ReadOnly Property ValveOutRating() As String
        Get
            ValveOutRating = mValveOutRating
        End Get
    End Property

    Public Property AvailableOrifices() As IList(Of OrificeSpecification)
        Get
            Return mOrificeSpecArray
        End Get
        Set(value As IList(Of OrificeSpecification))
            ' The setter needs an actual List(Of OrificeSpecification); any other IList
            ' implementation makes DirectCast throw InvalidCastException.
            mOrificeSpecArray = DirectCast(value, List(Of OrificeSpecification))
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Orifice Selection Constructor. Requires CalculationUnits String
    ''' </summary>
    ''' <param name="UOMCalcOrifice">(String)</param>
    ''' <remarks></remarks>
    Public Sub New(UOMCalcOrifice As String)
        ' The list is filled here, so it is ready before any OrificeDesignate call searches it.
        OrificeListInitialize(UOMCalcOrifice)
    End Sub

    ''' <summary>
    ''' Generates an IList(of OrificeSpecification) that represents all API Standard Size Orifice using a CalculationUnits String
    ''' </summary>
    ''' <param name="UOMCalcOrifice">(String)</param>
    ''' <remarks></remarks>
    Private Sub OrificeListInitialize(UOMCalcOrifice As String)
        ' A fresh list is created, so entries arrive in exactly the order APIStandardOrifice
        ' yields them for this unit string, and that order fixes the indices used for dispatch.
        mOrificeSpecArray = New List(Of OrificeSpecification)()

        'Populates Orifice Array from APIStandardOrifice Enumerable list
        For Each OrificeSpec In APIStandardOrifice(UOMCalcOrifice)
            mOrificeSpecArray.Add(OrificeSpec)
        Next
    End Sub

    ''' <summary>
    ''' Designate Orifice Size based on several variables. Returns a Boolean value as to whether orifice was successfully selected or not. If successfully calculated data may be output to ValveDesignation, ValveInSize, ValveOutSize, ValveInRating, ValveOutRating, ValveOutRating. If unsuccessfully calculated, ErrorMessage will be populated.
    ''' </summary>
    ''' <param name="SetPress"></param>
    ''' <param name="DesTemp"></param>
    ''' <param name="SelectOrifice"></param>
    ''' <param name="TotBackPress"></param>
    ''' <param name="ValveType"></param>
    ''' <param name="ValveMaterial"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function OrificeDesignate(SetPress As Double, DesTemp As Double, SelectOrifice As String, TotBackPress As Double, ValveType As String, ValveMaterial As String) As Boolean

        Dim KK As Short

        OrificeDesignate = True

        ' This check runs before the area lookup, so for this valve combination the call fails
        ' with the CMBody message even when SelectOrifice is not numeric or matches nothing.
        If ValveType = "Pilot Operated" And ValveMaterial = "Chrome / Molybd." Then
            mErrorMessage = My.Resources.CMBody
            Return False
        End If

        ' -1 means no match yet. For example, if entry 7 is the only one whose area equals
        ' CDbl(SelectOrifice), SpecIndex ends at 7.
        Dim SpecIndex As Short = -1
        ' Areas are compared with exact Double equality, and the last matching entry wins. If
        ' nothing matches, the selection fails and ErrorMessage is set. A non-numeric
        ' SelectOrifice makes CDbl throw.
        For KK = 0 To mOrificeSpecArray.Count - 1
            If mOrificeSpecArray(KK).Area = CDbl(SelectOrifice) Then
                SpecIndex = KK
            End If
        Next

        If SpecIndex < 0 Then
            mErrorMessage = My.Resources.OrificeNotFound
            Return False
        End If

        ' SpecIndex refers to a matched entry here.
        Dim SelectedSpec = mOrificeSpecArray(SpecIndex)

        ' Entries at index 0 to 2, at 17 or above, or flagged IsUser at any position take the
        ' direct path. For example, index 1, index 18, or index 5 with IsUser all copy flange data
        ' from the entry itself and skip the per-letter methods.
        If SpecIndex <= 2 OrElse SpecIndex >= 17 OrElse SelectedSpec.IsUser = True Then
            mValveDesignation = mOrificeSpecArray(SpecIndex).Designation
            ' NaN marks a missing value and becomes an empty string. Any other value is boxed and
            ' converted with CStr, so 2.0 becomes "2" and 1.5 becomes "1.5", using the current
            ' culture's decimal separator.
            mValveInSize = CStr(If(Double.IsNaN(SelectedSpec.InletFlangeSize), "", CObj(SelectedSpec.InletFlangeSize)))
            mValveInRating = CStr(If(Double.IsNaN(SelectedSpec.InletFlangeRating), "", CObj(SelectedSpec.InletFlangeRating)))
            mValveOutSize = CStr(If(Double.IsNaN(SelectedSpec.OutletFlangeSize), "", CObj(SelectedSpec.OutletFlangeSize)))
            mValveOutRating = CStr(If(Double.IsNaN(SelectedSpec.OutletFlangeRating), "", CObj(SelectedSpec.OutletFlangeRating)))
            Return True
        Else

            ' Indices 3 through 16 each go to one letter method in the order D, E, F, G, H, J, K,
            ' L, M, N, P, Q, R, T, so index 9 calls Orifice_K. The designation is stored before
            ' each call, and the called method's Boolean becomes this function's result.
            Select Case SpecIndex
                Case 3
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_D(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 4
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_E(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 5
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_F(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 6
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_G(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 7
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_H(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 8
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_J(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 9
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_K(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 10
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_L(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 11
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_M(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 12
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_N(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 13
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_P(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 14
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_Q(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 15
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_R(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
                Case 16
                    mValveDesignation = SelectedSpec.Designation
                    OrificeDesignate = Orifice_T(SetPress, DesTemp, TotBackPress, ValveType, ValveMaterial)
            End Select

            SelectedSpec = Nothing
            Return OrificeDesignate

        End If

    End Function

End Class
