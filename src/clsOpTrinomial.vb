Imports dalriRa.modRTClient
''' <summary>
''' Prices an option on a trinomial lattice sized so the strike falls on a node, then derives Greeks
''' and implied volatility from repeated pricing; set the inputs, call initialize, then price,
''' calculateGreeks or impVol.
''' </summary>
Public Class clsOpTrinomial

    Implements IOptionAnalytics

    Private Const EPS As Double = 0.00000003
    Private myOptionType As Integer
    Private myOptionStyle As Integer
    Private myStrikePrice As Single
    Private myVolatility As Single
    Private myRiskFree As Single
    Private myMaturity As Single
    Private myDtMaturity As Date
    Private myDivYield As Single
    Private myUnderlyingPrice As Single
    Private myOptionPrice As Single
    ''' <summary>
    ''' Set by optionType: +1 for a call, -1 for anything else, so callPutSign * (S - K) is the
    ''' exercise value for either kind.
    ''' </summary>
    Private callPutSign As Integer
    Private myDelta As Single
    Private myGamma As Single
    Private myVega As Single
    Private myTheta As Single
    Private itmax As Integer
    ''' <summary>
    ''' Lattice state from initialize and SetTrinomialStk: eu is the one-step price factor, pu/pm/pd
    ''' the up, middle and down probabilities, disc the one-step discount factor.
    ''' </summary>
    Private nSteps As Integer, Nodes As Integer, delT As Single, eu As Single, disc As Single, pu As Single, pd As Single, pm As Single, lam As Single
    ''' <summary>
    ''' Option values from the last three lattice layers: index 0 is the root, 1 to 3 time step 1
    ''' and 4 to 8 time step 2, highest index at the highest price.
    ''' </summary>
    Dim tmpxvec(10) As Single
    Dim xVec() As Single, sVec() As Single
    ''' <summary>
    ''' Kept as text and converted when read or parsed, so baseDate round-trips through the system's
    ''' date-to-string conversion.
    ''' </summary>
    Private myBaseDate As String

    Sub New()
        myBaseDate = Now()
    End Sub

    Public Property baseDate() As Date Implements IOptionAnalytics.baseDate
        Get
            Return myBaseDate
        End Get
        Set(ByVal value As Date)
            myBaseDate = value
        End Set
    End Property

    Public Property optionType() As Integer Implements IOptionAnalytics.optionType
        Get
            Return myOptionType
        End Get
        Set(ByVal value As Integer)
            myOptionType = value
            ' Any value other than cTypeCallOption is priced as a put.
            If optionType = cTypeCallOption Then
                callPutSign = 1
            Else
                callPutSign = -1
            End If
        End Set
    End Property

    Public Property optionStyle() As Integer Implements IOptionAnalytics.optionStyle
        Get
            Return myOptionStyle
        End Get
        Set(ByVal value As Integer)
            myOptionStyle = value
        End Set
    End Property

    Public Property strikePrice() As Single Implements IOptionAnalytics.strikePrice
        Get
            Return myStrikePrice
        End Get
        Set(ByVal value As Single)
            myStrikePrice = value
        End Set
    End Property

    Public Property volatility() As Single Implements IOptionAnalytics.volatility
        Get
            Return myVolatility
        End Get
        Set(ByVal value As Single)
            myVolatility = value
        End Set
    End Property

    Public Property riskFree() As Single Implements IOptionAnalytics.riskFree
        Get
            Return myRiskFree
        End Get
        Set(ByVal value As Single)
            myRiskFree = value
        End Set
    End Property


    Public Property maturity() As Single Implements IOptionAnalytics.maturity
        Get
            Return myMaturity
        End Get
        Set(ByVal value As Single)
            myMaturity = value
        End Set
    End Property

    Public Property maturityDate() As Date Implements IOptionAnalytics.maturityDate
        Get
            Return myDtMaturity
        End Get
        Set(ByVal value As Date)
            myDtMaturity = value
            If IsDate(myBaseDate) Then
                ' Maturity in years from the day count between the two dates divided by 365 and
                ' taken as absolute, so the dates may be given in either order; 73 days gives 0.2.
                myMaturity = DateDiff(DateInterval.Day, myDtMaturity, myCDate(myBaseDate, serverCultureInfo)) / 365
                myMaturity = Math.Abs(myMaturity)
            End If
        End Set
    End Property

    Public Property divYld() As Single Implements IOptionAnalytics.divYld
        Get
            Return myDivYield
        End Get
        Set(ByVal value As Single)
            myDivYield = value
        End Set
    End Property

    Public Property underlyingPrice() As Single Implements IOptionAnalytics.underlyingPrice
        Get
            Return myUnderlyingPrice
        End Get
        Set(ByVal value As Single)
            myUnderlyingPrice = value
        End Set
    End Property

    Public Property optionPrice() As Single Implements IOptionAnalytics.optionPrice
        Get
            Return myOptionPrice
        End Get
        Set(ByVal value As Single)
            myOptionPrice = value
        End Set
    End Property

    Private Function SIGN(ByVal a, ByVal b)
        If b >= 0 Then
            SIGN = Math.Abs(a)
        Else
            SIGN = -Math.Abs(a)
        End If
    End Function

    ''' <summary>
    ''' Narrows the volatility range so the lattice probabilities stay usable before solving: tmp1
    ''' rises from 0 and tmp3 falls from ten times the current volatility until pu*pd lies between 0
    ''' and 1.
    ''' </summary>
    Public Function impVolCalculator(ByVal nIterations As Integer, ByVal tolerance As Single) As Single Implements IOptionAnalytics.impVolCalculator
        Dim I As Integer
        Dim tmp1 As Single, tmp2 As Single, tmp3 As Single
        ' Each search stops after 1000 steps, so the lower bound can reach at most 0.01 and the
        ' upper bound moves down by at most 0.1.
        tmp1 = 0 ' minimum volatility allowed
        tmp2 = -1
        I = 0
        ' These searches use the lam and delT left by the last initialize or pricing; the pu, pd
        ' and pm they leave behind are recomputed by the next price call.
        Do While I < 1000 And (tmp2 < 0 Or tmp2 > 1)
            tmp1 = tmp1 + 0.00001
            pu = 0.5 / (lam * lam) + (myRiskFree - myDivYield - tmp1 * tmp1 / 2) * Math.Sqrt(delT) / (2.0 * lam * tmp1)
            pd = 0.5 / (lam * lam) - (myRiskFree - myDivYield - tmp1 * tmp1 / 2) * Math.Sqrt(delT) / (2.0 * lam * tmp1)
            pm = 1.0 - pu - pd
            I = I + 1
            tmp2 = pu * pd
        Loop


        tmp3 = myVolatility * 10
        tmp2 = -1
        I = 0
        Do While I < 1000 And (tmp2 < 0 Or tmp2 > 1)
            tmp3 = tmp3 - 0.0001
            pu = 0.5 / (lam * lam) + (myRiskFree - myDivYield - tmp3 * tmp3 / 2) * Math.Sqrt(delT) / (2.0 * lam * tmp3)
            pd = 0.5 / (lam * lam) - (myRiskFree - myDivYield - tmp3 * tmp3 / 2) * Math.Sqrt(delT) / (2.0 * lam * tmp3)
            pm = 1.0 - pu - pd
            I = I + 1
            tmp2 = pu * pd
        Loop

        ' The result is also stored in myVolatility, including the -999 returned when the range
        ' does not bracket the market price.
        itmax = nIterations
        myVolatility = impVol(tmp1, tmp3, tolerance)
        impVolCalculator = myVolatility
    End Function

    ''' <summary>
    ''' Solves over the fixed volatility range 0.000001 to 1 instead of searching for bounds first.
    ''' </summary>
    Public Function impVol(ByVal nIterations As Integer, ByVal tolerance As Single) As Single Implements IOptionAnalytics.impVol
        itmax = nIterations
        myVolatility = impVol(0.000001, 1, tolerance)
        impVol = myVolatility
    End Function

    ''' <summary>
    ''' Fills delta, gamma, theta and vega from one pricing at the current volatility plus one
    ''' repricing with the volatility bumped.
    ''' </summary>
    Private Sub calculateGreeks() Implements IOptionAnalytics.calculateGreeks
        Dim correctvol As Single

        correctvol = myVolatility

        Dim tmpVal As Single
        ' Delta is the difference between the up and down values at step 1 over the price gap S*eu
        ' - S/eu; theta is the step-1 middle node less the root, divided by one time step.
        tmpVal = price()

        'Calculate DELTA
        myDelta = (tmpxvec(3) - tmpxvec(1)) / (myUnderlyingPrice * eu - myUnderlyingPrice / eu)
        'Calculate GAMMA
        myGamma = (tmpxvec(8) - tmpxvec(6)) / (myUnderlyingPrice * eu * eu - myUnderlyingPrice)
        ' Gamma is the change between the two one-sided step-2 slopes, divided by half the spread
        ' between the outer step-2 prices.
        myGamma = myGamma - (tmpxvec(6) - tmpxvec(4)) / (myUnderlyingPrice * (1.0 - 1.0 / (eu * eu)))
        'find gamma
        myGamma = myGamma / (0.5 * myUnderlyingPrice * (eu * eu - 1.0 / (eu * eu)))
        'Calculate THETA
        myTheta = (tmpxvec(2) - tmpxvec(0)) / delT


        'Calculate Vega
        Dim tmpVega As Single
        ' A relative bump of 0.01 percent: with volatility 0.2 the bump is 0.00002, and vega is
        ' the price change divided by that amount.
        myVolatility = myVolatility * 1.0001
        tmpVega = price()
        myVolatility = correctvol
        myVega = (tmpVega - tmpVal) / (myVolatility * 0.0001)

        tmpVega = tmpVal
    End Sub


    ''' <summary>
    ''' Sets up the lattice, takes the exercise value at expiry and works back one layer at a time,
    ''' taking the larger of continuation and immediate exercise at every node.
    ''' </summary>
    Public Function price() As Single Implements IOptionAnalytics.price
        Dim I As Integer, J As Integer, K As Integer 'dumb indexes
        Dim dummyval As Single ' cash flow

        SetTrinomialStk()


        'start back assignment of cash flow
        For I = 0 To Nodes - 1
            ' Terminal nodes pay max(callPutSign * (S - K), 0).
            dummyval = callPutSign * (sVec(I) - myStrikePrice)
            If dummyval > 0 Then
                xVec(I) = callPutSign * (sVec(I) - myStrikePrice)
            Else
                xVec(I) = 0
            End If

        Next

        ' Each backward step turns 2I+1 values into 2I-1, because node J takes its up, middle and
        ' down children from J, J+1 and J+2.
        For I = nSteps To 4 Step -1
            For J = 0 To (2 * I - 2)
                xVec(J) = (pu * xVec(J) + pm * xVec(J + 1) + pd * xVec(J + 2)) * disc
                ' Dividing by eu moves node J from its up child's price to its own price one step
                ' earlier.
                sVec(J) = sVec(J) / eu
                dummyval = callPutSign * (sVec(J) - myStrikePrice)

                If callPutSign * (sVec(J) - myStrikePrice) > xVec(J) Then
                    xVec(J) = callPutSign * (sVec(J) - myStrikePrice)
                End If
            Next J
        Next I

        ' The last three layers are handled apart so their values can be saved into tmpxvec for
        ' the Greeks, filling indexes 8 down to 0.
        K = 8
        For I = 3 To 1 Step -1
            For J = 0 To (2 * I - 2)
                xVec(J) = (pu * xVec(J) + pm * xVec(J + 1) + pd * xVec(J + 2)) * disc
                sVec(J) = sVec(J) / eu
                dummyval = callPutSign * (sVec(J) - myStrikePrice)

                If dummyval > xVec(J) Then
                    xVec(J) = dummyval
                End If

                tmpxvec(K) = xVec(J)
                K = K - 1
            Next J
        Next I
        price = xVec(0)
    End Function

    ''' <summary>
    ''' Chooses the stretch factor lam so the strike lies a whole number of steps from spot, then
    ''' sets eu, the probabilities and the terminal prices.
    ''' </summary>
    Private Sub SetTrinomialStk()
        Dim I As Integer, steps As Single
        'This subroutine sets up the price vector for a trinomial
        'option price calculation.
        Dim tempSteps As Integer

        steps = (Math.Log(myStrikePrice / myUnderlyingPrice))
        If steps < 0 Then steps = (Math.Log(myUnderlyingPrice / myStrikePrice))
        ' Distance from spot to strike in units of one plain volatility step, e.g. S=100, K=110,
        ' volatility 0.2, T=1, n=100 gives 0.0953/0.02, about 4.77.
        steps = steps / (myVolatility * Math.Sqrt(myMaturity / nSteps))
        ' If converting the step count to Integer throws, lam falls back to the fixed value below.
        Try
            tempSteps = Fix(steps)
        Catch ex As Exception
            tempSteps = 0
        End Try

        If tempSteps = 0 Then
            lam = 1.02586590408601
        Else
            ' Continuing the example, 4.77/4 gives lam of about 1.19, so four steps of eu span
            ' ln(110/100) exactly.
            lam = steps / tempSteps
        End If

        eu = Math.Exp(lam * myVolatility * Math.Sqrt(delT))
        ' Uses the lam chosen above, so each pricing can use a different lam.
        pu = 0.5 / (lam * lam) + (myRiskFree - myDivYield - myVolatility * myVolatility / 2) * Math.Sqrt(delT) / (2.0 * lam * myVolatility)
        pd = 0.5 / (lam * lam) - (myRiskFree - myDivYield - myVolatility * myVolatility / 2) * Math.Sqrt(delT) / (2.0 * lam * myVolatility)
        pm = 1.0 - pu - pd
        ' The top terminal price is S*eu^n and each later node is one eu lower, so node n of the
        ' 2n+1 nodes is the spot price.
        sVec(0) = myUnderlyingPrice * (eu ^ nSteps)

        For I = 1 To Nodes - 1
            sVec(I) = sVec(I - 1) / eu
        Next I

    End Sub

    ''' <summary>
    ''' Brent's root search on model price minus market price, with a as the bracket end and b as
    ''' the best estimate; each trial sets myVolatility and reprices.
    ''' </summary>
    Private Function impVol(ByVal x1 As Single, ByVal x2 As Single, ByVal tol As Single) As Single

        Dim I As Integer
        Dim c As Single, d As Single, e As Single, fa As Single, fb As Single, _
        fc As Single, p As Single, q As Single, xm As Single, s As Single, _
        tol1 As Single
        Dim a As Single
        Dim b As Single
        Dim fs As Single
        Dim mflag As Boolean

        a = x1
        b = x2
        myVolatility = a
        fa = price() - myOptionPrice

        myVolatility = b
        fb = price() - myOptionPrice

        ' Both ends on the same side of the market price mean there is no root in the range,
        ' signalled by -999.
        If (fa > 0 And fb > 0) Or (fa < 0 And fb < 0) Then
            impVol = -999
            Exit Function
        End If

        ' Swapping keeps b as the end with the smaller error, which the stopping test and later
        ' steps rely on.
        If (Math.Abs(fa) < Math.Abs(fb)) Then
            xm = a : a = b : b = xm
            xm = fa : fa = fb : fb = xm
        End If

        c = a : fc = fa
        mflag = True

        ' Stops when the pricing error is below tol or the bracket is narrower than EPS,
        ' else after itmax steps, returning the current b.
        For I = 1 To itmax
            If ((Math.Abs(fb) < tol) Or (Math.Abs(a - b) < EPS)) Then
                impVol = b
                Exit Function
            End If


            ' Three distinct errors allow inverse quadratic interpolation; otherwise a secant step
            ' is taken.
            If ((fa <> fc) And (fb <> fc)) Then
                s = a * fb * fc / ((fa - fb) * (fa - fc))
                s = s + b * fa * fc / ((fb - fa) * (fb - fc))
                s = s + c * fa * fb / ((fc - fa) * (fc - fb))
            Else
                s = b - fb * (b - a) / (fb - fa)
            End If


            ' Bisection replaces the trial when it falls outside the allowed range or shrinks too
            ' slowly against the previous step; mflag records that this happened.
            If ((s - (3 * a + b) / 4) * (s - b) > 0) Then
                s = (a + b) / 2
                mflag = True
            ElseIf ((mflag = True) And (Math.Abs(s - b) > (Math.Abs(b - c) / 2))) Then
                s = (a + b) / 2
                mflag = True
            ElseIf ((mflag = False) And (Math.Abs(s - b) > (Math.Abs(c - d) / 2))) Then
                s = (a + b) / 2
                mflag = True
            Else
                mflag = False
            End If
            myVolatility = s
            fs = price() - myOptionPrice
            d = c
            c = b
            ' The new point replaces whichever end keeps the root bracketed between a and b.
            If fa * fs < 0 Then
                b = s : fb = fs
            Else
                a = s : fa = fs
            End If
            If (Math.Abs(fa) < Math.Abs(fb)) Then
                xm = a : a = b : b = xm
                xm = fa : fa = fb : fb = xm
            End If

        Next I


        impVol = b
    End Function

    ''' <summary>
    ''' Must run after maturity and riskFree are set, because delT and disc are fixed here from
    ''' their current values.
    ''' </summary>
    Public Sub initialize(ByVal n As Integer) Implements IOptionAnalytics.initialize
        nSteps = n
        Nodes = n * 2 + 1

        ' Arrays hold 2n+1 nodes plus spare slots; the node count changes only when initialize is
        ' called again.
        ReDim sVec(Nodes + 1), xVec(Nodes + 1)
        delT = myMaturity / n
        disc = Math.Exp(-myRiskFree * delT)
        lam = 1.025866
    End Sub

    Private Function Min(ByVal a, ByVal b)
        If (a < b) Then
            Min = a
        Else
            Min = b
        End If
    End Function

    Public Function delta() As Single Implements IOptionAnalytics.delta
        Return myDelta
    End Function

    Public Function gamma() As Single Implements IOptionAnalytics.gamma
        Return myGamma
    End Function

    Public Function theta() As Single Implements IOptionAnalytics.theta
        Return myTheta
    End Function

    Public Function vega() As Single Implements IOptionAnalytics.vega
        Return myVega
    End Function

End Class
