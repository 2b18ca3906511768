''' <summary>
''' Shows the signed-in trader's standing from a report string of alternating name and value fields
''' separated by Chr(31). showPerformanceReport parses that string into the shared xValues and
''' strNames arrays and fills the one-row summary grid. It then calls plotPerformance to draw the
''' bar chart into pBoxPlot and grdPlot, and rankTraders to add a rank column to grdPlot. Resizing
''' the window or moving the splitter redraws from the same arrays, and clicking the chart reads
''' positions stored in grdPlot cell tags to describe one bar in lblStatus. Closing only hides the
''' form, so the same instance is shown again with new data.
''' </summary>
Public Class frmPerformance
    Private strV() As String
    Private N As Integer
    Private nT As Integer
    ''' <summary>
    ''' Index of the signed-in trader in xValues; it is reset to -1 for each report and set only
    ''' when a name matches.
    ''' </summary>
    Private myNumber As Integer
    Private xValues() As Single
    Private strNames() As String
    ''' <summary>
    ''' Set once a report has been shown and cleared by Refresh before a new report is requested.
    ''' </summary>
    Public haveData As Boolean = False

    ''' <summary>
    ''' Cancelling the close keeps the form and its controls alive; the window is only hidden.
    ''' </summary>
    Private Sub frmPerformance_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub frmPerformance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        garreriaCommon.initializeDataGridView(grdPlot, False)
        pBoxPlot.Top = ClientRectangle.Height - (dg.Top + dg.Height + 2)

        setFont(defFont)
    End Sub

    Public Sub setFont(ByVal fnt As Font)
        dg.Font = fnt
        dg.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Parses the report, computes min, max, average and the trader's rank, fills dg, then draws
    ''' the chart and ranks all traders.
    ''' </summary>
    Public Sub showPerformanceReport(ByVal strMV As String)

        If strMV = "" Then
            traderMsgBox("Performance report not available; please contact GARRERIA and tell them that the report was not available", Color.Orange)
            Exit Sub
        End If

        ' For example, "A", "10", "B", "20" joined by Chr(31) gives four fields, so N (the upper
        ' bound) is 3.
        strV = Split(strMV, Chr(31))
        N = UBound(strV)
        If N < 1 Then
            traderMsgBox("Performance report not available; please contact GARRERIA and tell them that the report was not available", Color.Orange)
            Exit Sub
        End If

        ' Integer division of N + 1 by 2 counts the pairs, so N = 3 gives 2 traders; the arrays
        ' then get nT + 1 slots.
        nT = (N + 1) \ 2
        ReDim xValues(nT), strNames(nT)

        Dim b As Integer
        Dim i As Integer = 0
        Dim myValue As Single
        myNumber = -1
        ' Each pass reads a name at b and its value at b + 1, so trader i comes from fields 2i and
        ' 2i + 1.
        For b = 0 To N - 1 Step 2
            strNames(i) = strV(b)
            xValues(i) = myToSingle(strV(b + 1))
            ' The match ignores case and also accepts the login name followed by caseSUFFIX; if
            ' nothing matches, myValue stays 0.
            If strV(b).ToLower = loginName.ToLower Or strV(b).ToLower = loginName.ToLower + caseSUFFIX.ToLower Then
                myNumber = i
                myValue = xValues(i)
            End If
            i = i + 1
        Next b

        Dim myMin As Single = xValues(0)
        Dim myMax As Single = myMin
        Dim myAve As Single = 0.0
        Dim myRank As Integer = 0

        ' myRank counts the traders strictly above the trader's value, so ties share the better
        ' place; for values 5, 8 and 3 with own value 5, one is higher and the rank shown is 2.
        For b = 0 To nT - 1
            If xValues(b) < myMin Then myMin = xValues(b)
            If xValues(b) > myMax Then myMax = xValues(b)
            myAve += xValues(b)
            If xValues(b) > myValue Then myRank += 1
        Next b

        ' Only the first nT slots are summed, so the extra slot from the ReDim does not affect the
        ' average.
        myAve /= nT
        With Me
            .Text = "Performance Report"
            initializeDataGridView(.dg, False)
            Dim sVals(6) As String
            With .dg
                .Columns.Clear()
                .Visible = True
                .Dock = DockStyle.Top
                .Columns.Add("My Value", "My Value")
                .Columns.Add("Min Value", "Min Value")
                .Columns.Add("Max Value", "Max Value")
                .Columns.Add("Avg Value", "Avg Value")
                .Columns.Add("My Rank", "My Rank")

                ' Without moderators included, a value of 1 or less hides the trader's own value
                ' and rank but still shows min, max and average.
                If boolIncludeModerators = False And myValue <= 1 Then
                    sVals(0) = "N/A"
                    sVals(4) = "N/A"
                Else
                    sVals(0) = FormatNumber(myValue, 2, TriState.True, TriState.True, TriState.True)
                    sVals(4) = FormatNumber(myRank + 1, 0, TriState.True, TriState.True, TriState.True)
                End If
                sVals(1) = FormatNumber(myMin, 2, TriState.True, TriState.True, TriState.True)
                sVals(2) = FormatNumber(myMax, 2, TriState.True, TriState.True, TriState.True)
                sVals(3) = FormatNumber(myAve, 2, TriState.True, TriState.True, TriState.True)

                .Rows.Add(sVals)
            End With

            .Show()
            If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
            .Activate()
        End With

        ' plotPerformance must run first: rankTraders writes into existing grdPlot rows and does
        ' not add any.
        Call plotPerformance()
        Call rankTraders()
        haveData = True
    End Sub

    Private Sub rankTraders()
        grdPlot.Columns.Add("Rank", "Rank")

        Dim myRank(nT - 1) As Integer
        Dim i, j As Integer
        For i = 0 To nT - 1
            ' Each trader starts at rank nT and moves up one for every other trader whose value it
            ' equals or beats; for 5, 8 and 3 the ranks are 2, 1 and 3, and equal values share the
            ' better rank.
            myRank(i) = nT
            For j = 0 To nT - 1
                If xValues(i) >= xValues(j) And (i <> j) Then
                    myRank(i) -= 1
                End If
            Next j
            grdPlot("Rank", i).Value = myRank(i)
        Next i
    End Sub

    Private Sub plotPerformance()

        ' With no traders there is nothing to draw, and the chart and grid keep their previous
        ' contents.
        If nT = 0 Then Exit Sub

        Dim i As Integer
        Try
            Dim newGraph As New newBarGraph
            ' Clearing Tag makes the mouse handler ignore clicks until something sets Tag again.
            grdPlot.Tag = ""
            newGraph.initialize()

            For i = 0 To nT - 1
                ' Moderators see every name; other traders see only their own name, and everyone
                ' else is shown as "Trader" plus a 1-based index.
                If boolModerator Then
                    newGraph.addSlice(xValues(i), getPieColor(i), strNames(i))
                ElseIf strNames(i).ToLower = loginName.ToLower Or strNames(i).ToLower = loginName.ToLower + caseSUFFIX.ToLower Then
                    newGraph.addSlice(xValues(i), getPieColor(i), strNames(i))
                Else
                    newGraph.addSlice(xValues(i), getPieColor(i), "Trader " & (i + 1).ToString)
                End If
                ' Tints a cell of the summary grid with the trader's bar colour so the summary
                ' matches the chart.
                If i = myNumber Then
                    dg(1, 0).Style.BackColor = getPieColor(i)
                End If
            Next i

            newGraph.DrawVerticalBar(pBoxPlot, grdPlot)
        Catch ex As Exception
            traderMsgBox("Error in plotting performance", Color.LightYellow)
        End Try
    End Sub

    Private Sub frmPerformance_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        splitPlot.Left = 0
        If ClientSize.Width > 100 Then splitPlot.Width = ClientSize.Width - 3
        splitPlot.Top = lblStatus.Top + lblStatus.Height + 1
        If ClientSize.Height - splitPlot.Top - 1 > 100 Then splitPlot.Height = ClientSize.Height - splitPlot.Top - 1

    End Sub

    Private Sub pBoxPlot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxPlot.MouseDown
        Dim i, j As Integer
        Dim grayIntensity As Single, x As Single
        If grdPlot.Tag = "" Then Exit Sub
        If pBoxPlot.Width < 20 Then Exit Sub

        ' Each row's column-1 Tag holds a bar's left x position and its column-0 Tag holds a row
        ' index; every bar starting at or left of the click matches, and the last match sets the
        ' label.
        For i = 0 To grdPlot.RowCount - 1
            'Find which slice it is

            x = myToSingle(grdPlot(1, i).Tag) 'this is the x value
            If x > 0 And e.X >= x Then
                j = myToInteger(grdPlot(0, i).Tag)
                lblStatus.Text = "Trader: " & grdPlot(0, j).Value & " Value: " & grdPlot(1, j).Value
                lblStatus.BackColor = grdPlot(1, j).Style.BackColor
                ' Dark backgrounds (intensity below 128) get white text so the label stays
                ' readable.
                grayIntensity = getGrayIntensity(lblStatus.BackColor)
                If grayIntensity < 128 Then
                    lblStatus.ForeColor = Color.White
                Else
                    lblStatus.ForeColor = Color.Black
                End If
                lblStatus.Refresh()
            End If
        Next i
    End Sub

    Private Sub pBoxPlot_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pBoxPlot.MouseLeave
        lblStatus.Text = ""
        lblStatus.BackColor = Color.LightYellow
    End Sub

    Private Sub pBoxPlot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBoxPlot.MouseUp
        lblStatus.Text = ""
        lblStatus.BackColor = Color.LightYellow
    End Sub

    ''' <summary>
    ''' Both resize and splitter moves redraw at the new picture size; a zero-height picture is
    ''' skipped.
    ''' </summary>
    Private Sub splitPlot_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles splitPlot.Resize
        If pBoxPlot.Height > 0 Then Call plotPerformance()
    End Sub

    Private Sub splitPlot_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitPlot.SplitterMoved
        If pBoxPlot.Height > 0 Then Call plotPerformance()
    End Sub

    ''' <summary>
    ''' Clears haveData before requesting a fresh report.
    ''' </summary>
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        haveData = False
        getPerformanceReport()
    End Sub


    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Hide()
    End Sub

    Private Sub CopyPictureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyPictureToolStripMenuItem.Click
        Try
            Clipboard.Clear()
            Clipboard.SetImage(pBoxPlot.Image)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub CopyValuesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyValuesToolStripMenuItem.Click
        Try
            ' Header text is included so pasted values keep their column names.
            grdPlot.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            grdPlot.SelectAll()
            Clipboard.SetDataObject(grdPlot.GetClipboardContent)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
