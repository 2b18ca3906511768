Public Class garreriaWolfe
    Public lbl As Label

    ''' <summary>
    ''' Serves two thresholds: solve stops once the largest component of the search direction is
    ''' below it, and lnsrch stops once its step bracket is narrower than it.
    ''' </summary>
    Const tol = 0.00001
    ''' <summary>
    ''' The descent loop runs k = 1 To itMax - 1, so at most 99 direction-and-line-search steps are
    ''' taken.
    ''' </summary>
    Const itMax = 100

    ''' <summary>
    ''' n is the number of variables, m the number of equality rows and nm = n - m the number of
    ''' nonbasic variables; every array here is used from index 1, with slot 0 left idle.
    ''' </summary>
    Private n As Integer
    Private m As Integer
    Private nm As Integer
    Private x() As Double
    Private b() As Double
    Private a(,) As Double
    ''' <summary>
    ''' A permutation of 1..n ordered by decreasing x, rebuilt by setIndex on every iteration.
    ''' </summary>
    Private indx() As Integer
    Private mtrxB(,) As Double
    Private mtrxN(,) As Double
    Private d() As Double
    Private dB() As Double
    Private dN() As Double
    Private r() As Double
    ''' <summary>
    ''' Holds the step length that lnsrch last applied along d.
    ''' </summary>
    Private lambda
    Private delF() As Double
    Private delFB() As Double
    Private bInverse(,) As Double

    ''' <summary>
    ''' iin holds the m basic variable indices and iout the nm nonbasic ones, each sorted ascending;
    ''' column j of mtrxB belongs to iin(j) and column j of mtrxN to iout(j).
    ''' </summary>
    Private iin() As Integer
    Private iout() As Integer
    ''' <summary>
    ''' Bound late, so the object must expose value(n, x) returning a number and gradient(n, x, g)
    ''' filling g from index 1.
    ''' </summary>
    Private objFunction


    ''' <summary>
    ''' Must run before any setter, because each ReDim replaces the arrays with new zero-filled
    ''' ones, dropping any earlier a, b or x.
    ''' </summary>
    Public Sub initialize(ByVal nVar As Integer, ByVal nCons As Integer, ByVal obj As Object)

        n = nVar
        m = nCons
        objFunction = obj
        nm = n - m
        ReDim x(n)
        ReDim b(m)
        ReDim a(m, n)
        ReDim indx(n)
        ReDim d(n)
        ReDim r(n)
        ReDim delF(n)
        ReDim delFB(m)
        ReDim mtrxB(m, m)
        ReDim mtrxN(m, nm)
        ReDim dB(m)
        ReDim dN(nm)
        ReDim iin(n)
        ReDim iout(n)
    End Sub

    Public Sub setAmatrix(ByVal iRow As Integer, ByVal iCol As Integer, ByVal xValue As Double)
        a(iRow, iCol) = xValue
    End Sub

    Public Sub setBvector(ByVal i As Integer, ByVal xValue As Double)
        b(i) = xValue
    End Sub

    ''' <summary>
    ''' Sets the start point; every step moves along a direction with A·d = 0, so A·x keeps whatever
    ''' value the start point gives it.
    ''' </summary>
    Public Sub setXvector(ByVal i As Integer, ByVal xValue As Double)
        x(i) = xValue
    End Sub

    Public Function getSolution(ByVal i As Integer) As Double
        getSolution = x(i)
    End Function

    ''' <summary>
    ''' Returns fOld when the direction has shrunk below tol, fOld with x rolled back to the
    ''' previous iterate when the objective rose, the value at the final x after the last
    ''' iteration, and -999 if any exception escapes.
    ''' </summary>
    Public Function solve() As Double

        Dim i As Integer
        Dim dNorm As Double
        Dim fNew As Double
        Dim fOld As Double
        Dim xx() As Double
        Dim k As Integer

        Try

            ' On the first pass fNew equals this value, so the rise test cannot fire before a line
            ' search has moved x.
            fOld = objFunction.value(n, x)
            ' xx keeps the previous iterate so a step that raises the objective can be undone.
            ReDim xx(n)
            For i = 1 To n
                xx(i) = x(i)
            Next

            ' start of Wolfe steepest descent algorithm
            For k = 1 To itMax - 1
                fNew = objFunction.value(n, x)
                If (fNew > fOld) Then
                    For i = 1 To n
                        x(i) = xx(i)
                    Next
                    solve = fOld
                    Exit Function
                End If
                fOld = fNew
                For i = 1 To n
                    xx(i) = x(i)
                Next
                ' Order matters: setIndex picks the basis, setBN builds B and N from it,
                ' setGradients reads the basic gradient entries, setR inverts B and forms the
                ' reduced gradient, and setD needs both bInverse and r.
                Call setIndex()
                Call setBN()
                Call setGradients()
                Call setR()
                dNorm = setD()
                If (dNorm < tol) Then
                    solve = 0.0#
                    solve = fOld
                    Exit Function
                End If

                Call lnsrch()

            Next k
            solve = objFunction.value(n, x)

        Catch ex As Exception
            ' x is left at whatever point the loop had reached when the exception was raised.
            solve = -999
        End Try

    End Function

    ''' <summary>
    ''' Bubble sorts the indices by decreasing x and makes the m largest basic; for x = (0.2, 0.5,
    ''' 0.1) and m = 1, indx = (2, 1, 3), iin = (2) and iout = (1, 3), while equal values keep the
    ''' lower index first.
    ''' </summary>
    Private Sub setIndex()
        Dim i, j, k As Integer

        For i = 1 To n
            indx(i) = i                     ' set current equivalence index
        Next i
        For i = 1 To n                     ' order current soln x
            For k = 2 To n                '  for decreasing value of x
                If (x(indx(k)) > x(indx(k - 1))) Then
                    j = indx(k)
                    indx(k) = indx(k - 1)
                    indx(k - 1) = j
                End If
            Next
        Next

        For i = 1 To m
            iin(i) = indx(i)               ' current basic variables
        Next i
        For i = 1 To m                     ' order basic variables
            For k = 2 To m                 '   increasing index
                If (iin(k) < iin(k - 1)) Then
                    j = iin(k)
                    iin(k) = iin(k - 1)
                    iin(k - 1) = j
                End If
            Next
        Next

        For i = 1 + m To n                 ' order N index
            iout(i - m) = indx(i)          ' current N variables
        Next
        For i = 1 To nm                    ' order N variables
            For k = 2 To nm                '   for increasing index
                If (iout(k) < iout(k - 1)) Then
                    j = iout(k)            ' current N variables
                    iout(k) = iout(k - 1)
                    iout(k - 1) = j
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies the basic columns of a into mtrxB and the nonbasic ones into mtrxN, following the
    ''' order of iin and iout.
    ''' </summary>
    Private Sub setBN()
        Dim i, j As Integer

        For i = 1 To m                     ' set current basis matrix
            For j = 1 To m
                mtrxB(i, j) = a(i, iin(j))
            Next
            For j = 1 + m To n
                mtrxN(i, j - m) = a(i, iout(j - m))
            Next
        Next
    End Sub

    Private Sub setGradients()
        Dim i As Integer
        ' Arrays are reference types, so the callee can fill delF in place; delFB then picks out
        ' the basic entries in iin order.
        objFunction.gradient(n, x, delF)
        For i = 1 To m
            delFB(i) = delF(iin(i))
        Next
    End Sub

    ''' <summary>
    ''' Forms the reduced gradient r = delF - (B⁻¹A)ᵀ·delFB; in exact arithmetic r is zero at every
    ''' basic index, because B⁻¹ maps each basic column to a unit vector.
    ''' </summary>
    Private Sub setR()
        Dim gjStatus As Integer
        Dim mtrxT(,) As Double
        Dim ipvt(,) As Integer
        Dim i, j As Integer

        ReDim ipvt(m, 4)
        ReDim mtrxT(m, m)
        ReDim bInverse(m, m)
        gjStatus = GauJor(m, mtrxB, bInverse, mtrxT, ipvt)
        If (gjStatus <> 0) Then Throw New ArithmeticException("Basis matrix is singular.")
        ' mtrxT is reallocated in the m-by-n shape needed to hold B⁻¹·A.
        ReDim mtrxT(m, n)
        Call MatMatMult(bInverse, a, mtrxT, m, m, n)

        For j = 1 To n
            r(j) = 0
            For i = 1 To m
                r(j) = r(j) + delFB(i) * mtrxT(i, j)
            Next i
        Next j

        For j = 1 To n
            r(j) = delF(j) - r(j)
        Next j
    End Sub

    ''' <summary>
    ''' Computes c = a·b for an n1-by-n2 and an n2-by-n3 matrix, writing into the caller's
    ''' preallocated c, which a ByVal array parameter still refers to.
    ''' </summary>
    Private Sub MatMatMult(ByVal a(,) As Double, ByVal b(,) As Double, ByVal c(,) As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        Dim i, j, k As Integer
        For i = 1 To n1
            For j = 1 To n3
                c(i, j) = 0
                For k = 1 To n2
                    c(i, j) = c(i, j) + a(i, k) * b(k, j)
                Next k
            Next j
        Next i
    End Sub

    Private Sub MatVectMult(ByVal a(,) As Double, ByVal b() As Double, ByVal c() As Double, ByVal n1 As Integer, ByVal n2 As Integer)
        Dim i, j As Integer


        For i = 1 To n1
            c(i) = 0
            For j = 1 To n2
                c(i) = c(i) + a(i, j) * b(j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Gauss-Jordan inversion with full pivoting: gja is copied into gjb and inverted there; i2
    ''' columns 1 and 2 record the row and column of each pivot, and column 3 counts how often each
    ''' column was pivoted; returns -1 if a column is pivoted twice, 1 if one never is, and 0
    ''' otherwise.
    ''' </summary>
    Private Function GauJor(ByVal n2 As Integer, ByVal gja(,) As Double, ByVal gjb(,) As Double, _
    ByVal gjw(,) As Double, ByVal i2(,) As Integer) As Integer
        Dim p, det, i1, j, lv As Object
        Dim i, k, r, l, ir As Object
        Dim nRhs As Object = 1

        For i = 1 To n2                       'effect initialization
            For k = 1 To n2
                gjb(i, k) = gja(i, k)
            Next k
            gjw(i, 1) = gja(1, i)
            i2(i, 3) = 0
        Next i
        det = 1
        i1 = 0
        j = 0
        For i = 1 To n2                       ' this is the main loop

            ' Searches every row and column not yet pivoted for the entry of largest magnitude.
            p = 0
            For k = 1 To n2             ' search for a pivot ele
                If (i2(k, 3) <> 1) Then
                    For r = 1 To n2
                        If (i2(r, 3) > 1) Then
                            GauJor = -1
                            Exit Function
                        End If
                        If ((i2(r, 3) <> 1) And (p < Math.Abs(gjb(k, r)))) Then
                            i1 = k
                            j = r
                            p = Math.Abs(gjb(k, r))
                        End If
                    Next r
                End If
            Next k
            ' The pivot found at (i1, j) is moved onto the diagonal at (j, j) by swapping rows i1
            ' and j, and each swap flips the sign of det.
            i2(j, 3) = i2(j, 3) + 1      'exchange rows to put pivot
            i2(i, 1) = i1
            i2(i, 2) = j
            If (i1 <> j) Then
                det = -det
                For l = 1 To n2
                    lv = gjb(i1, l)
                    gjb(i1, l) = gjb(j, l)
                    gjb(j, l) = lv
                Next l

                If (nRhs >= 1) Then
                    For l = 1 To nRhs
                        lv = gjw(i1, l)
                        gjw(i1, l) = gjw(j, l)
                        gjw(j, l) = lv
                    Next l
                End If
            End If
            Dim piv As Object = gjb(j, j)
            det = det * piv
            ' Setting the pivot to 1 before dividing leaves 1/piv on the diagonal, which is how
            ' the inverse builds up in place.
            gjb(j, j) = 1
            For l = 1 To n2
                gjb(j, l) = gjb(j, l) / piv
            Next l
            If (nRhs >= 1) Then
                For l = 1 To nRhs
                    gjw(j, l) = gjw(j, l) / piv
                Next l
            End If
            For ir = 1 To n2
                If (ir <> j) Then
                    Dim fac As Object = gjb(ir, j)
                    ' Zeroing column j first means the subtraction below leaves -fac/piv there,
                    ' the matching inverse entry.
                    gjb(ir, j) = 0
                    For l = 1 To n2
                        gjb(ir, l) = gjb(ir, l) - gjb(j, l) * fac
                    Next l
                    If (nRhs >= 1) Then
                        For l = 1 To nRhs
                            gjw(ir, l) = gjw(ir, l) - gjw(j, l) * fac
                        Next l
                    End If
                End If
            Next ir
        Next i
        ' Column swaps are undone in reverse pivot order to restore the original variable order of
        ' the inverse.
        For i = 1 To n2
            l = n2 - i + 1
            If (i2(l, 1) <> i2(l, 2)) Then
                i1 = i2(l, 1)
                j = i2(l, 2)
                For r = 1 To n2
                    lv = gjb(r, i1)
                    gjb(r, i1) = gjb(r, j)
                    gjb(r, j) = lv
                Next r
            End If
        Next i
        For r = 1 To n2
            If (i2(r, 3) <> 1) Then
                GauJor = 1
                Exit Function
            End If
        Next r
        GauJor = 0
    End Function

    ''' <summary>
    ''' For nonbasic variables, dN = -r where r &lt;= 0, else -r·x, so a variable at zero with
    ''' positive r stays put (r = 2, x = 0.5 gives -1; x = 0 gives 0); dB = -B⁻¹N·dN keeps A·d = 0,
    ''' and the largest magnitude is returned for the stopping test.
    ''' </summary>
    Private Function setD() As Double

        Dim j As Integer
        Dim i As Integer
        Dim dMax As Double

        dMax = 0
        For j = 1 To nm
            If (r(iout(j)) <= 0) Then
                dN(j) = -r(iout(j))
            Else
                dN(j) = -r(iout(j)) * x(iout(j))
            End If
            d(iout(j)) = dN(j)
            If (Math.Abs(dN(j)) > dMax) Then dMax = Math.Abs(dN(j))
        Next

        Dim mtrxT(,) As Double
        ReDim mtrxT(m, nm)
        Call MatMatMult(bInverse, mtrxN, mtrxT, m, m, nm)
        Call MatVectMult(mtrxT, dN, dB, m, nm)
        For i = 1 To m
            dB(i) = -dB(i)
            If (Math.Abs(dB(i)) > dMax) Then dMax = Math.Abs(dB(i))
            d(iin(i)) = dB(i)
        Next i
        setD = dMax
    End Function

    Private Sub lnsrch()

        Dim i As Integer
        Dim x1, x2, x0, f1, f2, x3 As Double
        Dim dMin As Double
        Dim xNew() As Double
        Dim k As Integer

        ReDim xNew(n)
        x0 = 0.0#
        ' The bracket ends at the smallest step that drives a variable with negative d to zero,
        ' capped at 1e8: x = (2, 3) with d = (-1, -3) gives ratios 2 and 1, so x3 = 1.
        x3 = 1.0E8
        For i = 1 To n
            If (d(i) < 0.0#) Then
                dMin = (-x(i) / d(i))
                If ((-x(i) / d(i)) < x3) Then x3 = dMin
            End If
        Next i

        ' Golden-section interior points at 0.382 and 0.618 of the bracket; each pass shrinks it
        ' by about 0.618 and reuses one of the two function values.
        x1 = x0 + 0.382 * (x3 - x0)
        x2 = x0 + 0.618 * (x3 - x0)
        For i = 1 To n
            xNew(i) = x(i) + x1 * d(i)
        Next i
        f1 = objFunction.value(n, xNew)

        For i = 1 To n
            xNew(i) = x(i) + x2 * d(i)
        Next i
        f2 = objFunction.value(n, xNew)
        k = 0

        ' From the 1e8 cap down to tol takes about 62 passes; the k counter stops the loop after
        ' 1000.
        Do While (((x3 - x0) >= tol))
            k = k + 1
            If (k > 1000) Then Exit Do
            ' f1 > f2 puts the minimum to the right of x1, so x0 advances; the opposite case pulls
            ' x3 down to x2.
            If (f1 > f2) Then
                x0 = x1
                x1 = x2
                f1 = f2
                x2 = x0 + 0.618 * (x3 - x0)
                For i = 1 To n
                    xNew(i) = x(i) + x2 * d(i)
                Next i
                f2 = objFunction.value(n, xNew)
            Else
                x3 = x2
                x2 = x1
                f2 = f1
                x1 = x0 + 0.382 * (x3 - x0)
                For i = 1 To n
                    xNew(i) = x(i) + x1 * d(i)
                Next i
                f1 = objFunction.value(n, xNew)
            End If

        Loop
        ' The step actually taken is the midpoint of the final bracket.
        lambda = (x3 + x0) / 2.0
        For i = 1 To n
            x(i) = x(i) + lambda * d(i)
        Next i

    End Sub

End Class
