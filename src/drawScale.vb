''' <summary>
''' The value range of one XY plot of the CAPM tutor and its mapping to pixels. xMin and xMax are
''' the left and right edges of the picture, yMax its top row and yMin its bottom edge, with no
''' margin, so the form can turn a clicked pixel row back into a value linearly. clr is the colour
''' of the lines drawn on this scale.
''' </summary>
Public Class drawScale
    Public xMin As Single, xMax As Single, yMin As Single, yMax As Single
    Public clr As Color
    ''' <summary>
    ''' Pixels per unit on each axis, set by calcXAxis and calcYAxis; 0 while the range is empty.
    ''' </summary>
    Private xFactor As Single, yFactor As Single

    Public Sub calcXAxis(ByVal pixelWidth As Integer)
        If xMax <> xMin Then xFactor = pixelWidth / (xMax - xMin) Else xFactor = 0
    End Sub

    Public Sub calcYAxis(ByVal pixelHeight As Integer)
        If yMax <> yMin Then yFactor = pixelHeight / (yMax - yMin) Else yFactor = 0
    End Sub

    ''' <summary>
    ''' Pixel column of a horizontal value: xMin gives 0 and xMax the width.
    ''' </summary>
    Friend Function xPixel(ByVal x As Single) As Single
        Return (x - xMin) * xFactor
    End Function

    ''' <summary>
    ''' Pixel row of a vertical value: yMax gives 0 and yMin the height.
    ''' </summary>
    Friend Function yPixel(ByVal y As Single) As Single
        Return (yMax - y) * yFactor
    End Function
End Class
