''' <summary>
''' Prices a European option by the Black-Scholes formula with a continuous dividend yield, in the
''' units of clsOpTrinomial so the Greeks of both can be added: maturity in years, theta per year
''' and vega per 1.0 of volatility. Every call prices with the inputs as they are at that moment,
''' so initialize has nothing to do; price also refreshes the Greeks.
''' </summary>
Public Class clsBSOP

    Implements IOptionAnalytics

    Private myOptionType As Integer
    Private myOptionStyle As Integer
    Private myStrikePrice As Single
    Private myVolatility As Single
    Private myRiskFree As Single
    Private myMaturity As Single
    Private myDtMaturity As Date
    Private myBaseDate As Date
    Private myDivYield As Single
    Private myUnderlyingPrice As Single
    Private myOptionPrice As Single
    Private myDelta As Single
    Private myGamma As Single
    Private myVega As Single
    Private myTheta As Single
    ''' <summary>
    ''' Iteration limit of the implied volatility search, set by impVol and impVolCalculator.
    ''' </summary>
    Private itmax As Integer

    Public Sub New()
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

    ''' <summary>
    ''' cTypePutOption is a put; any other value, 0 included, is a call.
    ''' </summary>
    Public Property optionType() As Integer Implements IOptionAnalytics.optionType
        Get
            Return myOptionType
        End Get
        Set(ByVal value As Integer)
            myOptionType = value
        End Set
    End Property

    ''' <summary>
    ''' Kept for the callers; the price is always the European one.
    ''' </summary>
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

    ''' <summary>
    ''' Sets maturity to the days from baseDate to this date divided by 365, so 73 days give 0.2.
    ''' The sign is kept: a date before baseDate gives a negative maturity, which the callers
    ''' treat as expired.
    ''' </summary>
    Public Property maturityDate() As Date Implements IOptionAnalytics.maturityDate
        Get
            Return myDtMaturity
        End Get
        Set(ByVal value As Date)
            myDtMaturity = value
            myMaturity = DateDiff(DateInterval.Day, myBaseDate, myDtMaturity) / 365
        End Set
    End Property

    ''' <summary>
    ''' Continuous annual dividend yield, or the foreign rate for a currency option.
    ''' </summary>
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

    ''' <summary>
    ''' Market price of the option, the target of the implied volatility search.
    ''' </summary>
    Public Property optionPrice() As Single Implements IOptionAnalytics.optionPrice
        Get
            Return myOptionPrice
        End Get
        Set(ByVal value As Single)
            myOptionPrice = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing to set up: the formula needs no lattice, and all inputs are read when pricing.
    ''' </summary>
    Public Sub initialize(ByVal n As Integer) Implements IOptionAnalytics.initialize
    End Sub

    Public Function price() As Single Implements IOptionAnalytics.price
        Return bsPrice(myVolatility)
    End Function

    ''' <summary>
    ''' The Greeks come from the same formula as the price, so this only prices once more.
    ''' </summary>
    Public Sub calculateGreeks() Implements IOptionAnalytics.calculateGreeks
        bsPrice(myVolatility)
    End Sub

    ''' <summary>
    ''' Black-Scholes value at volatility vol, which also sets delta, gamma, theta and vega. With
    ''' phi +1 for a call and -1 for a put, value = phi(S e^-qT N(phi d1) - K e^-rT N(phi d2)).
    ''' Example: S = K = 50, r = 0.1, q = 0, vol = 0.25, T = 1 gives d1 = 0.525, d2 = 0.275 and a
    ''' call worth about 7.488 and a put worth about 2.730.
    ''' </summary>
    Private Function bsPrice(ByVal vol As Double) As Double
        Dim phi As Integer = 1
        Dim S As Double = myUnderlyingPrice, K As Double = myStrikePrice, T As Double = myMaturity
        Dim Sq As Double, Kr As Double, d1 As Double, nd1 As Double, Nd1phi As Double, Nd2phi As Double, sqT As Double

        If myOptionType = cTypePutOption Then phi = -1
        myDelta = 0 : myGamma = 0 : myTheta = 0 : myVega = 0
        ' At or past expiry the option is worth its exercise value and has no Greeks.
        If T <= 0 Then Return Math.Max(phi * (S - K), 0)

        sqT = Math.Sqrt(T)
        ' Spot less the dividends paid until expiry, and the strike discounted to today.
        Sq = S * Math.Exp(-myDivYield * T)
        Kr = K * Math.Exp(-myRiskFree * T)
        If vol <= 0 Or S <= 0 Or K <= 0 Then
            ' No spread of outcomes (or nothing to divide by): the exercise value of the forward,
            ' discounted, with N(phi d1) and N(phi d2) both 1 when it is positive.
            If phi * (Sq - Kr) <= 0 Then Return 0
            Nd1phi = 1 : Nd2phi = 1
        Else
            d1 = (Math.Log(S / K) + (myRiskFree - myDivYield + vol * vol / 2) * T) / (vol * sqT)
            Nd1phi = cumNorm(phi * d1)
            Nd2phi = cumNorm(phi * (d1 - vol * sqT))
            ' Standard normal density at d1.
            nd1 = Math.Exp(-d1 * d1 / 2) / Math.Sqrt(2 * Math.PI)
            myGamma = Sq * nd1 / (S * S * vol * sqT)
            myVega = Sq * nd1 * sqT
            myTheta = -Sq * nd1 * vol / (2 * sqT)
        End If
        myDelta = phi * Math.Exp(-myDivYield * T) * Nd1phi
        ' Theta is the change of value as calendar time passes, per year: negative for a typical
        ' long option.
        myTheta = myTheta - phi * myRiskFree * Kr * Nd2phi + phi * myDivYield * Sq * Nd1phi
        Return phi * (Sq * Nd1phi - Kr * Nd2phi)
    End Function

    ''' <summary>
    ''' Cumulative standard normal distribution, accurate to double precision (Hart's rational
    ''' approximation, with a continued fraction beyond 7.07 standard deviations). cumNorm(0) = 0.5
    ''' and cumNorm(1.96) is about 0.975.
    ''' </summary>
    Private Shared Function cumNorm(ByVal x As Double) As Double
        Dim xAbs As Double = Math.Abs(x), e As Double, num As Double, den As Double, tail As Double

        If xAbs > 37 Then
            tail = 0
        Else
            e = Math.Exp(-xAbs * xAbs / 2)
            If xAbs < 7.07106781186547 Then
                num = ((((((0.0352624965998911 * xAbs + 0.700383064443688) * xAbs + 6.37396220353165) * xAbs + 33.912866078383) _
                    * xAbs + 112.079291497871) * xAbs + 221.213596169931) * xAbs + 220.206867912376)
                den = (((((((0.0883883476483184 * xAbs + 1.75566716318264) * xAbs + 16.064177579207) * xAbs + 86.7807322029461) _
                    * xAbs + 296.564248779674) * xAbs + 637.333633378831) * xAbs + 793.826512519948) * xAbs + 440.413735824752)
                tail = e * num / den
            Else
                den = xAbs + 1 / (xAbs + 2 / (xAbs + 3 / (xAbs + 4 / (xAbs + 0.65))))
                tail = e / den / 2.506628274631
            End If
        End If
        ' tail is the probability beyond |x|.
        If x > 0 Then Return 1 - tail
        Return tail
    End Function

    ''' <summary>
    ''' Implied volatility over the range 0.000001 to 10, wider than impVol's, for the option
    ''' calculator.
    ''' </summary>
    Public Function impVolCalculator(ByVal nIterations As Integer, ByVal tolerance As Single) As Single Implements IOptionAnalytics.impVolCalculator
        itmax = nIterations
        myVolatility = impVol(0.000001, 10, tolerance)
        Return myVolatility
    End Function

    ''' <summary>
    ''' Implied volatility over the range 0.000001 to 1, the same range as clsOpTrinomial.impVol.
    ''' </summary>
    Public Function impVol(ByVal nIterations As Integer, ByVal tolerance As Single) As Single Implements IOptionAnalytics.impVol
        itmax = nIterations
        myVolatility = impVol(0.000001, 1, tolerance)
        Return myVolatility
    End Function

    ''' <summary>
    ''' Newton's search on vega for the volatility whose value is within tol of optionPrice,
    ''' starting at the current volatility (or mid-range if that lies outside). Each trial narrows
    ''' the range, and a Newton step that leaves it is replaced by halving the range. The value
    ''' rises with volatility, so a market price outside the values at the two ends has no root
    ''' and gives -999.
    ''' </summary>
    Private Function impVol(ByVal x1 As Double, ByVal x2 As Double, ByVal tol As Single) As Single
        Dim I As Integer, v As Double, f As Double

        If bsPrice(x1) - myOptionPrice > 0 Or bsPrice(x2) - myOptionPrice < 0 Then Return -999

        v = myVolatility
        If Not (v > x1 And v < x2) Then v = (x1 + x2) / 2
        For I = 1 To itmax
            f = bsPrice(v) - myOptionPrice
            If Math.Abs(f) < tol Then Exit For
            If f > 0 Then x2 = v Else x1 = v
            v = v - f / myVega
            If Not (v > x1 And v < x2) Then v = (x1 + x2) / 2
        Next I
        Return v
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
