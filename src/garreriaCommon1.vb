Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing

''' <summary>
''' Shared grid helpers for forms that use MSFlexGrid: a non-modal status window, column
''' auto-sizing, clipboard copy and N/A marking. Column sizing measures cell text in pixels with the
''' form's Graphics and then writes the width in twips. The copy routines rely on the grid's clip
''' text for the current selection, so GridCopyAll widens the selection before reading it.
''' writeString sends the N/A value through writeNA so those cells always get the same look.
''' </summary>
Module garreriaCommon1

    Public Sub myMsgBox(ByVal strMsgText As String)

        frmMsgBox.lblMsgBox.Text = strMsgText
        frmMsgBox.Show()
        ' Show returns without waiting, so Refresh repaints the new text at once even if the
        ' caller keeps the UI thread busy.
        frmMsgBox.lblMsgBox.Refresh()
    End Sub

    'make colwidth just enough for longest fstring
    Public Sub gridColWidth(ByVal frm As Windows.Forms.Form, ByVal fnt As Font, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)

        Dim g As Graphics = frm.CreateGraphics

        Dim I, J As Integer
        Dim temp, maxlen As Integer

        For J = 0 To grd.Cols - 1
            maxlen = 0
            For I = 0 To grd.Rows - 1
                ' Each column J is measured with the given font.
                temp = g.MeasureString(grd.TextMatrix(I, J), fnt).Width + 1
                If temp > maxlen Then
                    maxlen = temp
                End If
            Next I
            If maxlen <= 3 Then Continue For   ' this prevents empty col
            ' MeasureString gives pixels; e.g. a 50-pixel string gives 51, and at 15 twips per pixel
            ' the width becomes 51*15+10 = 775 twips.
            grd.ColWidth(J) = VB6.TwipsPerPixelX() * maxlen + 10   ' MUST set col0 width for the for next col loop
        Next J
        g.Dispose()

    End Sub

    Public Sub gridColWidth(ByVal frm As Windows.Forms.Form, ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)

        Dim g As Graphics = frm.CreateGraphics
        Dim fnt As Font = frm.Font

        Dim I, J As Integer
        Dim temp, maxlen As Integer

        For J = 0 To grd.Cols - 1
            maxlen = 0
            For I = 0 To grd.Rows - 1
                temp = g.MeasureString(grd.TextMatrix(I, J), fnt).Width + 1
                If temp > maxlen Then
                    maxlen = temp
                End If
            Next
            ' A column whose widest text is 3 pixels or less keeps its current width, and the later
            ' columns are still fitted.
            If maxlen <= 3 Then Continue For   ' this prevents empty col
            grd.ColWidth(J) = VB6.TwipsPerPixelX() * maxlen + 10   ' MUST set col0 width for the for next col loop
        Next
        g.Dispose()

    End Sub
    Public Sub GridCTRLc(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)

        ' Any clipboard failure is swallowed silently, and the clipboard may already have been
        ' cleared.
        Try
            Clipboard.Clear()
            Clipboard.SetText(grd.clip)
        Catch ex As Exception

        End Try

    End Sub
    Public Sub GridCopyAll(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid)

        Try
            Clipboard.Clear()
            ' Selecting from cell 0,0 to the last row and column makes clip return the whole
            ' grid; the selection stays changed afterwards.
            grd.Row = 0 : grd.Col = 0
            grd.RowSel = grd.Rows - 1
            grd.ColSel = grd.Cols - 1
            Clipboard.SetText(grd.clip)
        Catch ex As Exception

        End Try

    End Sub
    Public Sub writeNA(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal row As Integer, ByVal col As Integer)
        grd.TextMatrix(row, col) = "N/A"
        ' CellAlignment and CellBackColor act on the current cell, so Row and Col must be moved
        ' there first.
        grd.Row = row
        grd.Col = col
        grd.Text = "N/A"
        grd.CellAlignment = 7
        grd.CellBackColor = System.Drawing.Color.Bisque
    End Sub
    Public Sub writeString(ByVal grd As AxMSFlexGridLib.AxMSFlexGrid, ByVal row As Integer, ByVal col As Integer, ByVal xString As String)
        If xString = "N/A" Then
            writeNA(grd, row, col)
            Exit Sub
        End If

        grd.TextMatrix(row, col) = xString

    End Sub

End Module
