' Evaluates a fourth-order polynomial whose five coefficients are looked up by valve maker and
' valve type number. GetCfCalculation fills a shared maker-to-lookup table on first use. Each
' maker's lookup fills its own shared coefficient dictionary on first use, and the array it finds
' is handed to a new CfCalculation. An array that is not exactly five non-NaN values leaves the
' instance unable to calculate, and Calculate then returns 0.
Namespace ControlValveSizing
'A generic 4th order polynomial calculation
Friend Class CfCalculation
    Public Delegate Function getDoubleArray(valveTypeVal As Integer) As Double()

    ''' <summary>
    ''' These are the coefficients of the alternating-sign polynomial in Calculate; they stay 0 when
    ''' the constructor rejects the array.
    ''' </summary>
    Protected A, B, C, D, E As Double
    Protected _canCalculate As Boolean = False

    ''' <summary>
    ''' This table is shared by all instances and filled on first use; the per-maker dictionaries
    ''' below are filled separately by their own lookup functions.
    ''' </summary>
    Protected Shared _coeffDictDict As New Dictionary(Of ControlValveMaker, getDoubleArray)
    Protected Shared _masoneilan As New CfCoeffDict("Masoneilan")
    Protected Shared _mokveld As New CfCoeffDict("Mokveld")
    Protected Shared _introl As New CfCoeffDict("Introl")

    Friend Sub New(coeffs As Double())

        '5 entries in array and none are double.NaN
        If coeffs.Length = 5 AndAlso Not coeffs.Contains(Double.NaN) Then
            ' Both checks must pass; an empty array, such as the one Mokveld returns for an
            ' unknown type, leaves the object unable to calculate.
            _canCalculate = True

            A = coeffs(0)
            B = coeffs(1)
            C = coeffs(2)
            D = coeffs(3)
            E = coeffs(4)
        End If

    End Sub

    Friend ReadOnly Property CanCalculate As Boolean
        Get
            Return _canCalculate
        End Get
    End Property

    Friend Function Calculate(pcv As Double) As Double
        If Not CanCalculate() Then Return 0
        ' Signs alternate by power. Example with Masoneilan type 1 at pcv = 0.5: 0.998 − 0.05895 +
        ' 0.0658 − 0.03229 + 0.00583 ≈ 0.978.
        Return A - B * pcv + C * pcv ^ 2 - D * pcv ^ 3 + E * pcv ^ 4
    End Function


    Protected Shared Sub populateCoeffDictDict()
        _coeffDictDict.Clear()
        _coeffDictDict.Add(ControlValveMaker.Masoneilan, AddressOf Masoneilan)
        _coeffDictDict.Add(ControlValveMaker.Mokveld, AddressOf Mokveld)
        _coeffDictDict.Add(ControlValveMaker.Introl, AddressOf Introl)
    End Sub

    Friend Shared Function GetCfCalculation(valveMaker As ControlValveMaker, valveTypeVal As Integer) As CfCalculation

        ' A maker absent from the table makes the dictionary indexer throw rather than return a
        ' default.
        If _coeffDictDict.Count = 0 Then Call populateCoeffDictDict()

        Return New CfCalculation(_coeffDictDict(valveMaker).Invoke(valveTypeVal))

    End Function

    Protected Shared Function Masoneilan(valveTypeVal As Integer) As Double()
        If _masoneilan.Count = 0 Then Call populateMasoneilan()

        ' An unknown type number raises a lookup exception, which is caught so that the first
        ' enumerated entry is returned instead; an out-of-range type therefore still gets
        ' coefficients.
        Try
            Return _masoneilan(valveTypeVal)
        Catch ex As Exception
            Return _masoneilan.Values.First()
        End Try
    End Function
    Protected Shared Sub populateMasoneilan()
        _masoneilan.Clear()
        _masoneilan.Add(1, {0.998, 0.1179, 0.2632, 0.2583, 0.09324})
        _masoneilan.Add(2, {0.9989, 0.262, 0.5573, 0.6765, 0.3059})
        _masoneilan.Add(3, {0.9986, 0.3776, 0.833, 0.9673, 0.4137})
        _masoneilan.Add(4, {0.9985, 0.5354, 0.963, 0.9487, 0.3729})
        _masoneilan.Add(5, {0.9917, 0.9523, 2.543, 3.474, 1.646})
        _masoneilan.Add(6, {0.9982, 0.5302, 0.3471, 0.2068, 0.07264})
        _masoneilan.Add(7, {0.906, 0.5169, 0.3805, 0.1185, 0.00000298})
        _masoneilan.Add(8, {0.9187, 0.2269, -0.6245, -0.6672, -0.1311})
        _masoneilan.Add(9, {0.5439, 0.7677, 7.184, 12.14, 5.944})
        _masoneilan.Add(10, {0.6308, 0.5227, 6.545, 11.36, 5.626})
        _masoneilan.Add(11, {0.547, 0.9956, 8.523, 13.73, 6.526})
    End Sub

    Protected Shared Function Mokveld(valveTypeVal As Integer) As Double()
        If _mokveld.Count = 0 Then Call populateMokveld()

        ' Unlike the other makers, an unknown Mokveld type yields an empty array, so the resulting
        ' CfCalculation returns 0.
        Try
            Return _mokveld(valveTypeVal)
        Catch ex As Exception
            Return {}
        End Try
    End Function
    Protected Shared Sub populateMokveld()
        _mokveld.Clear()
        _mokveld.Add(1, {0.9929, 2.805, 6.916, 7.639, 3.03})
        _mokveld.Add(2, {0.891, 1.427, 2.826, 2.785, 1.049})
        _mokveld.Add(3, {0.6918, 2.563, 9.101, 12.03, 5.244})
        _mokveld.Add(4, {0.9512, 1.212, 3.197, 3.661, 1.456})
        _mokveld.Add(5, {0.9275, -0.0001306, -0.4872, -0.3888, -0.04661})
        _mokveld.Add(6, {0.9977, 1.07, 2.234, 2.117, 0.7634})
    End Sub

    Protected Shared Function Introl(valveTypeVal As Integer) As Double()
        If _introl.Count = 0 Then Call populateIntrol()

        Try
            Return _introl(valveTypeVal)
        Catch ex As Exception
            Return _introl.Values.First()
        End Try
    End Function
    Protected Shared Sub populateIntrol()
        _introl.Clear()
        _introl.Add(1, {0.9993, 0.325, 0.5843, 0.5971, 0.2389})
        _introl.Add(2, {0.5331, -1.086, -0.03679, 2.082, 1.407})
        _introl.Add(3, {0.5049, -0.1387, 4.115, 7.965, 4.076})
        _introl.Add(4, {0.9184, 0.1115, -0.5018, -0.1855, 0.1311})
        _introl.Add(5, {0.9194, 0.07341, -1.228, -1.403, -0.4458})
        ' Types 6 to 11 reduce the polynomial to the constant 1 for every pcv.
        _introl.Add(6, {1, 0, 0, 0, 0})
        _introl.Add(7, {1, 0, 0, 0, 0})
        _introl.Add(8, {1, 0, 0, 0, 0})
        _introl.Add(9, {1, 0, 0, 0, 0})
        _introl.Add(10, {1, 0, 0, 0, 0})
        _introl.Add(11, {1, 0, 0, 0, 0})
    End Sub
End Class

''' <summary>
''' Maps a valve type number to its five coefficients and carries the maker name passed at
''' construction.
''' </summary>
Friend Class CfCoeffDict
    Inherits Dictionary(Of Integer, Double())

    Private _valveMake As String

    Friend Sub New(valveMake As String)
        _valveMake = valveMake
    End Sub

    Friend ReadOnly Property ValveMake() As String
        Get
            Return _valveMake
        End Get
    End Property

End Class
End Namespace
