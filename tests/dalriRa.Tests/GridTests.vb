' Tests three grid helpers (gridColWidth, GridCopyAll, writeString) on a flex grid that NewGrid
' builds on a form each test disposes. NewGrid sizes the grid from the given rows and fills it
' cell by cell, then each test calls one helper and checks widths, clipboard text or cell text.
Imports AxMSFlexGridLib

''' <summary>
''' The grid helpers of garreriaCommon1 on a grid placed on a form (needs a display: xvfb-run).
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' A grid on frm holding the given rows of text.
    ''' </summary>
    Private Shared Function NewGrid(ByVal frm As Form, ByVal ParamArray texts()() As String) As AxMSFlexGrid
        Dim grd As New AxMSFlexGrid
        frm.Controls.Add(grd)
        grd.Rows = texts.Length
        ' The column count comes from the first row, so a shorter later row throws in the fill
        ' loop and a longer one is cut off.
        grd.Cols = texts(0).Length
        For r As Integer = 0 To texts.Length - 1
            For c As Integer = 0 To texts(0).Length - 1
                grd.set_TextMatrix(r, c, texts(r)(c))
            Next
        Next
        Return grd
    End Function

    <Fact>
    Public Sub GridColWidthFitsWidestTextAndLeavesEmptyColumns()
        Using frm As New Form
            Dim grd As AxMSFlexGrid = NewGrid(frm, {"Total Assets", "1.5", "", "A long label"}, {"EBIT", "12.25", "", "x"})
            Dim oldWidth As Integer = grd.ColWidth(2)
            ' MeasureString gives pixels, so ColWidth, held in twips, is divided by 15 below; for
            ' example, 1500 twips reads as 100 pixels.
            Dim width = Function(s As String) frm.CreateGraphics.MeasureString(s, frm.Font).Width
            gridColWidth(frm, grd)
            Assert.InRange(grd.ColWidth(0) / 15.0, width("Total Assets"), width("Total Assets") + 2)
            Assert.True(grd.ColWidth(1) < grd.ColWidth(0))
            ' Column 2 holds only empty text, so its width must not change.
            Assert.Equal(oldWidth, grd.ColWidth(2))
            ' The columns after an empty one are fitted too.
            Assert.InRange(grd.ColWidth(3) / 15.0, width("A long label"), width("A long label") + 2)
        End Using
    End Sub

    <Fact>
    Public Sub GridCopyAllCopiesEveryCell()
        Using frm As New Form
            Dim grd As AxMSFlexGrid = NewGrid(frm, {"Year", "FCF"}, {"1", "2.5"}, {"2", "2.75"})
            ' Moving the current cell shows the copy ignores the selection and still starts at row
            ' 0.
            grd.Row = 1 : grd.Col = 1
            GridCopyAll(grd)
            ' Cells are joined by tabs and rows by NewLine, with no newline after the last row.
            Assert.Equal("Year" & vbTab & "FCF" & Environment.NewLine & "1" & vbTab & "2.5" & Environment.NewLine & "2" & vbTab & "2.75", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub WriteStringMarksNA()
        Using frm As New Form
            Dim grd As AxMSFlexGrid = NewGrid(frm, {"", "", ""}, {"", "", ""})
            writeString(grd, 1, 2, "N/A")
            writeString(grd, 1, 1, "0.25")
            Assert.Equal("0.25", grd.TextMatrix(1, 1))
            Assert.Equal("N/A", grd.TextMatrix(1, 2))
            Assert.Equal(Color.Bisque, grd.CellBackColor)
            Assert.Equal(7, grd.CellAlignment)
        End Using
    End Sub

End Class
