' Finds an X where a caller-supplied function returns zero, kept within given bounds, by driving a
' solver that works one function value at a time. FindRoot packs the bounds, step limit and
' tolerance into a 16-slot array. It then repeatedly evaluates the function at the current X and
' hands the value to Root2N, which moves X in place and reports status through its ITER argument.
' All solver memory between calls lives in that array: the two previous points, a point whose Y
' has the opposite sign, the best point seen, the last slope estimate and packed counters.
' Negative status codes become exceptions, except the no-movement code, which returns the current
' X.
Imports System.Math

Public Class RootFinder

    ''' <summary>
    ''' Starting ITER at 1 makes the first Root2N call see 2 and take its setup branch. MaxStepSize
    ''' is written to D(3) only after that first call, so the first trial step is sized from
    ''' InitialStepSize. When MaxStepSize is omitted, InitialStepSize keeps capping later steps, and
    ''' 0 means no cap. Xguess is passed by reference and holds the solver's latest X, so F is
    ''' evaluated at the new point on each pass.
    ''' </summary>
    Public Shared Function FindRoot(ByVal F As Func(Of Double, Double), ByVal Xguess As Double, ByVal Xmin As Double, ByVal Xmax As Double, _
                                Optional ByVal InitialStepSize As Double = 0, _
                                Optional ByVal MaxStepSize As Double? = Nothing, _
                                Optional ByVal ErrorTol As Double = 0.000001) As Double
        ' Slots 1 to 6 carry bounds, step size, a Y offset, tolerance and the last slope; slots 7
        ' to 15 are solver memory that Root2N clears and fills itself.
        Dim D(15) As Double, J As Integer
        J = 1
        ' The argument number information for the following calculations is per the original ZXGFB routine 
        D(1) = Xmin
        D(2) = Xmax
        D(3) = InitialStepSize
        ' Subtracted from every Y, so zero means the root of F itself is sought.
        D(4) = 0
        D(5) = ErrorTol
        D(6) = 0
        Root2N(J, Xguess, F(Xguess), D, 100)
        If MaxStepSize IsNot Nothing Then D(3) = MaxStepSize
        ' Ends on 0 (converged) or any negative code; Root2N turns more than 100 iterations into
        ' -2, which bounds this loop.
        Do Until J <= 0
            Root2N(J, Xguess, F(Xguess), D, 100)
        Loop

        If J < 0 Then
            ' The enum has members only for codes -2 to -7, so -1 and -8 are matched by number
            ' below.
            Dim reason As RootFailureType = CType(J, RootFailureType)
            Select Case J
                Case -8 ' X no longer changes measurably, the current X is returned
                Case RootFailureType.OutOfBoundsLow
                    Throw New RootFailedException(reason, "Lower bound exceeded in Root2N")
                Case RootFailureType.OutOfBoundsHigh
                    Throw New RootFailedException(reason, "Upper bound exceeded in Root2N")
                Case RootFailureType.MaxIteration
                    Throw New RootFailedException(reason, "Max iteration exceeded in Root2N")
                Case RootFailureType.ConvergedToMinimum
                    Throw New RootFailedException(reason, "Converged to a minimum point in Root2N")

                Case RootFailureType.NoChangeInY
                    Throw New RootFailedException(reason, "Y is not changing in Root2N")

                Case RootFailureType.RepeatedX
                    Throw New RootFailedException(reason, "Repeated X due to external adjustment of X in Root2N")

                ' Root2N orders the bounds itself, so this arises when Xmin equals Xmax.
                Case -1
                    Throw New InvalidOperationException("Improper bounds in Root2N")

                Case Else
                    Throw New InvalidOperationException(String.Format("Unexpected Iter result {0} in Root2N", J))

            End Select

        End If
        ' Reached on 0 or -8; Xguess holds the last X the solver produced, which for 0 is the
        ' point whose Y met the tolerance.
        Return Xguess

    End Function

    ''' <summary>
    ''' Takes one evaluated point per call and writes the next X to try. Slots kept across calls:
    ''' D(7),D(8) latest Y and X; D(9),D(10) the pair before; D(11),D(12) a bracket point whose Y
    ''' sign opposes D(7), with D(11)=0 meaning none; D(13),D(14) the smallest |Y| seen and its X;
    ''' D(15) packed counters.
    ''' </summary>
    Private Shared Sub Root2N(ByRef ITER As Integer, _
                              ByRef X As Double, ByVal Y As Double, _
                              ByRef D As Double(), ByVal MAXIT As Integer)
        '  ZXGFB
        '  PURPOSE OF SUBROUTINE
        '        TO LOCATE A ROOT OF THE EXPRESSION WHOSE VALUE IS
        '        CALCULATED IN SUBROUTINE FUNCT.  IMPROVED VERSION
        '        OF ZXGFA.
        '  USAGE
        '        X   VALUE OF ARGUMENT 'X' FOR FUNCT
        '        Y   VALUE OF EXPRESSION WHOSE ROOT X IS DESIRED,
        '            MUST BE SET BY FUNCT EACH CALL BEFORE
        '            CALLING ROOT2
        '        D   TEMPORARY STORAGE NEEDED BY SUBROUTINE ROOT2
        '        ITER CONTAINS AN INTEGER INDICATING STATUS OF
        '             SOLUTION.
        '             <0  PROBLEM HAS NO ROOT OR ITERATION INTERRUPTED
        '                 1) MAX ITERATION COUNT EXCEEDED
        '                 2) X GOES OUT-OF-BOUNDS
        '                 3) CONVERGED TO A MINIMUM POINT
        '                 4) A REPEATED VALUE OF X OCCURRED
        '                    DUE TO EXTERNAL X ADJUSTMENT
        '                 5) Y VALUE DOES NOT CHANGE WITH
        '                    CHANGES IN X
        '             =0  SUCCESS, X SATISFIES EXPRESSION WITHIN ALLOWABLE ERROR
        '             >0  CONTINUE ITERATIVE PROCESS, CALCULATE NEW Y
        Static EPSFN As Double = 0
        Static ABIG As Double = 1.0E+30
        ' Static, so the precision probe runs once and its result is shared by every later call.
        If EPSFN <= 0.0# Then
            ' EPSFN NORMALLY ZERO AT FIRST CALL, GET ROUGH MACHINE EPS
            EPSFN = 1.0#
            Do
                EPSFN *= 0.5
            Loop Until 1.0# + EPSFN = 1.0#
            ' The floor keeps relative tests from demanding more precision than function values
            ' usually carry.
            EPSFN = Max(EPSFN * 2.0, 1.4210854715202004E-14)
        End If
        ' Ordering here lets callers pass the bounds either way round.
        Dim A As Double = Min(D(1), D(2))
        Dim B As Double = Max(D(1), D(2))
        Dim ASTP As Double = D(3)
        Dim [AS] As Double = Abs(ASTP)
        ' Convergence means |Y - D(4)| <= epsy; ErrorTol 1e-6 gives exactly that, while 0 falls
        ' back to the precision floor.
        Dim epsy As Double = Max(Abs(D(5)), EPSFN)
        ' A zero or tiny step limit means unlimited.
        If [AS] <= EPSFN Then
            [AS] = ABIG
        End If
        ' Smallest X change treated as real movement; being relative, it is zero at X = 0.
        Dim eps As Double = EPSFN * Abs(X)
        ITER += 1

        Dim XL As Double = X
        Dim YL As Double = Y - D(4)
        Dim DYDX As Double = D(6)
        Dim DYDXMX As Double = ABIG
        Dim DX As Double = 0
        Dim NODYDX As Boolean = True
        Dim CNT1, CNT2, CNT3 As Integer
        Dim TEMP, DYDXMN, DXL, DYDX1, DX23, A1, A3, DYDXA, DYDXB, DYDXC, DYDME As Double
        Dim DYDXBR, DYDXAZ, DXGA, QA, QB, YVERT, DISC, DXQ, DXBND, XNEW, XHI, XLO As Double

        ' Setup runs on the first call (ITER becomes 2) and again whenever D(7) is zero at entry,
        ' e.g. after an out-of-range starting X.
        If Not (ITER > 2 And D(7) <> 0.0#) Then
            Dim I As Integer
            For I = 7 To 15
                D(I) = 0.0#
            Next
            D(13) = YL
            D(14) = XL

            CNT1 = 0
            CNT2 = 0
            CNT3 = 0

            If A >= B Then    ' INVALID BOUNDS
                ITER = -1
                GoTo RETURNX
            End If

            ' The clamped X is returned without recording any point, so the next call repeats
            ' setup at the clamped X.
            If (X < A Or X > B) Then
                ' INITIAL SUGGESTED X VALUE IS OUT OF BOUNDS. RETURN.
                X = Min(Max(A, X), B)
                DX = X - XL
                GoTo RETURNX
            End If

            ' CORRECT X IF POSSIBLE BY NEWTONS RULE
            DX = 0.0#
            ' Newton step from the slope stored in D(6) by an earlier call; on the first call D(6)
            ' is 0, so the probe step below is used.
            If (System.Math.Abs(DYDX) < ABIG And System.Math.Abs(DYDX) > EPSFN) Then
                DX = -YL / DYDX

                ' A Newton step pointing outward from a bound goes straight to the bound handling,
                ' which reports -3 or -4.
                If ((X <= A And DX <= 0.0#) Or (X >= B And DX >= 0.0#)) Then
                    GoTo ETAN
                End If

            Else
                ' With no usable slope a probe step is taken; with no step size given it is 1% of
                ' |X|+0.01 in ASTP's sign, e.g. X = 2 gives 0.0201.
                If (System.Math.Abs(YL) > epsy) Then
                    ' TRY THE MASTER INCREMENT FOR DELTA X
                    If System.Math.Abs(ASTP) >= ABIG Or System.Math.Abs(ASTP) <= EPSFN Then
                        ' TRY TO MAKE SENSE OF THE MASTER INCREMENT AND RESET IF NEEDED. 
                        ASTP = FtnSign(0.01 * (System.Math.Abs(X) + 0.01), ASTP)
                    End If
                    DX = ASTP
                End If
            End If

            If System.Math.Abs(YL) <= epsy Then
                ITER = 0
            Else
                ' Each setup step is at least 0.1% of |X| (or 1e-6) and at most the step limit; AS
                ' is then set to twice this step so the clamp at ETAN leaves it alone.
                DX = FtnSign(Max(Abs(DX), Max(0.001 * Abs(X), 0.000001)), DX)
                If (System.Math.Abs(DX) > [AS]) Then
                    DX = FtnSign([AS], DX)
                End If
                ' NORMALIZE THE INCREMENT TO BE TAKEN WITH RESPECT TO X
                [AS] = 2.0# * System.Math.Abs(DX)
                X = XL + DX
                ' A step leaving the range is turned toward the midpoint, keeping its magnitude.
                If (X < A Or X > B) Then
                    DX = FtnSign(DX, 0.5 * (A + B) - XL)
                End If
            End If

        Else
            ' D(15) packs counters as hundreds, tens and units, e.g. 312 gives CNT1 3, CNT2 1,
            ' CNT3 2. CNT1 counts stalled progress, CNT2 marks the bracket jump as used, CNT3 is 1
            ' once segment slopes disagree in sign and 2 after a vertex step.
            Dim CNTRSV As Integer = Convert.ToInt32(D(15))
            CNT1 = CInt(CNTRSV / 100)
            CNT2 = CInt((CNTRSV / 10) Mod 10)
            CNT3 = CNTRSV Mod 10

            ' A Y over 1000 times the larger stored |Y| (and 100) is a blow-up: the point is not
            ' added to history, may become the bracket, and X retreats 75% of the way to the
            ' previous X.
            TEMP = Max(Abs(D(7)), Max(Abs(D(9)), 100.0))
            If (Abs(YL) > 1000.0 * TEMP) Then
                ' Y IS FAR TOO LARGE, STEP BACK TOWARDS THE LAST X
                If (YL * FtnSign(1.0#, D(7)) < 0.0# And (D(11) = 0.0# Or Abs(XL - D(8)) < Abs(D(12) - D(8)))) Then
                    D(11) = YL
                    D(12) = XL
                End If
                DX = 0.75 * (D(8) - XL)
                NODYDX = False
            Else
                ' CNT1 rises when Y is not at least 20% below the best |Y| and decays otherwise;
                ' high values push toward bisection.
                If (Abs(YL) > 0.8 * Abs(D(13))) Then
                    CNT1 += 1
                ElseIf (CNT1 > 0) Then
                    CNT1 -= 1
                End If

                If (Abs(YL) < Abs(D(13))) Then
                    D(13) = YL
                    D(14) = XL
                End If

                If (YL <> 0.0#) Then
                    ' The history holds only X values this routine produced, so seeing one again
                    ' means X was changed elsewhere.
                    If (XL = D(8) Or D(9) <> 0.0# And XL = D(10)) Then
                        ' REPEATED X VALUE DUE TO ADJUSTMENT MADE TO X
                        ' OUTSIDE OF ROOT2 OR EXTERNAL ACTION OF FUNCTION.
                        ITER = -6
                    ElseIf Not (Abs(YL - D(7)) > EPSFN * (Abs(YL) + Abs(D(7)))) Then
                        ' Y DID NOT CHANGE
                        If Not (Abs(YL) <= epsy) Then
                            ' With a bracket, halve the distance to it; D(8) is overwritten so the
                            ' pair is not later flagged as repeated.
                            If (D(11) <> 0.0#) Then
                                DX = 0.5 * (D(12) - XL)

                                D(8) = XL
                                NODYDX = False
                            ElseIf (ITER >= 15 Or ITER >= 6 And D(9) = 0.0#) Then
                                ' Gives up on a flat Y after 15 iterations, or after 6 while only
                                ' one earlier point is stored.
                                ITER = -7
                            Else
                                ' SECANT METHOD
                                DX = 2.0 * (XL - D(8))
                                ' Without a bracket, search outward by doubling the last move, at
                                ' least 0.1% of |XL|.
                                DX = FtnSign(Max(0.001 * Abs(XL), Abs(DX)), DX)
                                D(8) = XL
                                NODYDX = False
                            End If
                        End If
                    Else
                        ' With one earlier point, swap so XL has the smaller |Y|; e.g. D(7)=0.5,
                        ' YL=2 leaves YL=0.5, and the history shift at the end then stores the
                        ' better point as D(7).
                        If (D(9) = 0.0# And Abs(D(7)) < Abs(YL)) Then
                            TEMP = D(7)
                            D(7) = YL
                            YL = TEMP
                            TEMP = D(8)
                            D(8) = XL
                            XL = TEMP
                        End If

                        ' Minimum X spacing for a difference quotient to count as a slope
                        ' estimate.
                        DYDXMN = Max(EPSFN, 0.0001) * Max(Abs(XL), 0.001)
                        ' A sign change between the last two Y values makes the previous point the
                        ' bracket.
                        If (YL * FtnSign(1.0#, D(7)) < 0.0#) Then
                            D(11) = D(7)
                            D(12) = D(8)
                        End If

                        ' Forces bisection after 20 iterations or 4 stalls, but only while XL is
                        ' more than 20% of the old span away from the bracket.
                        If ((ITER > 20 Or CNT1 >= 4) And D(11) <> 0.0# And Abs(XL - D(12)) > 0.2 * Abs(D(10) - D(12))) Then
                            GoTo BISECT
                        End If

                        ' One-time jump, guarded by CNT2, straight to the bracket X when progress
                        ' stalls with XL inside the bracket; the bracket is cleared and the better
                        ' of the two latest points becomes the best.
                        If (CNT1 >= 3 And CNT2 = 0 And D(11) <> 0.0# AndAlso Abs(XL - D(12)) < 0.5 * Abs(D(10) - D(12)) _
                                AndAlso ((XL < D(8) And XL < D(10) And XL > D(12)) Or (XL > D(8) And XL > D(10) And XL < D(12)))) Then
                            D(11) = 0.0#
                            DX = D(12) - XL
                            CNT1 = 0
                            CNT2 += 1
                            If (Abs(YL) < Abs(D(7))) Then
                                D(13) = YL
                                D(14) = XL
                                GoTo ETAN
                            Else
                                D(13) = D(7)
                                D(14) = D(8)
                                GoTo ETAN
                            End If
                        End If

                        ' DYDX1 is the secant slope of the two latest points; DX23 that of the two
                        ' before.
                        DXL = D(8) - XL
                        DYDX1 = (D(7) - YL) / DXL
                        If (D(9) <> 0.0#) Then
                            DX23 = (D(9) - D(7)) / (D(10) - D(8))
                            A1 = FtnSign(1.0#, D(8) - XL)
                            A3 = FtnSign(1.0#, D(10) - D(8))

                            ' Equal signs mean D(8) lies between XL and D(10); opposite signs mean
                            ' D(8) is an end point, so the slopes pair XL with each stored X.
                            If (A1 = A3) Then
                                DYDXA = (D(7) - YL) / (D(8) - XL)
                                DYDXB = (D(9) - D(7)) / (D(10) - D(8))
                            ElseIf (A1 = -A3) Then
                                ' XL IN EXTRAPOLATION POSITION
                                DYDXA = (YL - D(7)) / (XL - D(8))
                                DYDXB = (D(9) - YL) / (D(10) - XL)
                            Else
                                DYDXA = (D(9) - YL) / (D(10) - XL)
                                DYDXB = (D(7) - D(9)) / (D(8) - D(10))
                            End If

                            DYDXC = Abs(DYDXB - DYDXA)
                            DYDME = Abs(DYDXA) + Abs(DYDXB)
                            ' Opposite segment slopes suggest an extremum; CNT3 stays nonzero
                            ' until setup reruns.
                            If (DYDXA * DYDXB <= 0.0#) Then
                                CNT3 = 1
                            End If

                            DYDXBR = 0.0#
                            ' With strong curvature while the function has looked monotone, a
                            ' three-point step anchored at D(10) is tried before the quadratic.
                            If (CNT3 = 0 AndAlso DYDXC > 0.5 * DYDME) Then
                                DXGA = D(10)
                                DYDXBR = D(9)
                                DYDXAZ = DX23
                            End If

                            If (DYDXBR <> 0.0#) Then
                                DYDXAZ = YL - DYDXBR * DYDX1 / DYDXAZ

                                ' Skipped without a bracket when the denominator and YL - D(9)
                                ' disagree in sign; the step is kept only if it moves more than
                                ' eps and does not reach or pass the bracket.
                                If Not (D(11) = 0.0# And DYDXAZ * (YL - DYDXBR) <= 0.0#) Then
                                    DX = -YL * (XL - DXGA) / DYDXAZ
                                    X = XL + DX
                                    If Not (D(11) <> 0.0# And DX * (X - D(12)) >= 0.0#) AndAlso Not (Abs(X - XL) <= eps) Then
                                        GoTo ETAN
                                    End If
                                End If
                            End If

                            If Not (DYDXC <= 0.00001 * DYDME) Then
                                ' QA and QB are the curvature and the slope at XL of the parabola
                                ' through the three points, Y = YL + QB*dx + QA*dx^2 with dx
                                ' measured from XL; DX is then its vertex.
                                QA = (DX23 - DYDX1) / (D(10) - XL)
                                QB = DYDX1 + QA * (XL - D(8))
                                DX = -0.5 * QB / QA
                                YVERT = DX * (QA * DX + QB) + YL

                                ' Vertex Y on the opening side means the parabola never crosses
                                ' zero: bisect with a bracket, use the secant while slopes agree,
                                ' else step to the vertex and report -5 if that would change Y by
                                ' at most half the tolerance.
                                If (FtnSign(1.0#, QA) = FtnSign(1.0#, YVERT)) Then
                                    If (D(11) <> 0.0#) Then
                                        GoTo BISECT
                                    End If
                                    If (CNT3 = 0) Then
                                        GoTo SECANT
                                    End If
                                    CNT3 = 2
                                    DYDXMX = 0.0#
                                    If (Abs(YVERT - YL) <= 0.5 * epsy) Then
                                        ITER = -5
                                    End If

                                    GoTo ETAN
                                End If

                                ' CHECK QUADRATIC FORMULA FOR IMAGINARY ROOT
                                DISC = 1.0# - 4.0 * (QA / QB) * (YL / QB)
                                ' DISC is the discriminant divided by QB^2; a negative value means
                                ' no real root, and control falls through to the secant.
                                If Not (DISC < 0.0#) Then
                                    ' DXQ is the root farther from XL, formed without
                                    ' cancellation; dividing the root product YL/QA by it gives
                                    ' the nearer root.
                                    DXQ = -(1.0# + Sqrt(DISC)) * 0.5 * (QB / QA)

                                    DX = YL / DXQ / QA
                                    If (D(11) <> 0.0#) Then
                                        DXBND = D(12) - XL
                                        ' Both roots away from the bracket: bisect. Otherwise take
                                        ' the near root, then the far root, if it heads toward the
                                        ' bracket and stops short of it, else go 90% of the way.
                                        If (DX * DXBND <= 0.0# And DXQ * DXBND <= 0.0#) Then
                                            GoTo BISECT
                                        End If
                                        If (DX * DXBND > 0.0# And DX * (XL + DX - D(12)) < 0.0#) Then
                                            ' keep DX
                                        ElseIf (DXQ * DXBND > 0.0# And DXQ * (XL + DXQ - D(12)) < 0.0#) Then
                                            DX = DXQ
                                        Else
                                            DX = 0.9 * (D(12) - XL)
                                        End If
                                    End If

                                    X = XL + DX
                                    If Not (Abs(X - XL) <= eps) Then
                                        ' SET SLOPE TESTS
                                        If Not (Abs(DXL) > DYDXMN) Then
                                            GoTo ETAN
                                        End If
                                        ' DYDXMX offers a slope for D(6): none if the latest
                                        ' spacing is tiny, the secant slope if the older spacing
                                        ' is tiny, else the parabola's slope at the new X, zeroed
                                        ' if it opposes the secant's sign.
                                        DYDXMX = DYDX1
                                        If Not (Abs(D(8) - D(10)) > DYDXMN) Then
                                            GoTo ETAN
                                        End If
                                        DYDXMX = QB + 2.0 * QA * DX
                                        If Not (FtnSign(1.0#, DYDX1) * DYDXMX <= 0.0#) Then
                                            GoTo ETAN
                                        End If
                                        DYDXMX = 0.0#
                                        GoTo ETAN
                                    End If
                                End If
                            End If
                        End If
SECANT:
                        ' Secant fallback; its slope is offered for D(6) only when the two X
                        ' values are far enough apart.
                        If (Abs(DXL) > DYDXMN) Then
                            DYDXMX = DYDX1
                        End If
                        If (YL = D(7)) Then
                            If (D(11) <> 0.0#) Then
                                GoTo BISECT
                            End If
                            ITER = -7 ' SLOPE IS NOT CHANGING

                            DX = 0.0#
                        End If
                        DX = -YL / DYDX1
                        X = XL + DX
                        ' A step within eps would stall: without a bracket it is forced to 4*eps,
                        ' with one to at least 1/16 of the distance to the bracket.
                        If (Abs(X - XL) <= eps And Abs(YL) > epsy) Then
                            If (D(11) = 0.0#) Then
                                DX = FtnSign(4.0 * eps, DX)
                            Else
                                DX = FtnSign(Max(Abs(DX), 0.0625 * Abs(D(12) - X)), DX)
                            End If
                            X = XL + DX
                        End If
                        If (D(11) = 0.0#) Then
                            GoTo ETAN
                        End If
                        ' A bracketed step toward the bracket is kept if it stops short or Y
                        ' already converged, else cut to 90% of the distance; a step away from the
                        ' bracket falls through to bisection.
                        If (Not (DX * (D(12) - XL) <= 0.0#)) Then
                            If (DX * (D(12) - X) > 0.0# OrElse Abs(YL) <= epsy) Then
                                GoTo ETAN
                            End If

                            DX = FtnSign(0.9 * Abs(D(12) - XL), DX)
                            X = XL + DX
                            GoTo ETAN
                        End If
BISECT:
                        ' IF NEWTONS APPROACH FAILS USE BISECTION
                        CNT1 = Max(CNT1 - 3, 0)
                        ' Biased bisection: if the bracket's |Y| is under 1% of |YL| the root is
                        ' likely near the bracket, so move 75% of the way; the reverse case moves
                        ' 25%. E.g. YL = 1, D(11) = -0.005 gives 0.75.
                        If (Abs(D(11)) < 0.01 * Abs(YL)) Then
                            DX = 0.75 * (D(12) - XL)
                        ElseIf (0.01 * Abs(D(11)) > Abs(YL)) Then
                            DX = 0.25 * (D(12) - XL)
                        Else
                            DX = 0.5 * (D(12) - XL)
                        End If
                    End If
                End If
            End If
        End If

ETAN:
        ' Also reached when YL is exactly 0, which skips every branch above.
        If (Abs(YL) <= epsy) Then
            DX = 0.0#
        End If


        ' Oversized steps are clamped to at most AS beyond the span of XL and the stored X values,
        ' so a step can exceed AS inside that span; e.g. XL = 1, D(8) = 1.5, AS = 0.2, DX = 3
        ' gives X = 1.7.
        If (Not (Abs(DX) <= [AS])) Then
            CNT1 = 0
            ' FORCE X VALUE TO BE WITHIN MAX AND MIN POINTS OF PERMITTED RANGE
            XNEW = XL + DX
            XHI = XL
            XLO = XL
            If (D(7) <> 0.0#) Then
                XHI = Max(XHI, D(8))
                XLO = Min(XLO, D(8))
            End If
            If (D(9) <> 0.0#) Then
                XHI = Max(XHI, D(10))
                XLO = Min(XLO, D(10))
            End If

            DX = Min(Max(XLO - [AS], XNEW), XHI + [AS]) - XL
        End If


        X = XL + DX


        ' Hitting a bound from a point already at it fails with -3 or -4; a first hit only clamps
        ' X, and a stored point at the bound is dropped by zeroing its Y.
        If (X <= A) Then
            If (XL <= A) Then
                ITER = -3
            End If
            If (D(8) <= A) Then
                D(7) = 0.0#
            End If
            X = A
        End If
        If (X >= B) Then
            If (XL >= B) Then
                ITER = -4
            End If
            If (D(8) >= B) Then
                D(7) = 0.0#
            End If
            X = B
        End If

        ' RESET DY/DX IF A NEW SLOPE ESTIMATE WAS MADE
        If (DYDXMX <> ABIG) Then
            ' A fresh estimate replaces an unusable stored slope outright; if it opposes the
            ' stored slope's sign it becomes 0.
            If (Abs(DYDX) <= EPSFN Or Abs(DYDX) >= ABIG) Then
                DYDX = DYDXMX
            End If
            If (FtnSign(1.0#, DYDX) * DYDXMX <= 0.0#) Then
                DYDXMX = 0.0#
            End If
            DYDX = DYDXMX
        End If

        ' Only ordinary steps shift the history; retreats and the flat-Y moves either skip storing
        ' or have already overwritten D(8).
        If (NODYDX And (ITER > 0)) Then
            D(9) = D(7)
            D(10) = D(8)
            D(7) = YL
            D(8) = XL
        End If

        ' A converged Y overrides any code set above, including bound failures; -8 is set only
        ' while still iterating.
        If (Abs(YL) <= epsy) Then
            ITER = 0
        ElseIf (Abs(X - XL) <= eps And ITER > 0) Then
            ITER = -8 '  Can't tell the difference between movement of x and y so stop root finding and return current value
        End If
        ' TEST FOR TOO MANY ITERATIONS
        If (ITER > MAXIT) Then
            ' ITER starts at 2 on the first call, so this allows about MAXIT - 1 evaluations.
            ITER = -2
        End If

        ' Failure codes other than bound hits and no-movement discard the slope so it is not
        ' reused.
        If (ITER < 0 And ITER <> -3 And ITER <> -4 And ITER <> -8) Then
            DYDX = 0.0#
        End If
        D(6) = DYDX ' SET DYDX VALUE IN ARRAY

RETURNX:
        ' Every path ends here, including the early setup returns, so the counters are always
        ' saved.
        D(15) = CNT1 * 100 + CNT2 * 10 + CNT3

    End Sub

    ''' <summary>
    ''' Returns |A| with B's sign, treating B = 0 as positive; e.g. FtnSign(3, -0.1) = -3 and
    ''' FtnSign(3, 0) = 3.
    ''' </summary>
    Private Shared Function FtnSign(ByVal A As Double, ByVal B As Double) As Double
        Return If(B >= 0.0#, Abs(A), -Abs(A))
    End Function


    ''' <summary>
    ''' Carries the Root2N status as Reason so callers can tell failures apart without parsing the
    ''' message.
    ''' </summary>
    Public Class RootFailedException
        Inherits ApplicationException
        Public ReadOnly Property Reason As RootFailureType
        Public Sub New(reason As RootFailureType, message As String)
            MyBase.New(message)
            Me.Reason = reason
        End Sub
    End Class

    ''' <summary>
    ''' Values equal Root2N's negative ITER codes, which lets FindRoot cast the status directly.
    ''' </summary>
    Public Enum RootFailureType
        MaxIteration = -2
        OutOfBoundsLow = -3
        OutOfBoundsHigh = -4
        ConvergedToMinimum = -5
        RepeatedX = -6
        NoChangeInY = -7
    End Enum


End Class
