Public Class clsTimeSlice

    ''' <summary>
    ''' Maps each trader name to the mmValues holding that trader's newest record in this time
    ''' slice.
    ''' </summary>
    Private traderValues As New Hashtable
    Private myTime As String

    Public Property timeValue() As String
        Get
            Return myTime
        End Get
        Set(ByVal time As String)
            myTime = time
        End Set
    End Property


    Public Sub addValue(ByVal traderName As String, ByVal xValue As Single, ByVal xBench As Single, ByVal recNum As Integer)

        Dim tmm As mmValues
        ' A record replaces the stored one only if its recNum is strictly higher: with 5 stored, a
        ' 5 or a 3 is ignored and a 7 replaces it.
        If traderValues.ContainsKey(traderName) Then
            ' mmValues is a class, so changing tmm updates the stored entry in place without
            ' adding it again.
            tmm = traderValues.Item(traderName)
            If tmm.recNum < recNum Then
                tmm.xValue = xValue
                tmm.recNum = recNum
                tmm.xBenchMark = xBench
                tmm.tName = traderName
            End If
        Else
            tmm = New mmValues
            tmm.xValue = xValue
            tmm.recNum = recNum
            tmm.xBenchMark = xBench
            tmm.tName = traderName
            traderValues.Add(traderName, tmm)
        End If

    End Sub

    ''' <summary>
    ''' Holds one trader's newest portfolio value, benchmark value and record number.
    ''' </summary>
    Friend Class mmValues
        Friend tName As String
        Friend xValue As Single
        Friend xBenchMark As Single
        Friend recNum As Integer
    End Class

End Class
