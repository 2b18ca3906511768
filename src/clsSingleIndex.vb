Public Class clsSingleIndex

    '   Compute optimal portfolio weights given an index model
    '   and all instances of stock objects contained in a stocks
    '   collection class.
    '   This procedure also computes the tangency portfolios
    Dim boolShortSales

    ''' <summary>
    ''' The cut-off procedure runs twice on the same eligible stocks (tradeAllowed and not isIndex):
    ''' first with short sales, writing optWeightSS, then without, writing optWeightNoSS. Each stock
    ''' is found again by stocks.item(secName). The return value of tangencyPortfolio is not
    ''' checked; when it returns False, w holds zeros, which are stored as
    ''' weights.
    ''' </summary>
    Sub calcWeights(stocks As clsGARRERIAHashList, rf As Single, sig2m As Single, eqPrem As Single, boolCAPM As Boolean)
        '   rf: risk-free rate for period
        '   sig2m: the variance of the market (equity index)
        '   eqPrem: the equity risk premium E(rm)-rf from capm analysis
        '   boolCAPM: If true, use capm equations; if false,
        ' use the regression results from the DGK analysis

        Dim j As Integer

        Dim secName() As String '   security name

        Dim residualVar() As Single   'the residual variance of security j
        Dim beta() As Single '  the known (estimated) beta for security j
        Dim er() As Single  '   the expected return for security j
        Dim n As Integer    '   number of securities in analysis
        Dim w() As Single   '   the weights of the portfolio

        Dim stk As clsTraderStock
        j = 0

        'If sig2M = 0, set it to a low positive number to
        ' assure numeric stability
        If sig2m <= 0 Then sig2m = 0.001

        ' first run counts how many stocks we have
        'for simplicity reset weights for not-traded stocks or indexes
        For Each stk In stocks.values
            ' This first pass only counts the eligible stocks and zeroes the weights of the
            ' others; the arrays below then use indices 1 to n.
            If stk.tradeAllowed And Not stk.isIndex Then
                j += 1
            Else
                stk.optWeightNoSS = 0
                stk.optWeightSS = 0
            End If
        Next

        n = j

        'Dimension new arrays
        ReDim w(j)
        ReDim beta(j)
        ReDim er(j)
        ReDim residualVar(j)
        ReDim secName(j)

        ' init the arrays with values
        j = 0

        For Each stk In stocks.values
            If stk.tradeAllowed And Not stk.isIndex Then

                j = j + 1
                secName(j) = stk.secName
                beta(j) = stk.beta
                'avoid a zero or negative beta
                If beta(j) <= 0 Then
                    ' In this pass a stock with a non-positive beta gets beta 0.001 and expected
                    ' return rf, so its Ri is 0. Its residual variance is set to the square root
                    ' of sig2m.
                    beta(j) = 0.001
                    er(j) = rf
                    residualVar(j) = Math.Sqrt(sig2m)
                Else
                    If Not boolCAPM Then
                        er(j) = stk.ER
                    Else 'estimate er from capm line:
                        er(j) = rf + beta(j) * eqPrem
                    End If
                    ' Residual variance of the index model: the stock's total variance minus the
                    ' part explained by the market. For example, vol 0.3, beta 1.2 and sig2m 0.04
                    ' give 0.09 − 0.0576 = 0.0324.
                    residualVar(j) = stk.vol * stk.vol - beta(j) * beta(j) * sig2m
                End If

                'avoid a negative error term due to datafeed error
                If residualVar(j) <= 0 Then
                    ' The floor keeps every division by the residual variance in tangencyPortfolio
                    ' finite.
                    residualVar(j) = 0.0001
                End If

            Else 'IsIndex or trade not Allowed
                stk.optWeightNoSS = 0
                stk.optWeightSS = 0
            End If
        Next

        'have to avoid a runtime error when there are no stocks,
        If n = 0 Then
            Exit Sub
        End If

        ' A single stock gets weight 1 in both cases and tangencyPortfolio is not called.
        If n = 1 Then
            'Here we have to take care what happens if there is only one stock: then optweight will be 100%
            ' not applying the oo standard procedure
            CType(stocks.item(secName(1)), clsTraderStock).optWeightSS = 1
            CType(stocks.item(secName(1)), clsTraderStock).optWeightNoSS = 1
            Exit Sub
        End If

        '   allow short sales
        boolShortSales = True
        'Calculate weights when short sales are allowed
        tangencyPortfolio(n, w, beta, er, residualVar, rf, sig2m)

        '   store results in the stocks collection object
        For j = 1 To n
            CType(stocks.item(secName(j)), clsTraderStock).optWeightSS = w(j)
        Next j

        ' Fresh arrays restart w at zero. In this second pass a non-positive beta still becomes
        ' 0.001, but the expected return and residual variance are computed as usual.
        ' boolShortSales must be False before the next call, because tangencyPortfolio reads it
        ' from the class field.
        ReDim w(n)
        ReDim beta(n)
        ReDim er(n)
        ReDim residualVar(n)
        ReDim secName(n)

        j = 0

        For Each stk In stocks.values
            If stk.tradeAllowed And Not stk.isIndex Then
                j = j + 1
                secName(j) = stk.secName
                beta(j) = stk.beta
                'avoid a zero or negative beta
                If beta(j) <= 0 Then
                    beta(j) = 0.001
                End If
                If Not boolCAPM Then
                    er(j) = stk.ER
                Else 'estimate er from capm line:
                    er(j) = rf + beta(j) * eqPrem
                End If
                residualVar(j) = stk.vol * stk.vol - beta(j) * beta(j) * sig2m
                'avoid a negative error term due to datafeed error
                If residualVar(j) <= 0 Then
                    residualVar(j) = 0.0001
                End If
            End If
        Next

        '   do not allow short sales

        boolShortSales = False

        'Calculate weights when short sales not allowed
        tangencyPortfolio(n, w, beta, er, residualVar, rf, sig2m)

        '   store results in the stocks collection object
        For j = 1 To n
            CType(stocks.item(secName(j)), clsTraderStock).optWeightNoSS = w(j)
        Next j

    End Sub

    ''' <summary>
    ''' Assets are ranked by Ri. The running sums give the cut point at each rank. Without short
    ''' sales an asset is held when Ri is at least its own cut point, and the last such cut point
    ''' becomes the cut-off; with short sales the cut-off is the cut point of the full set. Each
    ''' weight is β/σe²·(Ri − cut-off), scaled so the weights sum to 1.
    ''' </summary>
    Private Function tangencyPortfolio(ByVal n As Integer, ByVal z() As Single, ByVal bet() As Single, _
    ByVal er() As Single, ByVal sig2ei() As Single, ByVal rf As Single, ByVal sig2m As Single) As Boolean
        '   This procedure is designed to find the weights of the tangency
        '   portfolio as specified in the single-index model.
        '   Whether short sales are allowed is given by the class variable boolShortSales.
        '   Note: The index model is specified as
        '   ri-rf=alphai + betai(rm-rf) + ei.
        '   The user will provide values for et(ri-rf) and Beta and compute
        '   all else within the calling function.
        '
        '    If short sales are not allowed, a stock is excluded from the
        '    tangency portfolio when its excess return to beta lies below
        '    the cut point.
        Dim CutPoint() As Single     '  Cut point for j-th asset
        Dim Ri() As Single           '  R*i for j-th asset
        Dim Rstar() As Single      '   R*j for j-th asset, sorted
        Dim RankedAssets() As Integer   'the ranks of the "best" assets
        Dim BestCut As Single       '   cut point of the best assets
        Dim SumRstar As Single      '   sum over Rstar[ranked,best]
        Dim SumBetaRstar As Single  '   sum over betaRstar[ranked,best]
        Dim j As Integer
        Dim iAssets As Integer      '  loop counter
        Dim valsum As Single

        ReDim Ri(n)
        ReDim Rstar(n)
        ReDim CutPoint(n)
        ReDim RankedAssets(n)
        'compute Ri and Rstar for each asset
        For iAssets = 1 To n
            ' Ri is the excess return per unit of beta; bet is never zero here because calcWeights
            ' replaces non-positive betas.
            Ri(iAssets) = (er(iAssets) - rf) / bet(iAssets)
            Rstar(iAssets) = Ri(iAssets)
            RankedAssets(iAssets) = iAssets
        Next iAssets
        ' rank stocks in descending order of R*
        Call ShellSort(1, n, Rstar, RankedAssets)
        SumRstar = 0
        SumBetaRstar = 0
        BestCut = -1
        ' Example with sig2m 0.04, both betas 1 and both residual variances 0.04. Asset A has
        ' excess return 0.10 and asset B 0.02. After A the cut point is 0.04·2.5/(1 + 1) = 0.05,
        ' and A is held. After B it is 0.04·3/(1 + 2) = 0.04, and B's Ri of 0.02 is below it, so
        ' the cut-off stays 0.05.
        For j = 1 To n
            '   select enough titles to maximize the SIM
            'assume all the Zs = 0

            z(RankedAssets(j)) = 0
            '   Now calculate the squared terms
            SumRstar = SumRstar + bet(RankedAssets(j)) * (er(RankedAssets(j)) - rf) / sig2ei(RankedAssets(j))
            SumBetaRstar = SumBetaRstar + bet(RankedAssets(j)) * bet(RankedAssets(j)) / sig2ei(RankedAssets(j))
            CutPoint(RankedAssets(j)) = sig2m * SumRstar / (1 + sig2m * SumBetaRstar)
            '   compare Ri with the CutPoint, if less, assign to zero
            If (Ri(RankedAssets(j)) >= CutPoint(RankedAssets(j))) Then
                z(RankedAssets(j)) = 1

                '   save best cut point
                BestCut = CutPoint(RankedAssets(j))
            Else
                z(RankedAssets(j)) = 0
            End If
        Next j  '   Next stock

        '   sometimes cutpoint is negative
        If BestCut <= 0 Then
            ' BestCut starts at −1, so the case where no asset qualifies also ends here, with z
            ' cleared to zero.
            For j = 1 To n
                z(j) = 0
            Next j
            tangencyPortfolio = False
            Exit Function
        Else 'BestCut non Zero
            '   Compute the weights of the assets in the portfolio
            'with short sales all assets are included: z=1 for all
            If boolShortSales = True Then
                For j = 1 To n
                    z(j) = 1
                Next j
                ' In the example this cut-off is 0.04, giving A 25·0.06 = 1.5 and B 25·(−0.02) =
                ' −0.5, so the weights are 1.5 and −0.5. Without short sales A alone gets 25·0.05
                ' = 1.25, which scales to 1.
                BestCut = CutPoint(RankedAssets(n))
                '   BestCut contains the cut point
            End If

            valsum = 0

            For iAssets = 1 To n

                z(RankedAssets(iAssets)) = z(RankedAssets(iAssets)) * (bet(RankedAssets(iAssets)) / sig2ei(RankedAssets(iAssets))) * (Ri(RankedAssets(iAssets)) - BestCut)
                valsum = valsum + z(RankedAssets(iAssets))

            Next iAssets

            'code for normalization of weights
            '  Normalization can only take place if the portfolio
            'value is NOT equal to zero
            If valsum <> 0 Then
                'nomalization: sum of weights add up to 100%
                For iAssets = 1 To n
                    ' The weights are scaled only when they sum to something other than zero;
                    ' otherwise they are left unscaled.
                    z(iAssets) = z(iAssets) / valsum
                Next
            End If
            tangencyPortfolio = True
        End If
    End Function

    ''' <summary>
    ''' The reordering happens in ndx, not arr, until arr(ndx(1)) through arr(ndx(n)) ascend;
    ''' element 0 is ignored. For n = 10 the gap grows 1, 4, 13, and the passes then use gaps 4 and
    ''' 1.
    ''' </summary>
    Sub NdxShellSort(arr() As Single, ndx() As Integer)
        Dim j As Long, n As Long, i As Long
        Dim Gap As Long, Ti As Single
        Dim Tn As Long


        ' Return the Array Ndx in which the first element is the
        ' index into the original Array of the smallest entry;
        ' the last element with the largest entry.

        n = UBound(arr)
        Gap = 1

        Do Until Gap > n
            Gap = Gap * 3 + 1
        Loop

        Do
            Gap = Gap \ 3
            For i = Gap + 1 To n
                Tn = ndx(i)
                Ti = arr(Tn)
                j = i

                ' j − Gap is at least 1 on entry because i > Gap, and the Exit Do stops the scan
                ' before it could drop below 1.
                Do While (arr(ndx(j - Gap)) > Ti)
                    ndx(j) = ndx(j - Gap)
                    j = j - Gap
                    If j <= Gap Then Exit Do
                Loop
                ndx(j) = Tn
            Next i
        Loop While Gap <> 1
    End Sub
    ''' <summary>
    ''' This is a gapped insertion sort. The strict &lt; leaves equal values in place. Positions are
    ''' bounded below by 1 whatever L is; L only limits the starting gap, which for L = 1 and r = 10
    ''' is 4.
    ''' </summary>
    Sub ShellSort(L As Long, r As Long, a() As Single, index() As Integer)
        ' Sorts a(L..r) in descending order and moves index along with it.

        Dim Gap As Long, Ti As Single
        Dim index2 As Integer
        Dim c As Long, j As Long, H As Long


        Gap = 1
        '   Find the largest Gap
        Do While (Gap * 3 < r - L)
            Gap = Gap * 3 + 1
        Loop

        Do While Gap > 0
            H = Gap + 1
            For c = H To r
                Ti = a(c)
                index2 = index(c)
                j = c
                Do While j > Gap
                    If (a(j - Gap) < Ti) Then
                        a(j) = a(j - Gap)
                        index(j) = index(j - Gap)
                    Else
                        Exit Do
                    End If
                    j = j - Gap
                Loop
                a(j) = Ti
                index(j) = index2
            Next c
            ' This is floating division rounded back to Long. A gap of 3k + 1 gives k + 1/3, which
            ' rounds to k, so the gaps run 4, 1, 0 and the loop ends after the gap-1 pass.
            Gap = Gap / 3
        Loop

    End Sub

    ''' <summary>
    ''' Short sales are allowed until calcWeights changes the setting.
    ''' </summary>
    Public Sub New()
        boolShortSales = True
    End Sub

End Class
