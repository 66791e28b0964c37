''' <summary>
''' Holds an upright cylinder's diameter and length in metres, fixed at construction, and serves
''' them to VesselGeometry callers: height comes straight from the length, and cross-sectional area
''' comes from the diameter alone.
''' </summary>
Friend Class VerticalVessel
    Implements VesselGeometry

    ''' <summary>
    ''' The constructor always overwrites both fields, so the NaN initial values never reach the
    ''' properties.
    ''' </summary>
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
            ' An upright cylinder's height is its length.
            Return Me.Length_m
        End Get
    End Property

    ''' <summary>
    ''' Inputs are stored without any range check.
    ''' </summary>
    Public Sub New(ByVal diameter_m As Double, ByVal length_m As Double)
        Me._Diameter_m = diameter_m
        Me._Length_m = length_m
    End Sub

    Public Function CalculateCrossSectionalArea_m2() As Double _
        Implements VesselGeometry.CalculateCrossSectionalArea_m2

        ' π/4·D², the circular section, e.g. D = 2 m gives 3.1416 m², independent of length.
        Return 0.7853981633974483 * Me.Diameter_m * Me.Diameter_m
    End Function
End Class
