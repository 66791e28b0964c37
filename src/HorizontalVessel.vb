''' <summary>
''' Models a horizontal cylinder whose height is its diameter and whose cross-sectional area is the
''' rectangle diameter × length, so 2 m by 5 m gives 10 m². Both dimensions stay NaN until the
''' constructor sets them.
''' </summary>
Friend Class HorizontalVessel
    Implements VesselGeometry

    Private _Diameter_m As Double = Double.NaN
    Private _Length_m As Double = Double.NaN

    Public ReadOnly Property Diameter_m() As Double
        Get
            Return Me._Diameter_m
        End Get
    End Property

    Public ReadOnly Property Length_m() As Double
        Get
            Return Me._Length_m
        End Get
    End Property

    Public ReadOnly Property Height_m() As Double _
        Implements VesselGeometry.Height_m
        Get
            Return Me.Diameter_m
        End Get
    End Property

    Public Sub New(ByVal diameter_m As Double, ByVal length_m As Double)
        Me._Diameter_m = diameter_m
        Me._Length_m = length_m
    End Sub

    Public Function CalculateCrossSectionalArea_m2() As Double _
        Implements VesselGeometry.CalculateCrossSectionalArea_m2

        Return Me.Diameter_m * Me.Length_m
    End Function
End Class
