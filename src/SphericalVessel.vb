''' <summary>
''' Models a sphere whose height is its diameter and whose cross-sectional area is the circle
''' π/4·D², with 0.785398… being π/4; D = 2 m gives about 3.14 m².
''' </summary>
Friend Class SphericalVessel
    Implements VesselGeometry

    Private _Diameter_m As Double = Double.NaN

    Public ReadOnly Property Diameter_m() As Double
        Get
            Return Me._Diameter_m
        End Get
    End Property

    Public ReadOnly Property Height_m() As Double _
        Implements VesselGeometry.Height_m
        Get
            Return Me.Diameter_m
        End Get
    End Property

    Public Sub New(ByVal diameter_m As Double)
        Me._Diameter_m = diameter_m
    End Sub

    Public Function CalculateCrossSectionalArea_m2() As Double _
        Implements VesselGeometry.CalculateCrossSectionalArea_m2

        Return 0.7853981633974483 * Me.Diameter_m * Me.Diameter_m
    End Function
End Class
