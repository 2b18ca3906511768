Public Class clsPCA
    ''' <summary>
    ''' Symmetric matrix built by CovMat or CorMat. PCA then rotates only its strict upper triangle
    ''' to zero, while the diagonal and lower triangle keep their input values, so after a run
    ''' GetMatrix(i, j) returns the original entry only when i &gt;= j.
    ''' </summary>
    Private mtrx(,) As Single
    Private evals() As Single
    ''' <summary>
    ''' Column k holds the eigenvector of factor k and row i its loading on asset i; SortEvals swaps
    ''' whole columns so that column k always matches evals(k).
    ''' </summary>
    Private evec(,) As Single
    Private zmean() As Single
    Private zstddev() As Single
    Private nAssets As Integer
    Private nObservations As Integer
    Private LocalData(,) As Single
    ''' <summary>
    ''' Trace of the matrix built by CovMat (the sum of the population variances, divided by n, not
    ''' n - 1) or by CorMat (the asset count), used by GetProportion as the denominator.
    ''' </summary>
    Private TotVar As Single
    ''' <summary>
    ''' DoPCA and DoPCALocalData build the covariance matrix when MatrixType is 0 and the
    ''' correlation matrix for any other value, so these two fields can be passed as the MatrixType
    ''' argument.
    ''' </summary>
    Public cCovariances As Integer
    Public cCorrelations As Integer

    ''' <summary>
    ''' The score for observation j is the dot product of column iFactor of evec with the asset
    ''' values at j. It reads LocalData, so it depends on DoPCALocalData having run; after
    ''' SortEvals, iFactor 1 is the factor with the largest eigenvalue.
    ''' </summary>
    Public Sub getIntensity(ByVal x() As Single, ByVal iFactor As Integer)
        '    Computes the time series of intensities for a given Eigenvalue
        '        x is the returned vector of intensities

        Dim i As Integer, y() As Single
        Dim j As Integer

        ReDim y(nAssets)
        If x Is Nothing OrElse x.Length <= nObservations Then ReDim x(nObservations)

        For j = 1 To nObservations
            For i = 1 To nAssets
                ' DoPCALocalData leaves LocalData as deviations from the means, so adding zmean
                ' back rebuilds the raw value before it is projected.
                y(i) = zmean(i) + LocalData(i, j)
            Next i
            x(j) = 0.0#
            For i = 1 To nAssets
                x(j) = x(j) + evec(i, iFactor) * y(i)
            Next i
        Next j
    End Sub

    Public Function GetMean(ByVal iAsset As Integer)
        If iAsset <= nAssets Then
            GetMean = zmean(iAsset)
        Else
            GetMean = 0
        End If
    End Function

    Public Function GetMatrix(ByVal i As Integer, ByVal j As Integer) As Single
        If (i <= nAssets) And (j <= nAssets) Then
            GetMatrix = mtrx(i, j)
        Else
            GetMatrix = 0
        End If
    End Function

    ''' <summary>
    ''' GetEval and GetEvec check only the upper bound; when an index is too large the result stays
    ''' at the Single default of 0.
    ''' </summary>
    Public Function GetEval(ByVal iFactor As Integer) As Single
        '    Returns the value of the iFactor'th Eigenvalue. Assumes the
        '  iFactor has already been sorted in order of decreasing eigenvalues.

        If iFactor <= nAssets Then
            GetEval = evals(iFactor)
        End If
    End Function

    Public Function GetEvec(ByVal iAsset As Integer, ByVal iFactor As Integer) As Single
        '    Returns the value of the iFactor'th eigenvector for the iAsset'th asset.
        '    Assumes the eigenvalues and eigenvectors have been sorted in order
        '    of decreasing eigenvalues.
        If (iAsset <= nAssets) And (iFactor <= nAssets) Then
            GetEvec = evec(iAsset, iFactor)
        End If
    End Function

    ''' <summary>
    ''' iFactor is not range checked here. When TotVar is 0, for example when every asset series is
    ''' constant under the covariance option, the result stays 0.
    ''' </summary>
    Public Function GetProportion(ByVal iFactor As Integer) As Single
        'Returns the proportion of the total variance that is
        '  "explained" by the iFactor'th factor. Assumes the
        '  Eigenvalues have been sorted in order of decreasing size.

        If TotVar > 0 Then
            GetProportion = evals(iFactor) / TotVar
        End If
    End Function

    ''' <summary>
    ''' All elements start at zero and use indices from 1. DoPCALocalData later overwrites this
    ''' array in place with deviations from the means.
    ''' </summary>
    Public Sub InitializeLocalData(ByVal iassets As Integer, ByVal iObs As Integer)
        '    Initializes the local data array that will be used in the
        '    PCA analysis by DoPCALocalData.
        '
        nAssets = iassets
        nObservations = iObs
        ReDim LocalData(nAssets, nObservations)
    End Sub

    Public Sub SetLocalData(ByVal iAsset As Integer, ByVal iObs As Integer, ByVal xval As Single)
        '    Sets an element of the LocalData matrix to xval.

        LocalData(iAsset, iObs) = xval
    End Sub

    ''' <summary>
    ''' CovMat and CorMat receive the LocalData array itself, so it is centred in place;
    ''' getIntensity relies on that to rebuild the raw values.
    ''' </summary>
    Public Sub DoPCALocalData(ByVal MatrixType As Integer)
        ReDim mtrx(nAssets, nAssets)
        ReDim evec(nAssets, nAssets)
        ReDim evals(nAssets)
        ReDim zmean(nAssets)
        ReDim zstddev(nAssets)

        If MatrixType = 0 Then
            '    Use the covariance matrix
            Call CovMat(nObservations, nAssets, LocalData)
        Else
            'Use the correlation matrix
            Call CorMat(nObservations, nAssets, LocalData)
        End If
        Call PCA()
        Call SortEvals()
    End Sub

    ''' <summary>
    ''' nObs is not stored. A later getIntensity therefore still uses nObservations and LocalData
    ''' from InitializeLocalData rather than xData, which is itself centred in place.
    ''' </summary>
    Public Sub DoPCA(ByVal MatrixType As Integer, ByVal xData(,) As Single, ByVal nAsst As Integer, ByVal nObs As Integer)
        '    Does a PCA analysis on the input data. The data is
        '        assumed to be in the xData(nAssets, nObservations) array.
        '    MatrixType is either 0 or 1. If 0, the covariance matrix will
        '        be computed. If 1, then the correlation matrix is computed.
        '    The data in xData is replaced by its deviations from the means.

        nAssets = nAsst

        ReDim mtrx(nAssets, nAssets)
        ReDim evec(nAssets, nAssets)
        ReDim evals(nAssets)
        ReDim zmean(nAssets)
        ReDim zstddev(nAssets)

        If MatrixType = 0 Then
            '   Use covariance matrix
            Call CovMat(nObs, nAssets, xData)
        Else
            '   Use correlation matrix
            Call CorMat(nObs, nAssets, xData)
        End If

        Call PCA()
        Call SortEvals()
    End Sub

    ''' <summary>
    ''' This is a cyclic Jacobi method. Each sweep removes the upper off-diagonal elements one at a
    ''' time with plane rotations, and collects the product of all rotations in evec so that its
    ''' columns converge to the eigenvectors. The method runs at most 50 sweeps and stops early only
    ''' when the upper triangle sums to exactly zero.
    ''' </summary>
    Private Sub PCA()
        '    Jacobi algorithm to compute Eigenvalues and Eigenvectors
        '  Returns the eigenvectors and eigenvalues
        ' The original matrix is modified.

        Dim b() As Single, c As Single, s As Single, t As Single, i2 As Integer
        Dim i As Integer, j As Integer, nIterations As Integer, h As Integer
        Dim Z() As Single, m As Single, thresh As Single, tau As Single, G As Single
        Dim delta As Single

        ReDim b(nAssets)
        ReDim Z(nAssets)

        For i = 1 To nAssets
            For j = 1 To nAssets
                evec(i, j) = 0
            Next j
            evec(i, i) = 1
        Next i
        ' b keeps the eigenvalue estimates from the start of each sweep and Z collects the
        ' diagonal shifts made during the sweep. The shifts are added to b only at the end of the
        ' sweep, which limits rounding drift in evals.
        For i = 1 To nAssets
            evals(i) = mtrx(i, i)
            '   Initialize B and Z
            b(i) = evals(i)
            Z(i) = 0
        Next i
        '   Iterations
        i2 = 0
        nIterations = 1

        Do
            '   Zero the accumulator for the sum of elements above
            '    the diagonal.
            m = 0
            For i = 1 To nAssets - 1
                For j = i + 1 To nAssets
                    '    Add the element of the matrix to the accumulator
                    m = m + Math.Abs(mtrx(i, j))
                Next j
            Next i
            If m = 0 Then
                '   We have reached precision. Return the results.
                Erase Z
                Erase b

                Exit Sub
            End If

            ' In the first three sweeps only elements above 0.2·m/n² are rotated, so the large
            ' elements are removed first. Later sweeps rotate every nonzero element.
            If nIterations < 4 Then
                thresh = 0.2 * m / (nAssets ^ 2)
            Else

                thresh = 0
            End If
            '   Loop over rows of the triangular part
            For i = 1 To nAssets - 1
                For j = i + 1 To nAssets
                    ' c holds 100·|a(i,j)| only for the negligibility tests and is reused as the
                    ' cosine below. From sweep 5 on, an element is set to zero without a rotation
                    ' when adding c leaves both |evals(i)| and |evals(j)| unchanged at Single
                    ' precision.
                    c = 100.0 * Math.Abs(mtrx(i, j))
                    '   After four iterations, put a zero in spots that contain zeroes
                    '    to the precision of the machine.
                    If (nIterations > 4) And (Math.Abs(evals(i)) + c = Math.Abs(evals(i))) And (Math.Abs(evals(j)) + c = Math.Abs(evals(j))) Then
                        mtrx(i, j) = 0
                    Else
                        '   The elements (i,j) are subject to a jacobi rotation
                        If Math.Abs(mtrx(i, j)) > thresh Then
                            'Compute G, tau, tan and c
                            s = evals(j) - evals(i)
                            ' When the diagonal difference dwarfs the element, t ≈ a(i,j)/s is
                            ' used, which avoids overflow in G·G.
                            If Math.Abs(s) + c = Math.Abs(s) Then
                                t = mtrx(i, j) / s
                            Else
                                ' This is t = sign(G)/(|G| + sqrt(1 + G²)), the smaller root,
                                ' which keeps the rotation angle at 45° or less. For example, with
                                ' evals 2 and 2 and a(i,j) = 1: s = 0 and G = 0, so t = 1, c ≈
                                ' 0.7071, s ≈ 0.7071, tau ≈ 0.4142 and delta = 1, and the diagonal
                                ' becomes 1 and 3.
                                G = 0.5 * s / mtrx(i, j)
                                t = 1 / (Math.Abs(G) + Math.Sqrt(1.0 + G * G))
                                If G < 0.0 Then t = -t

                            End If
                            c = 1 / Math.Sqrt(1 + t * t)
                            s = t * c
                            ' With tau = s/(1 + c), ROTATE can apply each update as a small
                            ' correction to the old value.
                            tau = s / (1.0 + c)
                            delta = t * mtrx(i, j)
                            Z(i) = Z(i) - delta
                            Z(j) = Z(j) + delta
                            evals(i) = evals(i) - delta
                            evals(j) = evals(j) + delta
                            ' The three loops below update the rest of rows and columns i and j
                            ' through upper-triangle addresses only: (h,i) and (h,j) for h < i,
                            ' (i,h) and (h,j) for i < h < j, and (i,h) and (j,h) for h > j.
                            mtrx(i, j) = 0
                            '    Now we can rotate
                            For h = 1 To i - 1
                                ROTATE(mtrx, h, i, h, j, tau, s)
                            Next h
                            For h = i + 1 To j - 1
                                ROTATE(mtrx, i, h, h, j, tau, s)
                            Next h
                            For h = j + 1 To nAssets
                                ROTATE(mtrx, i, h, j, h, tau, s)
                            Next h
                            ' The same rotation is applied to columns i and j of evec.
                            For h = 1 To nAssets
                                ROTATE(evec, h, i, h, j, tau, s)
                            Next h
                            i2 = i2 + 1
                        End If
                    End If
                Next j
            Next i
            '   Put the accummulators back in eigenvalues
            For i = 1 To nAssets
                ' Resetting evals from b discards the drift from the per-rotation updates made
                ' during the sweep.
                b(i) = b(i) + Z(i)
                evals(i) = b(i)
                Z(i) = 0
            Next i
            nIterations = nIterations + 1

        Loop While nIterations <= 50

    End Sub

    ''' <summary>
    ''' a is an array reference, so the changes reach the caller's matrix. Both old values are read
    ''' before either is written, so each update uses the values from before the rotation.
    ''' </summary>
    Private Sub ROTATE(ByVal a(,) As Single, ByVal i As Integer, ByVal j As Integer, ByVal k As Integer, ByVal L As Integer, ByVal tau As Single, ByVal S As Single)
        '    Performs a Jacobi rotation on Matrix a.
        '  a(i,j) is replaced by a(i,j) - S*(a(k,L)+a(i,j)*tau)
        '  a(k,L) is replaced by a(k,L) + S*(a(i,j)-a(k,L)*tau)

        Dim zoo As Single, zaa As Single

        zoo = a(i, j)
        zaa = a(k, L)
        a(i, j) = zoo - S * (zaa + zoo * tau)
        a(k, L) = zaa + S * (zoo - zaa * tau)
    End Sub

    ''' <summary>
    ''' This is a bubble sort: nAssets passes, each swapping out-of-order neighbours. Equal values
    ''' never swap.
    ''' </summary>
    Private Sub SortEvals()
        '   The eigenvalues are sorted in order of decreasing value and the
        '   corresponding eigenvectors are sorted in the same way.
        Dim i As Integer, j As Integer, k As Integer, zoo As Single
        For i = 1 To nAssets
            For j = 2 To nAssets
                If evals(j) > evals(j - 1) Then
                    zoo = evals(j - 1)
                    evals(j - 1) = evals(j)
                    evals(j) = zoo
                    For k = 1 To nAssets
                        zoo = evec(k, j - 1)
                        evec(k, j - 1) = evec(k, j)
                        evec(k, j) = zoo
                    Next k
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Uses population statistics. When n is 0 the means become NaN.
    ''' </summary>
    Private Sub CorMat(ByVal n As Integer, ByVal M As Integer, ByVal zData(,) As Single)
        '    Compute the correlation matrix corresponding to the
        '  input data zData. zData is replaced by its deviations from the means.
        ' Note that TotVar ends as the trace of the correlation matrix,
        ' i.e. M, which is the sum of its eigenvalues.

        Dim i As Integer, j As Integer, k As Integer

        TotVar = 0
        '    Compute z-scores.  First compute the means.
        For i = 1 To M
            zmean(i) = 0
            For j = 1 To n
                zmean(i) = zmean(i) + zData(i, j)
            Next j
            zmean(i) = zmean(i) / n
        Next i
        '    Now the standard deviations
        For i = 1 To M
            zstddev(i) = 0
            For j = 1 To n
                zstddev(i) = zstddev(i) + (zData(i, j) - zmean(i)) * (zData(i, j) - zmean(i))
            Next j
            zstddev(i) = zstddev(i) / n
            '   for totals
            TotVar = TotVar + zstddev(i)
            zstddev(i) = Math.Sqrt(zstddev(i))
            ' A near-constant asset gets 1 as its deviation, so its correlations come out near
            ' zero instead of failing on a division by zero.
            If zstddev(i) <= 0.00005 Then zstddev(i) = 1
        Next i
        '    Subtract the means.
        For j = 1 To n
            For i = 1 To M
                zData(i, j) = zData(i, j) - zmean(i)
            Next i
        Next j
        '    Compute the correlation matrix
        For i = 1 To M - 1
            ' The diagonal is set directly to 1. The loop stops at M - 1, so the last diagonal
            ' entry is set after it. Off-diagonal entries are Σ dev_i·dev_k/(σ_i·σ_k·n), mirrored
            ' to the lower triangle.
            mtrx(i, i) = 1

            For k = i + 1 To M
                mtrx(i, k) = 0
                For j = 1 To n
                    mtrx(i, k) = mtrx(i, k) + zData(i, j) * zData(k, j) / (zstddev(i) * zstddev(k) * n)
                Next j
                mtrx(k, i) = mtrx(i, k)
            Next k
        Next i
        mtrx(M, M) = 1
        TotVar = M

    End Sub

    ''' <summary>
    ''' Each entry is Σ_j (x_ij − mean_i)(x_kj − mean_k)/n; only k ≥ i is computed and then
    ''' mirrored. For example, the series 1, 3 and 2, 6 give means 2 and 4, variances 1 and 4,
    ''' covariance 2, and TotVar 5.
    ''' </summary>
    Private Sub CovMat(ByVal n As Integer, ByVal M As Integer, ByVal zData(,) As Single)
        '    Assume the data is stored in zData
        '    M is the number of rows in zData and n is the number of columns.
        '    The covariance matrix is stored in the array mtrx.
        '    mtrx and evals are defined in the general declarations section.

        Dim i As Integer, j As Integer, k As Integer

        For i = 1 To M
            zmean(i) = 0
            For j = 1 To n
                zmean(i) = zmean(i) + zData(i, j)
            Next j
            zmean(i) = zmean(i) / n
        Next i

        For j = 1 To n
            For i = 1 To M
                zData(i, j) = zData(i, j) - zmean(i)
            Next i
        Next j

        TotVar = 0
        For i = 1 To M
            zstddev(i) = 0
            For j = 1 To n
                zstddev(i) = zstddev(i) + zData(i, j) * zData(i, j)
            Next j
            zstddev(i) = zstddev(i) / n
            TotVar = TotVar + zstddev(i)
            '    Totvar is the total variance and we sum here the variances as the
            '    diagonal of the covariance matrix.
            zstddev(i) = Math.Sqrt(zstddev(i))

            ' zstddev is not used to build this matrix.
            If (zstddev(i) <= 0.0001) Then zstddev(i) = 1

        Next i
        For i = 1 To M
            For k = i To M

                mtrx(i, k) = 0
                For j = 1 To n
                    mtrx(i, k) = mtrx(i, k) + zData(i, j) * zData(k, j)

                Next j
                mtrx(i, k) = mtrx(i, k) / n
                mtrx(k, i) = mtrx(i, k)
            Next k
        Next i
    End Sub

    Public Sub New()  'giving constants as a starter value
        cCovariances = 0
        cCorrelations = 1
    End Sub

End Class
