Option Explicit On

Public Class clsEffFront
    ''' <summary>
    ''' Matrix helper that supplies the Cholesky inversion, the Gauss-Jordan inversion and the
    ''' matrix products used by frontierChol.
    ''' </summary>
    Dim fMtrx As New garreriaMatrix
    '
    ' this class calculates the efficient frontier
    ' it solves
    ' Minimize(w) w'Sw
    ' s.t. mu*w=1
    ' and w'1=1
    '
    ' there are also subroutines to exract efficient frontier border vriance, weights
    '
    Dim par() As Double
    ''' <summary>
    ''' par holds the coefficients of variance as a quadratic in the target return, and b0 and
    ''' b1 hold each stock's weight as intercept plus slope; b0 and b1 are 1-based, with index 0
    ''' unused.
    ''' </summary>
    Dim b0() As Double, b1() As Double
    '
    Public Function frontierChol(ByVal mu() As Double, ByVal cov(,) As Double, ByVal nstock As Integer) As Boolean
        '
        ' calculates parameters of efficient frontier using Cholesky algorithm
        '
        Dim a(,) As Double
        ' D is the n-by-2 constraint matrix with a column of ones and a column of expected
        ' returns, E is its transpose, and row and column 0 stay zero.
        Dim D(nstock, 2) As Double
        Dim E(2, nstock) As Double
        Dim covx(nstock, nstock) As Double
        Dim XX(nstock, nstock) As Double
        '
        Dim i As Integer, j As Integer
        Dim q1(2, 2) As Double, q2(2, 2) As Double
        Dim aux1(2, nstock), aux2(nstock, 2) As Double
        '
        ReDim a(nstock, 2)
        '
        ' calculate X
        '
        For i = 1 To nstock
            D(i, 1) = 1
            D(i, 2) = mu(i)
            E(1, i) = 1
            E(2, i) = mu(i)
            ' Only the upper triangle (j >= i) of cov is read and mirrored, so covx is
            ' symmetric whatever cov's lower triangle holds.
            For j = i To nstock
                covx(i, j) = cov(i, j)
                covx(j, i) = covx(i, j)
            Next j
        Next i
        ' On failure this returns before par, b0 and b1 are reassigned, so those arrays keep
        ' the values from any earlier call.
        If Not fMtrx.inverseCholesky(nstock, covx, XX) Then
            Return False
        End If
        ' These lines build a = XX·D·(E·XX·D)^-1: aux1 = E·XX, q1 is the 2x2 product E·XX·D,
        ' q2 is its inverse, and a = XX·D·q2. The weights a·[1, muBar] then sum to 1 and give
        ' return muBar.
        fMtrx.MatMatMult(E, XX, aux1, 2, nstock, nstock)
        fMtrx.MatMatMult(aux1, D, q1, 2, nstock, 2)
        Call fMtrx.inverseGauJor(2, q1, q2)
        fMtrx.MatMatMult(XX, D, aux2, nstock, nstock, 2)
        fMtrx.MatMatMult(aux2, q2, a, nstock, 2, 2)
        '
        ReDim par(3)
        ReDim b0(nstock)
        ReDim b1(nstock)
        par(0) = 0
        par(1) = 0
        par(2) = 0
        For i = 1 To nstock
            b0(i) = a(i, 1)
            b1(i) = a(i, 2)
            ' Expands w'·cov·w in powers of muBar: par(0) = a1'·cov·a1, par(1) adds both cross
            ' terms, and par(2) = a2'·cov·a2.
            For j = 1 To nstock
                par(0) = par(0) + a(i, 1) * a(j, 1) * cov(i, j)
                Dim xx1 As Double = a(i, 1) * a(j, 2), xx2 As Double = a(i, 2) * a(j, 1)
                par(1) = par(1) + (xx1 + xx2) * cov(i, j)
                par(2) = par(2) + a(i, 2) * a(j, 2) * cov(i, j)
            Next j
        Next i
        Return True
    End Function
    '
    Public Function getWeight(ByVal i As Integer, ByVal muBar As Double) As Double
        ' Valid only after frontierChol has returned True. For example, b0 = 0.5, b1 = 2 and
        ' muBar = 0.1 give 0.5 + 0.2 = 0.7.
        getWeight = b0(i) + b1(i) * muBar
    End Function
    '
    Public Function getVariance(ByVal mubar As Double) As Double
        ' For example, par = (0.04, -0.2, 1.5) and mubar = 0.1 give 0.04 - 0.02 + 0.015 =
        ' 0.035.
        getVariance = par(0) + par(1) * mubar + par(2) * mubar * mubar
    End Function

End Class
