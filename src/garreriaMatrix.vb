Public Class garreriaMatrix

    ''' <summary>
    ''' Inverts a symmetric positive definite matrix in two stages. It first factors a into L times
    ''' transpose(L), then solves A x = e for each unit vector e. The factoring overwrites the
    ''' caller's a with L, because an array passed ByVal still shares its elements. aInverse must
    ''' already be dimensioned to at least (n, n), since nothing here allocates it.
    ''' </summary>
    Public Function inverseCholesky(ByVal n As Integer, ByVal a(,) As Double, _
            ByRef aInverse(,) As Double) As Boolean

        'This function returns false if there is no inverse and true if there is an inverse.

        ' a is the matrix and named as a(row,col). Rows start at 1 and end at n.
        '   Cols start with 1 and end with n.
        'n is the size of the square matrix a.

        'The cholesky matrix inherits the structure of the senarios and has a tendency
        'to be badly conditioned near the end

        'Make the cholesky decomposition
        If garreriaCholesky(a, n) = False Then
            ' On this path aInverse is left unchanged, but a may already hold a partial factor in
            ' its leading rows.
            inverseCholesky = False
            Exit Function
        End If

        'Decomposition sucessful and does now exist

        ' Solve, working one column at a time
        Dim b(n) As Double
        ' b is dimensioned 0 to n; slot 0 is never used, matching the 1-based indexing used
        ' throughout.
        Dim icol As Integer
        For icol = 1 To n
            b(icol) = 0.0
        Next icol

        'Prepare the b vectors to only have a 1 in one place each
        For icol = 1 To n
            ' Setting this one entry makes b the unit vector for column icol, so the solve yields
            ' that column of the inverse.
            b(icol) = 1.0
            choleskyBackSubMatrix(a, n, b, aInverse, icol)

            ' Clearing the entry again keeps b a unit vector on the next pass; without it b would
            ' collect several 1s.
            b(icol) = 0.0
        Next icol
        inverseCholesky = True

    End Function

    ''' <summary>
    ''' The solution for iCol is written into row iCol of x, not column iCol. The inverse of a
    ''' symmetric matrix is symmetric, so the filled matrix is still the inverse. x shares its
    ''' elements with the caller's aInverse, which is how the results get back from this Sub.
    ''' </summary>
    Private Sub choleskyBackSubMatrix(ByVal a(,) As Double, ByVal n As Integer, _
        ByVal b() As Double, ByVal x(,) As Double, ByVal iCol As Integer)

        'This subroutine solves for x() given the cholesky decomposition and, with
        ' b meant to solve for the inverse of a matrix one column at a time

        'a is the decomposed matrix and b is the constant vector and x is the answer.
        'Since we solve for the inverse, numerous b vectors are used.
        'By putting the solution in a matrix based on iCol, you can stuff the answers
        'into the columns

        'The basic method is similar to solving for b=ax by factoring b into
        ' b=L(transpose(L))x with L lower traingular. To solve it write Ld=b and
        ' then solve for d by forward substitution. Finally, then solve L(transpose)x=d
        ' by backsubstitution.

        'a(rows,columns)


        Dim i, k As Integer 'used for loops (rows and columns as appropriate)

        Dim sum As Double 'sum of products

        'BUILD Ld=b by forward substitution
        For i = 1 To n
            ' In the forward pass, x(iCol, 1..i-1) already hold the intermediate d values, so they
            ' are reused in place.
            sum = b(i)
            For k = i - 1 To 1 Step -1
                sum = sum - a(i, k) * x(iCol, k)
            Next k
            ' For example, with L = [[2,0],[1,√2]] and b = (1,0), this gives d1 = 1/2 and d2 = (0
            ' - 1*0.5)/√2.
            x(iCol, i) = sum / a(i, i)
        Next i

        'BUILD (transpose(L))x=d by backsubsitution
        For i = n To 1 Step -1
            sum = x(iCol, i)
            For k = i + 1 To n
                ' a(k, i) is L(k, i), which equals transpose(L)(i, k). So the lower triangle
                ' serves both passes without building the transpose.
                sum = sum - a(k, i) * x(iCol, k)
            Next k
            ' The backward pass runs from n down, so every x(iCol, k) with k > i is already final
            ' when row i is solved.
            x(iCol, i) = sum / a(i, i)
        Next i
    End Sub

    ''' <summary>
    ''' Replaces a, column by column, with the lower triangular L for which L times transpose(L)
    ''' equals the original a. Only the diagonal and lower triangle of the input are read. For
    ''' example, a = [[4,2],[2,3]] gives L(1,1) = 2, L(2,1) = 2/2 = 1 and L(2,2) = √(3 - 1) = √2.
    ''' </summary>
    Private Function garreriaCholesky(ByVal a(,) As Double, ByVal n As Integer) As Boolean

        'Return value; true = successful, false if there is no.  It returned a as
        ' the L matrix used to solve Ax=b.
        ' n= size of a
        ' a = the matrix

        Dim i, j, k As Integer 'used for loops
        Dim sum As Double 'sum of products

        For i = 1 To n
            ' sum becomes a(i,i) minus the squares of row i's entries already in L, which is the
            ' square of the new diagonal.
            sum = a(i, i)
            For k = 1 To i - 1
                sum = sum - a(i, k) * a(i, k)
            Next k
            ' A zero or negative remainder means the matrix is not positive definite. When this
            ' returns, the rows before i have already been overwritten.
            If sum <= 0 Then 'Matrix is not positive definite
                garreriaCholesky = False
                Exit Function
            End If

            a(i, i) = Math.Sqrt(sum)

            For j = i + 1 To n
                ' Each entry below the diagonal in column i is its original value, less the dot
                ' product of rows i and j of L over earlier columns, divided by the new diagonal.
                sum = a(j, i)
                For k = 1 To i - 1
                    sum = sum - a(i, k) * a(j, k)
                Next k
                a(j, i) = sum / a(i, i)
            Next j

            'Make the upper diagonal zero
            For j = i + 1 To n
                ' Zeroing the upper part leaves a as exactly L, lower triangular.
                a(i, j) = 0
            Next j
        Next i

        garreriaCholesky = True
    End Function

    ''' <summary>
    ''' Inverts a by in-place Gauss-Jordan elimination with full pivoting. aInverse starts as a copy
    ''' of a, and at each step the pivot position is replaced by the matching entry of the inverse,
    ''' so no separate identity matrix is kept. Row swaps made while pivoting are recorded in npS
    ''' and undone at the end as column swaps. Returns False if a column is chosen as pivot twice or
    ''' never. aInverse must be dimensioned at least (n, n) by the caller.
    ''' </summary>
    Public Function inverseGauJor(ByVal n As Integer, ByVal a(,) As Double, _
            ByRef aInverse(,) As Double) As Boolean

        'This subroutine takes a matrix a(,) and finds the inverse of this matrix using
        'the Gauss-Jordan elemination method.  For the initial coding of this I assume
        'that the matrix is square and numerically a structure nice (not near-singular).
        'The output is returned in aInverse(,)

        'To break the matrices into parts used to make a(,) a 1, then make the rest of the
        ' matrix into 0's, there are several matrices used to build the whole matrix.
        '      (1) Primary subplace =  a(,)
        '      (2) Right side of a(,) used to start and ends up as the inverse
        '       aInverse(,)
        '      (3) Ta=dummy value for temporary values when switching rows
        '      (4) smatriX(,)=dummy matrix carried along with the b vectors
        '      (5) nps(,)=dummy matrix for the bookkeeping procedure of remember the col
        '       and row of the element that was either made 1 or 0
        '      nps(k,1)= row of element made 1 in the k step and
        '      nps(k,2)= column of element made 1 in the k step
        '      nps(k,3)= keeps track of which columns have already been made to a 1
        '        a 0 signifies that the column has not yet been made to 1 and
        '       a 1 signifies that the column has been made to 1

        'Build some dummy matrices for storing data while making the primary matrix 
        ' a 1 and the rest of the columns into a 0.

        'A temporary value to store things
        Dim Ta As Object

        'A dumy matrix for the transpose of the above matrix
        Dim smatriX(n, n) As Double

        'A dummy matrix for remember the location of 0's and 1's under the columns
        ' that were already made to be a 0
        Dim npS(n, 4) As Integer
        Dim i As Object, j As Object, k As Object, nnn As Object, irow As Object
        Dim nBvect As Object = 1 'Number of b vectors carried along in smatriX(,)
        Dim nDet As Object

        'Initalize the aInverse(,) matrix to the matrix that you're trying to inverse
        For i = 1 To n
            For j = 1 To n
                ' aInverse is the working copy; a itself is never written by this function.
                aInverse(i, j) = a(i, j)
            Next j
            'Store the 1st row of a(,) in the 1st col of smatriX(,)
            smatriX(i, 1) = a(1, i)
            npS(i, 3) = 0   '0=has not yet been made to 1 and 1=has
        Next i

        'Initalize the nDet variable that will be accumulate into the determinate
        nDet = 1
        Dim mxPrior As Object 'Represents the max value in the prior elements
        Dim aijk As Object 'Temp variable used to remember the element value
        Dim jtemp As Object 'Temp variable used to remember the n
        Dim itemp As Object 'Temp variable used to remember the i
        Dim pivot As Object 'Represents the factor that a(row,col) is
        itemp = 0
        jtemp = 0
        ' Each pass picks one pivot and clears its column. After n passes every column has been
        ' used exactly once if the matrix is invertible.
        For i = 1 To n 'Go through each column 


            'First put the largest element possible in each column as the first
            ' element. Remember, to do this you must keep track of the steps and
            ' try to be "upper triangular"
            mxPrior = 0
            ' Full pivot search: among rows j and columns k whose index is not yet marked in
            ' npS(·,3), the entry of largest magnitude becomes the pivot, which limits the growth
            ' of rounding error.
            For j = 1 To n
                If (npS(j, 3) <> 1) Then
                    For k = 1 To n
                        ' A count above 1 means one column was chosen twice, which happens when
                        ' the matrix is singular.
                        If npS(k, 3) > 1 Then
                            inverseGauJor = False
                            Exit Function
                        End If
                        If (npS(k, 3) <> 1) And (mxPrior < Math.Abs(aInverse(j, k))) Then
                            itemp = j
                            jtemp = k
                            mxPrior = Math.Abs(aInverse(j, k))
                        End If
                    Next k
                End If
            Next j


            'See if you need to switch the row of a(,) so that the largest possible
            ' element is at the top in all of its places.  If it is, switch the 
            ' aInverse(,) and the smatriX(,)
            npS(jtemp, 3) = npS(jtemp, 3) + 1
            ' Records where the pivot was found (row itemp, column jtemp), so the final loop can
            ' undo the row swap.
            npS(i, 1) = itemp
            npS(i, 2) = jtemp


            ' Swapping rows itemp and jtemp moves the pivot onto the diagonal at (jtemp, jtemp).
            If itemp <> jtemp Then
                'Switch the rows, since the matrix is non-sigular
                nDet = -nDet
                For nnn = 1 To n
                    Ta = aInverse(itemp, nnn)
                    aInverse(itemp, nnn) = aInverse(jtemp, nnn)
                    aInverse(jtemp, nnn) = Ta
                Next nnn

                'Also switch the smatriX(,)
                If nBvect >= 1 Then
                    For nnn = 1 To nBvect
                        Ta = smatriX(itemp, nnn)
                        smatriX(itemp, nnn) = smatriX(jtemp, nnn)
                        smatriX(jtemp, nnn) = Ta
                    Next nnn
                End If

            End If


            'The next step is to make the pivot element a 1 by dividing the entire row
            ' by it.  This will also change the smatriX(,), b vector.
            pivot = aInverse(jtemp, jtemp)

            ' And we can accumulate the vector determinant
            nDet = nDet * pivot

            ' Setting the pivot to 1 before dividing the row leaves 1/pivot in that spot, which is
            ' the inverse's entry there. For n = 1 and a = [4], the row becomes 1/4 = 0.25,
            ' already the inverse.
            aInverse(jtemp, jtemp) = 1.0

            For nnn = 1 To n
                aInverse(jtemp, nnn) = aInverse(jtemp, nnn) / pivot
            Next nnn

            'Do the same on the smatriX(,) matrix
            If nBvect >= 1 Then
                For nnn = 1 To nBvect
                    smatriX(jtemp, nnn) = smatriX(jtemp, nnn) / pivot
                Next nnn
            End If


            'Now solve for making the rest of the column equal to a zero. Remember that
            ' irow represents the row of the element in that column and can not be
            ' equal to the pivot row
            For irow = 1 To n
                If (irow <> jtemp) Then
                    aijk = aInverse(irow, jtemp)
                    ' In the same way, zeroing this entry before the row update leaves
                    ' -aijk/pivot, the matching inverse entry, instead of a plain 0.
                    aInverse(irow, jtemp) = 0.0

                    'You have to adjust the entire row depending on what changes in the column
                    For nnn = 1 To n
                        ' Subtracting aijk times the normalized pivot row clears the column in
                        ' this row. It also applies the same operation to the inverse entries
                        ' already stored.
                        aInverse(irow, nnn) = aInverse(irow, nnn) - aInverse(jtemp, nnn) * aijk
                    Next nnn

                    'Now do the same to the smatriX(,) matrix
                    If nBvect >= 1 Then
                        For nnn = 1 To nBvect
                            smatriX(irow, nnn) = smatriX(irow, nnn) - smatriX(jtemp, nnn) * aijk
                        Next nnn
                    End If

                End If
            Next irow
        Next i 'Go through each column

        'Next change the column vectors of aInverse(,) by moving around the columns
        For i = 1 To n
            ' Swaps are undone in reverse order of the pivot steps, because each later swap was
            ' made on the already swapped matrix. Each recorded row swap becomes a swap of the
            ' same two columns of the inverse.
            nnn = n - i + 1
            If npS(nnn, 1) <> npS(nnn, 2) Then
                'We have to worry about switching the columns
                itemp = npS(nnn, 1) 'For ease of writing
                jtemp = npS(nnn, 2) 'For ease of writing
                For k = 1 To n
                    Ta = aInverse(k, itemp)
                    aInverse(k, itemp) = aInverse(k, jtemp)
                    aInverse(k, jtemp) = Ta
                Next k
            End If

        Next i

        'Test to see if the matrix is undetermined (we have not covered all 1's
        ' in the Gauss Jordon process)
        For k = 1 To n
            ' A column marked anything other than exactly once means elimination did not cover
            ' every column. aInverse has already been changed when False is returned.
            If npS(k, 3) <> 1 Then
                inverseGauJor = False
                Exit Function
            End If
        Next k

        inverseGauJor = True
    End Function

    ''' <summary>
    ''' Computes C = a times b over 1-based indices, each entry being a dot product over n2 terms. C
    ''' shares its elements with the caller's array, so results get back through it even though it
    ''' is passed ByVal. For example, a = [1 2] and b with column (3, 4) give C(1,1) = 1*3 + 2*4 =
    ''' 11.
    ''' </summary>
    Sub MatMatMult(ByVal a(,) As Double, ByVal b(,) As Double, ByVal C(,) As Double, _
         ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)

        'This subroutine does a matrix/matrix multiplication where
        ' a=n1 by n2
        ' b=n2 by n3
        ' c=n1 by n3
        'It assumes that c is already dimensioned correctly prior to use
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        'Do the math
        For i = 1 To n1
            For j = 1 To n3
                ' Each entry is cleared here, so prior contents of the caller's array do not add
                ' into the sum.
                C(i, j) = 0
                For k = 1 To n2
                    C(i, j) = C(i, j) + a(i, k) * b(k, j)
                Next k
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Computes C = a times b for a vector b. As in MatMatMult, results come back through the
    ''' shared elements of C, and index 0 is never touched.
    ''' </summary>
    Sub MatVectMult(ByVal a(,) As Double, ByVal b() As Double, ByVal C() As Double, _
         ByVal n1 As Integer, ByVal n2 As Integer)

        'This subroutine does a matrix/vector multiplication where
        ' a=n1 by n2
        ' b=n2 by 1
        ' c=n1 by 1

        'It assumes that c is already dimensioned correctly prior to use
        Dim i As Integer
        Dim j As Integer

        'Do the math
        For i = 1 To n1 'Go thru all the rows
            ' Resetting before accumulating makes a reused C start from zero.
            C(i) = 0
            For j = 1 To n2 'Cover the columns
                C(i) = C(i) + a(i, j) * b(j)
            Next j
        Next i
    End Sub
End Class
