' Stand-in for the MSFlexGrid ActiveX control and its Windows Forms wrapper (AxMSFlexGridLib): a
' grid control that keeps the text, back colour and alignment of Rows x Cols cells, draws them,
' lets the mouse and arrow keys select cells and raises the grid's events.
Imports System.ComponentModel

Namespace AxMSFlexGridLib

    ''' <summary>
    ''' The grid. TextMatrix and ColWidth are properties here; AxMSFlexGrid adds their get_/set_
    ''' method forms, which Visual Basic does not allow in the same class. Widths are in twips,
    ''' 15 twips a pixel. Row, Col is the current cell, RowSel, ColSel the other corner of the
    ''' selection; the scrolled part starts at TopRow and at the first column after the fixed ones.
    ''' </summary>
    Public Class AxMSFlexGridBase
        Inherits Control

        Private Structure Cell
            Public Text As String
            Public Back As Color
            Public Align As Integer?
        End Structure

        Private cells()() As Cell = {New Cell(1) {}, New Cell(1) {}}
        Private widths() As Integer = {960, 960}
        Private nRows As Integer = 2, nCols As Integer = 2, nFixedRows As Integer = 1, nFixedCols As Integer = 1
        Private curRow As Integer = 1, curCol As Integer = 1, selRow As Integer = 1, selCol As Integer = 1
        Private firstRow As Integer = 1, firstCol As Integer = 1
        Private boolRedraw As Boolean = True, dragging As Boolean, vOn As Boolean, hOn As Boolean
        Private WithEvents vBar As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private WithEvents hBar As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}

        Public Event DblClick As EventHandler
        Public Event ClickEvent As EventHandler
        Public Event RowColChange As EventHandler
        Public Event MouseDownEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_MouseDownEvent)
        Public Event MouseUpEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_MouseUpEvent)
        Public Event KeyDownEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_KeyDownEvent)
        Public Event KeyPressEvent(ByVal sender As Object, ByVal e As DMSFlexGridEvents_KeyPressEvent)

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
            Controls.Add(vBar)
            Controls.Add(hBar)
        End Sub

        Public Property Rows As Integer
            Get
                Return nRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException("Rows")
                ReDim Preserve cells(value - 1)
                For r As Integer = nRows To value - 1
                    cells(r) = New Cell(nCols - 1) {}
                Next
                nRows = value
                nFixedRows = Math.Min(nFixedRows, value)
                Fit()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return nCols
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException("Cols")
                For r As Integer = 0 To nRows - 1
                    ReDim Preserve cells(r)(value - 1)
                Next
                ReDim Preserve widths(value - 1)
                For c As Integer = nCols To value - 1
                    widths(c) = 960
                Next
                nCols = value
                nFixedCols = Math.Min(nFixedCols, value)
                Fit()
            End Set
        End Property

        ''' <summary>
        ''' Fixed rows are drawn shaded and never scroll; at least one row must stay below them.
        ''' </summary>
        Public Property FixedRows As Integer
            Get
                Return nFixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value > Math.Max(0, nRows - 1) Then Throw New ArgumentOutOfRangeException("FixedRows")
                nFixedRows = value
                Fit()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return nFixedCols
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value > Math.Max(0, nCols - 1) Then Throw New ArgumentOutOfRangeException("FixedCols")
                nFixedCols = value
                Fit()
            End Set
        End Property

        Public Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Return If(cells(row)(col).Text, "")
            End Get
            Set(ByVal value As String)
                cells(row)(col).Text = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' Width of a column in twips.
        ''' </summary>
        Public Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return widths(col)
            End Get
            Set(ByVal value As Integer)
                widths(col) = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' Setting Row or Col makes the current cell the whole selection.
        ''' </summary>
        Public Property Row As Integer
            Get
                Return curRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= nRows Then Throw New ArgumentOutOfRangeException("Row")
                MoveTo(value, curCol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return curCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= nCols Then Throw New ArgumentOutOfRangeException("Col")
                MoveTo(curRow, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return selRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= nRows Then Throw New ArgumentOutOfRangeException("RowSel")
                selRow = value
                Changed()
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return selCol
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= nCols Then Throw New ArgumentOutOfRangeException("ColSel")
                selCol = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' First scrolled row on screen; it goes no further than the last row allows.
        ''' </summary>
        Public Property TopRow As Integer
            Get
                Return firstRow
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= nRows Then Throw New ArgumentOutOfRangeException("TopRow")
                firstRow = value
                Fit()
            End Set
        End Property

        ''' <summary>
        ''' Text of the current cell.
        ''' </summary>
        Public Overrides Property Text As String
            Get
                ' Control's constructor reads Text before the cells exist.
                If cells Is Nothing Then Return ""
                Return TextMatrix(curRow, curCol)
            End Get
            Set(ByVal value As String)
                TextMatrix(curRow, curCol) = value
            End Set
        End Property

        Public Property CellBackColor As Color
            Get
                Return cells(curRow)(curCol).Back
            End Get
            Set(ByVal value As Color)
                cells(curRow)(curCol).Back = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' Alignment of the current cell: 0-8 are left/centre/right (value \ 3) by top/centre/bottom
        ''' (value Mod 3); 9 (the default) puts numbers right and other text left.
        ''' </summary>
        Public Property CellAlignment As Short
            Get
                Return If(cells(curRow)(curCol).Align, 9)
            End Get
            Set(ByVal value As Short)
                cells(curRow)(curCol).Align = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' False stops drawing until it is set True again.
        ''' </summary>
        Public Property Redraw As Boolean
            Get
                Return boolRedraw
            End Get
            Set(ByVal value As Boolean)
                boolRedraw = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' The selected cells as text: tabs between cells, a new line between rows.
        ''' </summary>
        Public ReadOnly Property clip As String
            Get
                Dim lines As New List(Of String)
                For r As Integer = Math.Min(curRow, selRow) To Math.Max(curRow, selRow)
                    Dim texts As New List(Of String)
                    For c As Integer = Math.Min(curCol, selCol) To Math.Max(curCol, selCol)
                        texts.Add(TextMatrix(r, c))
                    Next
                    lines.Add(String.Join(vbTab, texts))
                Next
                Return String.Join(Environment.NewLine, lines)
            End Get
        End Property

        ''' <summary>
        ''' Empties every cell of text, colour and alignment; sizes and the current cell stay.
        ''' </summary>
        Public Sub Clear()
            For r As Integer = 0 To nRows - 1
                cells(r) = New Cell(nCols - 1) {}
            Next
            Changed()
        End Sub

        Private Sub MoveTo(ByVal r As Integer, ByVal c As Integer)
            Dim moved As Boolean = r <> curRow OrElse c <> curCol
            curRow = r : curCol = c : selRow = r : selCol = c
            Changed()
            If moved Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Brings every index back inside the grid after a size or scroll change.
        ''' </summary>
        Private Sub Fit()
            curRow = Math.Max(0, Math.Min(curRow, nRows - 1)) : selRow = Math.Max(0, Math.Min(selRow, nRows - 1))
            curCol = Math.Max(0, Math.Min(curCol, nCols - 1)) : selCol = Math.Max(0, Math.Min(selCol, nCols - 1))
            firstRow = Math.Max(nFixedRows, Math.Min(firstRow, LastFirst(True)))
            firstCol = Math.Max(nFixedCols, Math.Min(firstCol, LastFirst(False)))
            Changed()
        End Sub

        Private Sub Changed()
            If Not boolRedraw Then Return
            vOn = SetBar(vBar, nFixedRows, LastFirst(True), firstRow, Math.Max(1, (AreaSize.Height - nFixedRows * RowPx) \ RowPx))
            hOn = SetBar(hBar, nFixedCols, LastFirst(False), firstCol, Math.Max(1, Spans(False).Count - nFixedCols))
            Invalidate()
        End Sub

        ''' <summary>
        ''' Shows the scroll bar when there is something to scroll and returns whether it shows.
        ''' </summary>
        Private Function SetBar(ByVal bar As ScrollBar, ByVal min As Integer, ByVal max As Integer, ByVal value As Integer, ByVal page As Integer) As Boolean
            bar.Visible = max > min
            If max <= min Then Return False
            bar.Minimum = min : bar.LargeChange = page : bar.Maximum = max + page - 1
            bar.Value = Math.Max(min, Math.Min(value, max))
            Return True
        End Function

        Private ReadOnly Property RowPx As Integer
            Get
                Return Font.Height + 3
            End Get
        End Property

        Private Function ColPx(ByVal c As Integer) As Integer
            Return widths(c) \ 15
        End Function

        ''' <summary>
        ''' Client area left for cells once the scroll bars that show are taken off.
        ''' </summary>
        Private ReadOnly Property AreaSize As Size
            Get
                Return New Size(ClientSize.Width - If(vOn, vBar.Width, 0), ClientSize.Height - If(hOn, hBar.Height, 0))
            End Get
        End Property

        ''' <summary>
        ''' Highest first scrolled row (or column) that still fills the area to the last one.
        ''' </summary>
        Private Function LastFirst(ByVal forRows As Boolean) As Integer
            Dim n As Integer = If(forRows, nRows, nCols), nFixed As Integer = If(forRows, nFixedRows, nFixedCols)
            Dim room As Integer = If(forRows, AreaSize.Height, AreaSize.Width)
            For i As Integer = 0 To nFixed - 1
                room -= If(forRows, RowPx, ColPx(i))
            Next
            Dim first As Integer = n
            While first > nFixed AndAlso room >= If(forRows, RowPx, ColPx(first - 1))
                first -= 1
                room -= If(forRows, RowPx, ColPx(first))
            End While
            Return Math.Min(first, n - 1)
        End Function

        ''' <summary>
        ''' Rows (or columns) on screen as {index, start pixel, size}: the fixed ones, then the
        ''' scrolled ones from the first shown.
        ''' </summary>
        Private Function Spans(ByVal forRows As Boolean) As List(Of Integer())
            Dim list As New List(Of Integer())
            Dim n As Integer = If(forRows, nRows, nCols), nFixed As Integer = If(forRows, nFixedRows, nFixedCols)
            Dim limit As Integer = If(forRows, AreaSize.Height, AreaSize.Width)
            Dim i As Integer = 0, pos As Integer = 0
            While i < n AndAlso pos < limit
                If i = nFixed Then i = Math.Max(i, If(forRows, firstRow, firstCol))
                If i >= n Then Exit While
                Dim size As Integer = If(forRows, RowPx, ColPx(i))
                list.Add({i, pos, size})
                pos += size : i += 1
            End While
            Return list
        End Function

        ''' <summary>
        ''' Index of the row (or column) at pixel p, or -1.
        ''' </summary>
        Private Function HitIndex(ByVal forRows As Boolean, ByVal p As Integer) As Integer
            For Each s As Integer() In Spans(forRows)
                If p >= s(1) AndAlso p < s(1) + s(2) Then Return s(0)
            Next
            Return -1
        End Function

        ''' <summary>
        ''' True when row (or column) i is wholly on screen.
        ''' </summary>
        Private Function Shown(ByVal forRows As Boolean, ByVal i As Integer) As Boolean
            Return Spans(forRows).Exists(Function(s) s(0) = i AndAlso s(1) + s(2) <= If(forRows, AreaSize.Height, AreaSize.Width))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not boolRedraw Then Return
            Dim g As Graphics = e.Graphics
            g.Clear(Color.Gray)
            Dim r1 As Integer = Math.Min(curRow, selRow), r2 As Integer = Math.Max(curRow, selRow)
            Dim c1 As Integer = Math.Min(curCol, selCol), c2 As Integer = Math.Max(curCol, selCol)
            Dim cs As List(Of Integer()) = Spans(False)
            Using gridPen As New Pen(Color.Silver), fixedPen As New Pen(SystemColors.ControlDark)
                For Each rs As Integer() In Spans(True)
                    For Each cc As Integer() In cs
                        Dim r As Integer = rs(0), c As Integer = cc(0)
                        Dim box As New Rectangle(cc(1), rs(1), cc(2), rs(2))
                        Dim cell As Cell = cells(r)(c)
                        Dim fixedCell As Boolean = r < nFixedRows OrElse c < nFixedCols
                        Dim selected As Boolean = Not fixedCell AndAlso r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2 AndAlso Not (r = curRow AndAlso c = curCol)
                        Dim back As Color = If(selected, SystemColors.Highlight, If(Not cell.Back.IsEmpty, cell.Back, If(fixedCell, SystemColors.Control, BackColor)))
                        Using b As New SolidBrush(back)
                            g.FillRectangle(b, box)
                        End Using
                        Dim align As Integer = If(cell.Align, If(IsNumeric(cell.Text), 7, 1))
                        ' Text that is too wide is cut at the cell's edge, as a column fitted to
                        ' its text by measuring it must show it whole.
                        Dim flags As TextFormatFlags = CType((align \ 3) Or (align Mod 3) * 4, TextFormatFlags) Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix Or TextFormatFlags.NoClipping Or TextFormatFlags.NoPadding
                        g.SetClip(box)
                        TextRenderer.DrawText(g, cell.Text, Font, Rectangle.Inflate(box, -1, 0), If(selected, SystemColors.HighlightText, ForeColor), flags)
                        g.ResetClip()
                        g.DrawLine(If(fixedCell, fixedPen, gridPen), box.Right - 1, box.Top, box.Right - 1, box.Bottom - 1)
                        g.DrawLine(If(fixedCell, fixedPen, gridPen), box.Left, box.Bottom - 1, box.Right - 1, box.Bottom - 1)
                        If Focused AndAlso r = curRow AndAlso c = curCol AndAlso Not fixedCell Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(box, -1, -1))
                    Next
                Next
            End Using
        End Sub

        Private Shared Function ShiftState() As Short
            Return CShort(If((ModifierKeys And Keys.Shift) <> 0, 1, 0) Or If((ModifierKeys And Keys.Control) <> 0, 2, 0) Or If((ModifierKeys And Keys.Alt) <> 0, 4, 0))
        End Function

        Private Shared Function ButtonCode(ByVal b As MouseButtons) As Short
            Return CShort(If(b = MouseButtons.Left, 1, If(b = MouseButtons.Right, 2, If(b = MouseButtons.Middle, 4, 0))))
        End Function

        ''' <summary>
        ''' A left click makes the cell under the mouse current (a click on a fixed row or column
        ''' selects the whole column or row), then MouseDownEvent is raised.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            Dim r As Integer = HitIndex(True, e.Y), c As Integer = HitIndex(False, e.X)
            If e.Button = MouseButtons.Left AndAlso r >= 0 AndAlso c >= 0 AndAlso nRows > nFixedRows AndAlso nCols > nFixedCols Then
                MoveTo(Math.Max(r, nFixedRows), Math.Max(c, nFixedCols))
                If r < nFixedRows Then selRow = nRows - 1
                If c < nFixedCols Then selCol = nCols - 1
                dragging = r >= nFixedRows AndAlso c >= nFixedCols
                Changed()
            End If
            RaiseEvent MouseDownEvent(Me, New DMSFlexGridEvents_MouseDownEvent(ButtonCode(e.Button), ShiftState(), e.X, e.Y))
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim r As Integer = HitIndex(True, e.Y), c As Integer = HitIndex(False, e.X)
            If dragging AndAlso r >= nFixedRows AndAlso c >= nFixedCols AndAlso (r <> selRow OrElse c <> selCol) Then
                selRow = r : selCol = c
                Changed()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            dragging = False
            RaiseEvent MouseUpEvent(Me, New DMSFlexGridEvents_MouseUpEvent(ButtonCode(e.Button), ShiftState(), e.X, e.Y))
            If e.Button = MouseButtons.Left Then RaiseEvent ClickEvent(Me, EventArgs.Empty)
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            RaiseEvent DblClick(Me, e)
            MyBase.OnDoubleClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            firstRow -= Math.Sign(e.Delta) * 3
            Fit()
            MyBase.OnMouseWheel(e)
        End Sub

        Private Sub Bar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles vBar.Scroll, hBar.Scroll
            If sender Is vBar Then firstRow = e.NewValue Else firstCol = e.NewValue
            Fit()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            Fit()
            MyBase.OnResize(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right : Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>
        ''' Raises KeyDownEvent; the arrow keys then move the current cell within the scrolled
        ''' part and scroll it into view.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            RaiseEvent KeyDownEvent(Me, New DMSFlexGridEvents_KeyDownEvent(CShort(e.KeyCode), ShiftState()))
            Dim r As Integer = curRow + If(e.KeyCode = Keys.Down, 1, 0) - If(e.KeyCode = Keys.Up, 1, 0)
            Dim c As Integer = curCol + If(e.KeyCode = Keys.Right, 1, 0) - If(e.KeyCode = Keys.Left, 1, 0)
            If (r <> curRow OrElse c <> curCol) AndAlso r >= nFixedRows AndAlso r < nRows AndAlso c >= nFixedCols AndAlso c < nCols Then
                MoveTo(r, c)
                firstRow = Math.Min(firstRow, r) : firstCol = Math.Min(firstCol, c)
                While firstRow < r AndAlso Not Shown(True, r)
                    firstRow += 1
                End While
                While firstCol < c AndAlso Not Shown(False, c)
                    firstCol += 1
                End While
                Fit()
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            RaiseEvent KeyPressEvent(Me, New DMSFlexGridEvents_KeyPressEvent(CShort(AscW(e.KeyChar))))
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub

    End Class

    ''' <summary>
    ''' The grid as forms name it, with the method forms of TextMatrix and ColWidth and the
    ''' designer's initialisation calls and saved control state (which is not used).
    ''' </summary>
    Public Class AxMSFlexGrid
        Inherits AxMSFlexGridBase
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Shadows Function get_TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Return TextMatrix(row, col)
        End Function

        Public Shadows Sub set_TextMatrix(ByVal row As Integer, ByVal col As Integer, ByVal value As String)
            TextMatrix(row, col) = value
        End Sub

        Public Shadows Sub set_ColWidth(ByVal col As Integer, ByVal value As Integer)
            ColWidth(col) = value
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

    ''' <summary>
    ''' Mouse event arguments: button 1 left, 2 right, 4 middle; shift 1 Shift, 2 Ctrl, 4 Alt;
    ''' x, y in pixels.
    ''' </summary>
    Public Class DMSFlexGridEvents_MouseDownEvent
        Public button, shift As Short
        Public x, y As Integer
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y
        End Sub
    End Class

    Public Class DMSFlexGridEvents_MouseUpEvent
        Inherits DMSFlexGridEvents_MouseDownEvent
        Public Sub New(ByVal button As Short, ByVal shift As Short, ByVal x As Integer, ByVal y As Integer)
            MyBase.New(button, shift, x, y)
        End Sub
    End Class

    Public Class DMSFlexGridEvents_KeyDownEvent
        Public keyCode, shift As Short
        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode : Me.shift = shift
        End Sub
    End Class

    Public Class DMSFlexGridEvents_KeyPressEvent
        Public keyAscii As Short
        Public Sub New(ByVal keyAscii As Short)
            Me.keyAscii = keyAscii
        End Sub
    End Class

End Namespace
