''' <summary>
''' Holds one series in values and caches its statistics in the private my fields, which the
''' read-only properties return; they read zero until calcPortStat runs.
''' </summary>
Public Class itemData
    Public strTicker As String
    Public strData As String
    Public strDates() As String
    Public values() As Single
    Public clr As Color
    Public boolHaveData As Boolean
    Public website As String
    Public strStartDate As String
    Private myMean As Single
    Private myVol As Single
    Private mySkew As Single
    Private myKurt As Single
    Private myJBStat As Single
    Private myAutoCorr As Single
    ''' <summary>
    ''' These four codes choose how getReturn turns values into the series analysed; getReturn
    ''' treats any other code like cRetLevel.
    ''' </summary>
    Public cRetLevel As Integer = 1
    Public cRetChange As Integer = 2
    Public cRetLogChange As Integer = 3
    Public cRetReturn As Integer = 4

    Public ReadOnly Property mean() As Single
        Get
            Return myMean
        End Get
    End Property
    Public ReadOnly Property vol() As Single
        Get
            Return myVol
        End Get
    End Property
    Public ReadOnly Property skew() As Single
        Get
            Return mySkew
        End Get
    End Property
    Public ReadOnly Property kurt() As Single
        Get
            Return myKurt
        End Get
    End Property
    Public ReadOnly Property jbStat() As Single
        Get
            Return myJBStat
        End Get
    End Property
    Public ReadOnly Property autoCorr() As Single
        Get
            Return myAutoCorr
        End Get
    End Property
    ''' <summary>
    ''' Needs i of at least 1 for the change types, which read values(i - 1); e.g. 100 then 110
    ''' gives 10 as a change, 0.1 as a return and about 0.0953 as a log change.
    ''' </summary>
    Private Function getReturn(ByVal i As Integer, ByVal retType As Integer) As Single
        If retType = cRetLogChange Then
            ' A non-positive previous value gives 0 instead of a ratio.
            If values(i - 1) > 0 Then
                getReturn = Math.Log(values(i) / values(i - 1))
            Else
                getReturn = 0
            End If
        ElseIf retType = cRetLevel Then
            getReturn = values(i)
        ElseIf retType = cRetChange Then
            getReturn = values(i) - values(i - 1)
        ElseIf retType = cRetReturn Then
            If values(i - 1) > 0 Then
                getReturn = values(i) / values(i - 1) - 1
            Else
                getReturn = 0
            End If
        Else
            getReturn = values(i)
        End If
    End Function
    ''' <summary>
    ''' Fills every cached statistic from the clamped range iStart..iEnd; the properties keep
    ''' reporting these results until the next call.
    ''' </summary>
    Public Sub calcPortStat(ByVal iStart As Integer, ByVal iEnd As Integer, ByVal retType As Integer)
        If values Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer
        Dim jkStat As Single
        Dim jkStat2 As Single
        Dim iUB As Integer = values.GetUpperBound(0)
        ' Index 0 is never a term and only serves as the previous value for the first change; e.g.
        ' with upper bound 10, iStart 0 and iEnd 50 become 1..10, so iCount is 10.
        If iStart < 1 Then iStart = 1
        If iStart > iUB Then iStart = 1
        If iEnd < 1 Then iEnd = iUB
        If iEnd > iUB Then iEnd = iUB
        Dim iCount As Integer = iEnd - iStart + 1
        ' With a reversed range the loops run zero times, and iCount 2 keeps the divisions below
        ' from using zero or a negative count.
        If iCount < 1 Then iCount = 2

        myMean = 0
        For i = iStart To iEnd
            myMean = myMean + getReturn(i, retType)
        Next i
        myMean = myMean / iCount
        myVol = 0
        mySkew = 0
        myKurt = 0
        Dim myP5 As Single = 0
        For i = iStart To iEnd
            myVol = myVol + (getReturn(i, retType) - myMean) * (getReturn(i, retType) - myMean)
            mySkew = mySkew + ((getReturn(i, retType) - myMean) ^ 3)
            myKurt = myKurt + ((getReturn(i, retType) - myMean) ^ 4)
            myP5 = myP5 + ((getReturn(i, retType) - myMean) ^ 5)
        Next i
        myAutoCorr = 0
        ' Pairs each term with the one before it, which gives iCount - 1 products.
        For i = iStart + 1 To iEnd
            myAutoCorr = myAutoCorr + (getReturn(i - 1, retType) - myMean) * (getReturn(i, retType) - myMean)
        Next i
        myAutoCorr = myAutoCorr / (iCount - 1)
        ' Copies the raw sums here because myVol is rescaled next and mySkew and myKurt are
        ' adjusted later, while the Jarque-Bera statistic needs the unadjusted moments.
        jkStat = myVol
        jkStat2 = mySkew
        Dim jkStat3 As Single = myKurt
        myVol = myVol / iCount
        ' Divides by the variance, so it must run before the square root on the next line.
        myAutoCorr = myAutoCorr / myVol
        myVol = Math.Sqrt(myVol)

        If iCount > 3 Then
            ' Sample-adjusted skewness is n/((n-1)(n-2)) times the cubed-deviation sum, divided by
            ' the population deviation cubed; -999 marks too few terms.
            mySkew = mySkew * (iCount / (iCount - 1)) / (iCount - 2)
            mySkew = mySkew / (myVol ^ 3)
        Else
            mySkew = -999
        End If

        If iCount > 4 Then
            myKurt = myKurt * ((iCount) / (iCount - 1))
            myKurt = myKurt * ((iCount + 1) / (iCount - 2)) / (iCount - 3)
            myKurt = myKurt / (myVol ^ 4)
            ' Subtracting 3(n-1)^2/((n-2)(n-3)) gives excess kurtosis, which needs at least five
            ' terms.
            myKurt = myKurt - (3 * ((iCount - 1) / (iCount - 2)) * ((iCount - 1) / (iCount - 3)))
        Else
            myKurt = -999
        End If

        jkStat = jkStat / iCount
        jkStat2 = jkStat2 / iCount
        jkStat3 = jkStat3 / iCount
        myP5 = myP5 / iCount
        Dim SKEW2 As Single
        SKEW2 = jkStat2 / (jkStat ^ (3 / 2))
        Dim KURT2 As Single
        KURT2 = jkStat3 / (jkStat ^ 2)
        SKEW2 = SKEW2 * SKEW2 * (iCount / 6)
        ' Jarque-Bera adds n/6 times squared skewness and n/24 times squared excess kurtosis, both
        ' taken from population moments; e.g. n 24, skewness 0.5 and kurtosis 4 give 1 + 1 = 2.
        KURT2 = iCount / 24 * (KURT2 - 3.0) * (KURT2 - 3.0)
        myJBStat = SKEW2 + KURT2
    End Sub
End Class
