Imports System.Reflection

''' <summary>
''' The charts as the program draws them: the portfolio pie of showPosition with the tooltip of a
''' click on it, and the performance report's bar chart with a click on a bar.
''' </summary>
Public Class ChartTests
    Private Const anyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance

    ''' <summary>
    ''' Raises a mouse event on a control the way a click does, so the form's handler runs.
    ''' </summary>
    Friend Shared Sub mouse(ByVal c As Control, ByVal onEvent As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(onEvent, anyMember).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' The first pixel of the picture that has the colour, or Nothing.
    ''' </summary>
    Private Shared Function findPixel(ByVal img As Image, ByVal clr As Color) As Point?
        Dim bmp As New Bitmap(img)
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb = clr.ToArgb Then Return New Point(x, y)
            Next
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub GlobalSummaryPieShowsPositiveCurrenciesAndClickNamesTheSlice()
        Dim secs As New clsGARRERIAHashList, curs As New clsGARRERIAHashList
        Dim names() As String = {"USD", "EUR", "GBP"}
        Dim cash() As String = {"3000", "1000", "-500"}
        Dim colors() As Color = {Color.Salmon, Color.SteelBlue, Color.Gold}
        For i As Integer = 0 To 2
            Dim sec As New clsTraderSecurity
            sec.secName = names(i) : sec.secColor = colors(i)
            secs.add(names(i), sec)
            Dim cur As New clsTraderCurrency
            cur.secName = names(i)
            cur.setPortfolio("x" & Chr(31) & cash(i) & New String(Chr(31), 15))
            curs.add(names(i), cur)
        Next
        securities = secs
        currencies = curs
        myBaseCurrency = "USD"
        Dim fc As frmClient = Global.dalriRa.My.MyProject.Forms.frmClient
        ' What frmClient_Load sets up for the grid column widths of the positions.
        GetType(frmClient).GetField("gph", anyMember).SetValue(fc, fc.CreateGraphics)
        defFont = fc.Font

        showPosition("Global", "Summary")

        Assert.Equal(2, pieClickData.Count)
        Dim pBox As PictureBox = fc.pBoxPortfolio
        Assert.Null(findPixel(pBox.Image, Color.Gold))
        Dim p As Point? = findPixel(pBox.Image, Color.Salmon)
        Assert.True(p.HasValue)
        mouse(pBox, "OnMouseClick", p.Value.X, p.Value.Y)
        Assert.StartsWith("USD: ", fc.ToolTip1.GetToolTip(pBox))
    End Sub

    <Fact>
    Public Sub PerformanceReportRanksTradersAndClickOnBarShowsIt()
        loginName = "bob"
        boolModerator = False
        Dim f As New frmPerformance
        ' The server ends the name and value list with the separator.
        f.showPerformanceReport(Join({"alice", "1000", "bob", "3000", "carol", "2000", ""}, Chr(31)))

        Dim grid As DataGridView = f.grdPlot
        Dim pBox As PictureBox = f.pBoxPlot
        Dim lbl As Label = f.lblStatus
        Assert.Equal(3, grid.RowCount)
        Assert.Equal("Trader 1", CStr(grid(0, 0).Value))
        Assert.Equal("bob", CStr(grid(0, 1).Value))
        Assert.Equal(3000.0, CDbl(grid(1, 1).Value))
        Assert.Equal({3, 1, 2}, New Integer() {grid("Rank", 0).Value, grid("Rank", 1).Value, grid("Rank", 2).Value})

        Dim x As Integer = CInt(grid(1, 1).Tag) + 2
        mouse(pBox, "OnMouseDown", x, pBox.Height \ 2)
        Assert.Equal("Trader: bob Value: " & grid(1, 1).Value, lbl.Text)
        ' The clicked column of the picture holds the bar, in the colour the label shows.
        Assert.True(findPixel(New Bitmap(pBox.Image).Clone(New Rectangle(x, 0, 1, pBox.Image.Height), pBox.Image.PixelFormat), lbl.BackColor).HasValue)
        f.Dispose()
    End Sub
End Class
