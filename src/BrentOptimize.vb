Public Class BrentOptimize
    ''' <summary>
    ''' Searches [leftEnd, rightEnd] for a minimum of objFun, passing arg2 through unchanged.
    ''' Returns True once the bracket has shrunk to tolerance, with the best point in xVal and its
    ''' value in objVal. Returns False after Maxit iterations.
    ''' </summary>
    Public Shared Function BrentMinimize(ByVal objFun As CalcObjFun, ByVal leftEnd As Double, ByVal rightEnd As Double, ByVal intol As Double, ByVal Maxit As Integer, ByRef xVal As Double, ByRef objVal As Double, ByVal arg2 As Double) As Boolean
        'goal: minimize an objective function vs. the control variable
        '      using golden section and parabolic interpolation steps.
        Dim a, b, d, e, v, w, xNew, fnew, xAbsTol As Double
        Dim fx, fw, fv As Double
        Dim m, tol1, tol2, r, q, p As Double
        ' CGold is about 0.382, the golden section fraction. Static means it is computed once for
        ' all calls.
        Static CGold As Double = 0.5 * (3.0 - System.Math.Sqrt(5.0))
        Static CMachEps As Double = System.Math.Sqrt(2.220446049250313E-16) ' square root of machine eps for Double
        Dim iter As Integer

        'initialize
        a = leftEnd
        b = rightEnd
        iter = 0

        ' The first trial point is a golden section point. For a = 0 and b = 1 it is about 0.382.
        v = a + CGold * (b - a)
        w = v
        xVal = v
        'comment:  x,v,w all equal here since only 1 point is known for now.
        'd is the size of the previous step taken
        'e is the size of the step taken before that.
        d = 0.0
        e = 0.0
        '*********************************************************************
        '***************** Our Objective Function is called here *************
        '*********************************************************************
        'set up the objective function call and make one call.
        fv = objFun(xVal, arg2)
        ' The absolute tolerance scales with |x|, so it is recomputed at every new trial point.
        xAbsTol = System.Math.Abs(intol * xVal)
        'fw and fx are obj fun values at the points w and x
        'since these are now the same, we can set these to the same value
        fw = fv
        fx = fw
L40:    iter = iter + 1

        If (iter > Maxit) Then
            ' On this exit objVal holds the value at the last trial point, which can differ from
            ' the value at xVal.
            objVal = fnew
            Return False
        End If
        'check whether x needs further refinement
        m = 0.5 * (a + b)
        tol1 = CMachEps * System.Math.Abs(xVal) + xAbsTol
        tol2 = 2.0 * tol1
        ' Stops once x lies within 2*tol1 of the bracket's midpoint, measured against half its
        ' width.
        If System.Math.Abs(xVal - m) > tol2 - 0.5 * (b - a) Then 'if want more precision, continue
            p = 0.0
            q = p
            r = q
            'if true, try a parabolic fit
            If System.Math.Abs(e) > tol1 Then
                'fit the parabola to three distinct points
                '(fx,fv,fw)
                r = (xVal - w) * (fx - fv)
                q = (xVal - v) * (fx - fw)
                p = (xVal - v) * q - (xVal - w) * r
                q = 2 * (q - r)
                If (q > 0) Then
                    p = -p
                Else
                    q = -q
                End If
                r = e
                e = d
            End If
            ' The parabola is accepted only if its step is under half the step before last and
            ' lands strictly inside (a, b). Otherwise a golden section step is taken.
            If System.Math.Abs(p) < System.Math.Abs(0.5 * q * r) And p < q * (a - xVal) And p < q * (b - xVal) Then
                'A parabolic interpolation step, p/q = optimal step to
                'minimum of parabola
                d = p / q
                xNew = xVal + d
                'f must not be evaluated too close to a or b.
                If xNew - a < tol2 Or b - xNew < tol2 Then
                    If xVal < m Then
                        d = tol1
                    Else
                        d = -tol1
                    End If
                End If
            Else
                'A Golden section step.  Do this as one of two
                'possibilities, depends where x is comparing
                'to the mid point of ends.
                If (xVal < m) Then
                    e = b
                Else
                    e = a
                End If
                e = e - xVal
                d = CGold * e
            End If
            ' A step is never smaller than tol1, so two evaluations are never closer together than
            ' that.
            If System.Math.Abs(d) >= tol1 Then
                xNew = xVal + d
            ElseIf (d > 0.0) Then
                xNew = xVal + tol1
            Else
                xNew = xVal - tol1
            End If

            '*********************************************************************
            '***************** Our Objective Function is called here *************
            '*********************************************************************
            'We now have a new estimate for the minimum of the obj fun.
            fnew = objFun(xNew, arg2)
            xAbsTol = System.Math.Abs(intol * xNew)
            'if fnew <= fx, xNew is the best point found so far
            'and replaces x.
            If (fnew <= fx) Then
                ' xNew is the new best point, and the old x becomes the bracket end on the far
                ' side.
                If (xNew < xVal) Then
                    b = xVal
                Else
                    a = xVal
                End If
                v = w
                fv = fw
                w = xVal
                fw = fx
                xVal = xNew
                fx = fnew
            Else
                ' A worse point only narrows the bracket on its own side. w and v keep the second
                ' and third best points for the next parabola.
                If (xNew < xVal) Then
                    a = xNew
                Else
                    b = xNew
                End If
                If fnew <= fw Or w = xVal Then
                    v = w
                    fv = fw
                    w = xNew
                    fw = fnew
                ElseIf fnew <= fv Or v = xVal Or v = w Then
                    v = xNew
                    fv = fnew
                End If
            End If 'end big if
            'done with a step.  Go back to the start of the loop

            GoTo L40
        End If

        'x is returned in xVal along with the corresponding
        'objective function value, which is fx.
        objVal = fx
        Return True
    End Function

    Public Delegate Function CalcObjFun(ByVal X As Double, ByVal arg2 As Double) As Double
End Class
