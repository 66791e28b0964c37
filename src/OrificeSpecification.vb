''' <summary>
''' Stores one orifice entry: a designation, an area, whether it is user-defined, and inlet and
''' outlet flange sizes and ratings. Every property is a plain get and set over its backing field,
''' with no checks. So values can be changed after construction, including giving flange data to an
''' entry that is not user-defined.
''' </summary>
Public Class OrificeSpecification

    Public Sub New(designation As String, area As Double, Optional user As Boolean = False,
                   Optional inletSize As Double = Double.NaN, Optional inletRating As Double = Double.NaN,
            Optional outletSize As Double = Double.NaN, Optional outletRating As Double = Double.NaN)
        mDesignation = designation
        mArea = area
        mIsUser = user
        ' Flange arguments are kept only for user-defined entries. For any other entry, supplied
        ' flange values are dropped and set to NaN, so test them with Double.IsNaN rather than
        ' comparing to zero.
        If user Then
            _InletFlangeSize = inletSize
            _InletFlangeRating = inletRating
            _OutletFlangeSize = outletSize
            _OutletFlangeRating = outletRating
        Else
            _InletFlangeSize = Double.NaN
            _InletFlangeRating = Double.NaN
            _OutletFlangeSize = Double.NaN
            _OutletFlangeRating = Double.NaN
        End If
    End Sub

    Private mDesignation As String

    Public Property Designation As String
        Get
            Return mDesignation
        End Get
        Set(value As String)
            mDesignation = value
        End Set
    End Property

    'Orifice area, in^2
    Private mArea As Double

    Public Property Area As Double
        Get
            Return mArea
        End Get
        Set(value As Double)
            mArea = value
        End Set
    End Property

    ''' <summary>
    ''' The user flag only affects which flange values the constructor keeps. Changing it later
    ''' through IsUser does not reset or restore the flange fields.
    ''' </summary>
    Private mIsUser As Boolean

    Public Property IsUser As Boolean
        Get
            Return mIsUser
        End Get
        Set(value As Boolean)
            mIsUser = value
        End Set
    End Property

    Private _InletFlangeSize As Double

    Public Property InletFlangeSize As Double
        Get
            Return _InletFlangeSize
        End Get
        Set(value As Double)
            _InletFlangeSize = value
        End Set
    End Property

    Private _InletFlangeRating As Double

    Public Property InletFlangeRating As Double
        Get
            Return _InletFlangeRating
        End Get
        Set(value As Double)
            _InletFlangeRating = value
        End Set
    End Property

    Private _OutletFlangeSize As Double

    Public Property OutletFlangeSize As Double
        Get
            Return _OutletFlangeSize
        End Get
        Set(value As Double)
            _OutletFlangeSize = value
        End Set
    End Property

    Private _OutletFlangeRating As Double

    Public Property OutletFlangeRating As Double
        Get
            Return _OutletFlangeRating
        End Get
        Set(value As Double)
            _OutletFlangeRating = value
        End Set
    End Property

End Class
