Imports Microsoft.VisualBasic.Compatibility
Imports System.Collections.Generic

''' <summary>
''' Builds risk and return views of a set of stocks and a market index that the host supplies, and
''' shows each as a plot in pBox and a table in Grid1. The host calls initialize, then setItemData
''' for each stock and setIndexData, then setUpDisplay; resetItemData, resetIndexData and reCalc
''' refresh the figures later. setERSigma fills the shared 1-based arrays indx, er, sigma and corr
''' for the nSelected chosen stocks, with covariances from the single-index model beta_i * beta_j *
''' indexVol^2. Every study reads those arrays: indivSec, sml and showCovar; naive, through value
''' and gradient; and effSS or effNoSS for the frontiers. Each Go handler records itself in
''' lastButton so a change of parameters can replay it. scaleDisplay computes the plot scales on
''' first use, and the four text boxes show them, take manual edits and map clicks on the plot back
''' to returns.
''' </summary>
Public Class frmCAPMTutor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only at the end of setUpDisplay, once the stock list, the combo choices and the
    ''' running averages in hSig exist.
    ''' </summary>
    Public boolInitialized As Boolean = False
    ''' <summary>
    ''' Handed back to modRTAccountsTrade.resetCapmTutor when the menu asks to update parameters.
    ''' </summary>
    Dim myCurrencyName As String
    ''' <summary>
    ''' Equity premium; checkCAPMReturns uses it to set each return to myRf + beta * eqPrem, and
    ''' indivSec shows it in the grid.
    ''' </summary>
    Dim eqPrem As Single

    ''' <summary>
    ''' Replaced on every short-sales run; pBox_MouseUp reads weights and variance from the last
    ''' instance, so effSS must have run before a click on the plot.
    ''' </summary>
    Private cEff As clsEffFront 'Used to find the optimal weights with short sales allowed
    ''' <summary>
    ''' Replaced on every no-short-sales run; pBox_MouseUp reuses it together with the four bounds
    ''' below.
    ''' </summary>
    Private cWolfe As garreriaWolfe  'Used to find the optimal weights with no short sales allowed

    'Parameters for constrained optimization;
    Private wolfeMumin As Single, wolfeMumax As Single  'Minimum and maximum expected returns
    ''' <summary>
    ''' wolfeMumin and wolfeMumax bound the target returns that are swept or clicked, because
    ''' without short sales no mix can earn below the lowest or above the highest single expected
    ''' return; wolfeImin and wolfeImax are the positions in er of those two stocks.
    ''' </summary>
    Private wolfeImin As Integer, wolfeImax As Integer  'Indices of stocks with minimum and maximum expected returns

    ''' <summary>
    ''' effScale serves both the risk-return plot and the frontiers, with expected return on the
    ''' vertical axis and volatility on the horizontal one.
    ''' </summary>
    Dim effScale As New drawScale  'These hold the minimum and maximum values of the scales on x and y exis
    ''' <summary>
    ''' Scale for the security market line: beta horizontally, expected return vertically.
    ''' </summary>
    Dim smlScale As New drawScale
    ''' <summary>
    ''' Scale for naive diversification: number of stocks horizontally, volatility vertically, with
    ''' the vertical range copied from effScale's volatility range.
    ''' </summary>
    Dim naiveScale As New drawScale
    ''' <summary>
    ''' Lets the Go handlers and selectWhatToStudy call scaleDisplay only on first use; Set Default
    ''' Scale recomputes the scales on demand.
    ''' </summary>
    Dim boolScaled As Boolean = False ' indicates if the minimum and maximum have been calcualted

    'Declare constants
    Const nMaxStocks As Integer = 525
    Const cPlotIndiv As String = "Individual Securities"
    Const cPlotNaive As String = "Naive Diversification"
    Const cPlotEff As String = "Efficient Frontier"
    ''' <summary>
    ''' Sets how many target returns each frontier has, and grid widths follow from it: nPoints + 2
    ''' columns hold the row labels, the clicked point and then the points; setUpDisplay also uses
    ''' it for the choice of 10 stocks and as a step.
    ''' </summary>
    Const nPoints As Integer = 10	 'Number of points used in efficient frontier and naive diversification

    ''' <summary>
    ''' Set only after cmdEffGo runs; pBox_MouseUp will not read weights without it, and changing
    ''' the subject, the stock set or the short-sales choice clears it.
    ''' </summary>
    Dim boolWeightsCalculated As Boolean ' Indicates that calculations have been done for the efficient frontier

    'Monte Carlo simulation clas
    Private m_Rnd As New Random

    'This class handles all of the drawing
    Dim cDraw As New clsDraw

    '   stockData holds the data on each stock -identifier, return, volatility
    Private stockNames As Collections.ArrayList
    ''' <summary>
    ''' One record per stock, also used for the index; er may be overwritten by the CAPM option,
    ''' while origER keeps the value as entered so it can be restored.
    ''' </summary>
    Friend Class itemData
        Friend myName As String
        Friend beta As Single ' beta of stock
        Friend er As Single ' the expected return
        Friend origER As Single
        ''' <summary>
        ''' Always positive for stocks, because setItemData and resetItemData raise values of zero
        ''' or below to 0.001.
        ''' </summary>
        Friend vol As Single ' the volatilty of the stock or index
        Friend clr As Color
    End Class
    ''' <summary>
    ''' The market index; its beta is always set to 1, and its vol is the market volatility used in
    ''' every covariance.
    ''' </summary>
    Dim indexName As itemData

    'Risk free rate
    Dim myRf As Single

    'Working variables
    'Matrices used in calculations
    Dim er() As Double 'Expected returns
    ''' <summary>
    ''' Both matrices are 1-based and sized (nSelected + 1) squared, so row and column 0 are never
    ''' used.
    ''' </summary>
    Dim sigma(,) As Double 'Covariance matrix
    Dim corr(,) As Double 'Correlation matrix
    ''' <summary>
    ''' Under random selection it comes from the combo text, with all stocks it is the list count,
    ''' and manual selection sets it from the rows marked Yes.
    ''' </summary>
    Dim nSelected As Integer 'Number of stocks selected for the current run (may differ from the number entered)
    ''' <summary>
    ''' indx(k) is the 1-based stock number of the k-th selected stock, so its record is
    ''' stockNames.Item(indx(k) - 1) and, in manual selection, its grid row is indx(k).
    ''' </summary>
    Dim indx() As Integer ' an index of the stocks selected
    Dim nStocks As Integer ' The number of stocks entered as data

    'Parameters for displaying the efficient frontier:
    Dim oldGrp As GroupBox 'Holds the graoup box that was previously on the screen, so that I know what to unhide when I am done with the other option
    ''' <summary>
    ''' Polled by effNoSS after each Application.DoEvents so that the Stop button can end the sweep
    ''' between points.
    ''' </summary>
    Dim boolCancelEffCalc As Boolean ' If the user wants to stop a calculation it may take some time (large number of points on the efficient frontier)

    ''' <summary>
    ''' Handlers that change what a Go button would compute set it back to Nothing, so a replay only
    ''' repeats a run whose settings are still in place.
    ''' </summary>
    Dim lastButton As Button  ' holds the last button that the user used.  This is used to recalculate (from the Options, Reset parameters) using the new proposed parameters

    '**************************************************
    '******************* Parameters *******************
    '**************************************************

    Public Sub resetItemData(ByVal strName As String, ByVal er As Single, ByVal vol As Single, _
        ByVal beta As Single)

        ' Updates every stock whose name matches; an unknown name changes nothing, and the stock
        ' keeps its plot color.
        For Each i As itemData In stockNames
            If i.myName = strName Then
                i.beta = beta
                i.er = er
                i.origER = er
                i.vol = vol
                ' Keeps volatility positive, as setItemData does, since setERSigma divides by it
                ' when it computes correlations.
                If i.vol <= 0 Then
                    i.vol = 0.001
                End If
            End If
        Next i
    End Sub

    Public Sub resetIndexData(ByVal strName As String, ByVal er As Single, ByVal vol As Single, ByVal rf As Single, _
                    ByVal xeqprem As Single)
        ' strName is not used here; the index keeps the name given to setIndexData.
        indexName.er = er
        eqPrem = xeqprem
        indexName.origER = er
        indexName.vol = vol
        indexName.beta = 1
        myRf = rf
    End Sub

    Public Sub setItemData(ByVal strName As String, ByVal er As Single, ByVal vol As Single, _
        ByVal beta As Single)
        'Sets an item (stock) and the relevant parameters, and adds it to the list

        If stockNames.Count >= nMaxStocks Then Exit Sub
        ' Once nMaxStocks stocks are held, further stocks are dropped without notice.
        Dim newStock As New itemData
        newStock.beta = beta
        newStock.er = er
        newStock.origER = er
        newStock.vol = vol
        If newStock.vol <= 0 Then newStock.vol = 0.001
        ' Each stock gets a random color once, when it is added.
        newStock.clr = cDraw.randomColor
        newStock.myName = strName
        stockNames.Add(newStock)
        ' setUpDisplay sizes indx and the combo choices from nStocks, so every stock should be
        ' added before it runs.
        nStocks = stockNames.Count
    End Sub

    Public Sub setIndexData(ByVal strName As String, ByVal er As Single, ByVal vol As Single, ByVal rf As Single, _
                    ByVal xeqprem As Single)
        ' Creates the index record; it must exist before setUpDisplay, because setERSigma reads
        ' indexName.vol for every covariance.
        indexName = New itemData
        indexName.myName = strName

        indexName.er = er
        indexName.origER = er
        eqPrem = xeqprem
        indexName.vol = vol
        indexName.beta = 1

        'Risk free rate
        myRf = rf
    End Sub


    Public Sub initialize(ByVal strCurrName As String)
        'initial things.
        myCurrencyName = strCurrName
        ' Must run before any setItemData call, since that call adds to this list; running it
        ' again discards every stock.
        stockNames = New Collections.ArrayList
    End Sub

    ''' <summary>
    ''' Keyed by the stock count as a string; each PointF holds in X the number of samples averaged
    ''' so far and in Y their mean portfolio variance.
    ''' </summary>
    Private hSig As clsGARRERIAHashList


    ''' <summary>
    ''' Stacks the study panels at grpNaive's position, fills the sample-size choices, draws a first
    ''' random sample and then shows the form.
    ''' </summary>
    Public Sub setUpDisplay()
        'Set up the forms and options available
        '=====================================================================
        grpEff.Top = grpNaive.Top
        grpEff.Left = grpNaive.Left
        grpIndiv.Top = grpNaive.Top
        grpIndiv.Left = grpNaive.Left
        grpSelectStocks.Top = grpNaive.Top
        grpSelectStocks.Left = grpNaive.Left

        grpEff.ForeColor = Color.BlueViolet
        grpIndiv.ForeColor = Color.Fuchsia
        grpSelectStocks.ForeColor = Color.Teal
        grpNaive.ForeColor = Color.Crimson

        grpSelectStocks.Visible = False
        grpNaive.Visible = False
        grpEff.Visible = False

        grpIndiv.Visible = True

        ' Sized nStocks + 1 because indx is used from element 1.
        ReDim indx(nStocks)
        cmbNrandom.Items.Clear()
        ' The choices grow with the stock count; for nStocks = 60 they are 2, 3, 5, 10, then 15,
        ' 25, 35, 45 from the step-10 loop and 50 from the step-20 loop.
        cmbNrandom.Items.Add(2)
        If nStocks > 3 Then cmbNrandom.Items.Add(3)
        If nStocks > 5 Then cmbNrandom.Items.Add(5)
        If nStocks > nPoints Then cmbNrandom.Items.Add(nPoints)
        Dim i As Integer
        For i = nPoints + 5 To Math.Min(50, nStocks) - 1 Step nPoints
            cmbNrandom.Items.Add(i)
        Next
        For i = 50 To Math.Min(100, nStocks) - 1 Step 20
            cmbNrandom.Items.Add(i)
        Next
        For i = 100 To nStocks - 1 Step 50
            cmbNrandom.Items.Add(i)
        Next

        Dim heap As Integer
        'Initialize with a random index
        heap = m_Rnd.Next(0, cmbNrandom.Items.Count - 1)
        ' Setting SelectedIndex raises cmbNrandom_SelectedIndexChanged, which checks rdRandom and
        ' runs setERSigma, so a sample and its matrices exist before the form is shown.
        cmbNrandom.SelectedIndex = heap

        ' Every sample size starts with zero samples and zero variance, which naive later reads as
        ' no data yet.
        hSig = New clsGARRERIAHashList
        For Each i In cmbNrandom.Items
            hSig.add(CStr(i), New PointF(0, 0))
        Next
        boolInitialized = True
        Me.Show()
    End Sub


    Private Sub frmCAPMTutor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the form, so the stock data, samples and averages are kept for the
        ' next time it is shown.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmCAPMTutor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Matches the checked state of Always Visible, which the menu handler then toggles.
        Me.TopMost = True 'Always show the CAPM Tutor form
        AlwaysVisibleToolStripMenuItem.Checked = True
    End Sub

    '====================================================================
    '                    Naive Diversification
    '====================================================================
    Private Sub naive()
        'Allows you to plot the "Random selection" or runs through the series of adding additional stocks to an equally-weighted portfolio

        Dim x() As Double ' weights in the portfolio


        ' If "manual scale" is clicked, then read the values from the form.
        If chkManualScale.Checked Then readScale(naiveScale)
        Dim p As PointF
        Dim sum As Double = 0, xc As Integer

        ' Takes 15 samples per run and adds up their equal-weight variances; the averaging step
        ' below merges them with earlier runs.
        For xc = 1 To 15
            If rdNaiveOne.Checked Then
                If chkNaiveRandom.Checked AndAlso xc = 1 Then
                    ' A new index is chosen once per run and raises cmbNrandom_SelectedIndexChanged,
                    ' which draws a fresh random sample of that size; otherwise setERSigma reshuffles directly.
                    ' With Plot Selection checked neither runs, so all 15 samples are the same
                    ' portfolio.
                    cmbNrandom.SelectedIndex = m_Rnd.Next(1, cmbNrandom.Items.Count)
                Else
                    setERSigma()
                End If
            End If

            ReDim x(nSelected)
            'Determine the current variance
            Dim i As Integer

            For i = 1 To nSelected
                ' Equal weights 1/n, so with 4 stocks each x(i) = 0.25; value then returns the
                ' variance of that portfolio.
                x(i) = 1 / nSelected
            Next i
            sum += value(nSelected, x)

        Next xc

        ' The first branch merges into the stored pair: new mean = (sum of the 15 new variances +
        ' old mean * old count) / (15 + old count). For example, an old mean of 0.04 over 15
        ' samples and new variances summing to 0.75 give (0.75 + 0.6) / 30 = 0.045 over 30
        ' samples. The second branch starts a fresh pair.
        If hSig(CStr(nSelected)) Then   'averages the hash lists, puts them into the hahlist
            p = CType(hSig.item(CStr(nSelected)), PointF)
            sum = sum + p.Y * p.X
            sum /= (15 + p.X)
            p.Y = CSng(sum)
            p.X = 15 + p.X
            hSig.add(CStr(nSelected), p)

        Else
            p = New PointF
            p.X = 15
            sum /= 15
            p.Y = CSng(sum)
            hSig.add(CStr(nSelected), p)

        End If

        cDraw.initializePlotData()
        'Clear the old picture
        pBox.Image = Nothing
        Grid1.Clear()
        Grid1.Rows = 2
        ' One column per sample size, plus the label column.
        Grid1.Cols = hSig.keys.Count + 1
        Grid1.set_TextMatrix(0, 0, "Number")
        Grid1.set_TextMatrix(1, 0, "Volatility")
        'Now plot the volatility
        xc = 0
        Dim aColor As Color

        ' The string keys are read as Integers, so each column is labelled with a stock count; the
        ' volatility shown is the square root of the mean variance.
        For Each key As Integer In hSig.keys   'plot the actual points
            p = CType(hSig.item(CStr(key)), PointF)
            sum = p.Y
            xc += 1
            Grid1.set_TextMatrix(0, xc, key.ToString)    'puts the nSelected in the first row
            ' Counts that have never been sampled still have zero variance, so they keep an empty
            ' cell and get no point.
            If sum > 0 Then
                sum = Math.Sqrt(sum)
                aColor = cDraw.randomColor
                ' Volatility is passed first and the count second, matching naiveScale's vertical
                ' and horizontal axes.
                cDraw.setPlotPoint(CSng(sum), key, aColor)

                Grid1.set_TextMatrix(1, xc, FormatNumber(sum, 4))
            End If
            cDraw.plotPoints(pBox, naiveScale, chkClearPlot.Checked, chkManualScale.Checked)
        Next

        ' Echoes the scale in the text boxes so it can be edited and reused with Use Depicted
        ' Scale.
        writeScale(naiveScale)

    End Sub

    ''' <summary>
    ''' Portfolio variance under the single-index model: own variances weighted by x(i)^2, plus
    ''' beta_i*x(i)*beta_j*x(j)*indexVol^2 for every ordered pair i &lt;&gt; j. For two stocks with
    ''' beta 1, indexVol 0.2, sigma(i,i) 0.09 and weights 0.5, that gives 0.045 + 0.02 = 0.065. It
    ''' sums over nSelected, not n.
    ''' </summary>
    Private Function variance(ByVal n As Integer, ByVal x() As Double) As Double
        'Computes the variance of a portfolio using the covariance matrix
        'element x(0) is not used
        Dim var As Single = 0, i As Integer, j As Integer, pTest As Single
        For i = 1 To nSelected
            var = CSng(var + x(i) * x(i) * sigma(i, i))
            For j = 1 To nSelected
                If j <> i Then
                    pTest = CSng(CType(stockNames.Item(indx(i) - 1), itemData).beta * x(i))
                    pTest = CSng(pTest * CType(stockNames.Item(indx(j) - 1), itemData).beta * x(j))
                    pTest = pTest * indexName.vol * indexName.vol
                    var += pTest
                End If
            Next j
        Next i
        variance = var
    End Function

    ''' <summary>
    ''' Whenever this runs, er, sigma and corr are rebuilt from the current itemData values; a
    ''' change to a stock's er reaches the frontiers only after this runs again, or, for the CAPM
    ''' option, after checkCAPMReturns copies it into er.
    ''' </summary>
    Private Sub setERSigma()
        'Sets the nSelected value, the indx array, the er array and the covariance matrix

        lblStatus.Text = "Creating covariance matrix"
        lblStatus.Refresh()
        Dim i As Integer, j As Integer
        Dim vol1 As Single, vol2 As Single
        Dim newR As Integer
        Dim boolCorrProblem As Boolean

        ' In manual mode the indx and nSelected set by cmdStocksSelected_Click are kept as they
        ' are.
        Dim newStock As itemData, oldStock As itemData
        'First set the index array
        If Not rdManual.Checked Then
            'First create an array with all of the stocks
            For i = 1 To nStocks
                indx(i) = i
            Next i
            If rdRandom.Checked Then
                'Randomly permute the stocks
                Dim temp As Integer
                Randomize()
                For i = 1 To nStocks
                    ' Swaps each position with one drawn from 1..nStocks (Next excludes its upper
                    ' bound); the first nSelected entries form the random sample.
                    newR = m_Rnd.Next(1, nStocks + 1)
                    temp = indx(i)
                    indx(i) = indx(newR)
                    indx(newR) = temp
                Next i
                ' Reads the sample size from the combo text, so it must be one of the numbers that
                ' setUpDisplay added.
                nSelected = CInt(cmbNrandom.Text)
            ElseIf rdAllStocks.Checked Then
                'Add all of the stocks in the order entered
                nSelected = stockNames.Count
            End If
        End If
        'Compute the er  and covariance matrices:
        ReDim er(nSelected)
        ReDim sigma(nSelected, nSelected) ' covariance Matrix
        ReDim corr(nSelected, nSelected) ' correlatiion matrix
        'The following redundant statement is made[to avoid the error described in Microsoft Knowledge base article #
        'http://support.microsoft.com/kb/326345, about the warning "Variable may not have been assigned a value"
        Dim res(nSelected) As Object
        'end redundant statement
        '
        boolCorrProblem = False

        For i = 1 To nSelected
            newStock = CType(stockNames.Item(indx(i) - 1), itemData)
            er(i) = newStock.er
            sigma(i, i) = newStock.vol * newStock.vol
            vol1 = newStock.vol
            ' A stock's variance is never allowed below its market part: for beta 1.2, vol 0.2 and
            ' indexVol 0.25, beta^2 * indexVol^2 = 0.09 exceeds 0.04, so sigma(i,i) becomes 0.09
            ' and vol1 becomes 0.3.
            If sigma(i, i) < newStock.beta * newStock.beta * indexName.vol * indexName.vol Then
                sigma(i, i) = newStock.beta * newStock.beta * indexName.vol * indexName.vol
                vol1 = newStock.beta * indexName.vol
            End If

            corr(i, i) = 1
            For j = 1 To nSelected
                If i <> j Then
                    oldStock = CType(stockNames.Item(indx(j) - 1), itemData)
                    ' Off-diagonal covariances come only from common market exposure, beta_i *
                    ' beta_j * indexVol^2.
                    sigma(i, j) = newStock.beta * oldStock.beta * indexName.vol * indexName.vol
                    vol2 = oldStock.vol
                    ' Raises the second volatility in the same way as the diagonal, so each
                    ' correlation divides by the volatilities that sigma implies.
                    If vol2 * vol2 < oldStock.beta * oldStock.beta * indexName.vol * indexName.vol Then
                        vol2 = oldStock.beta * indexName.vol
                    End If
                    corr(i, j) = sigma(i, j) / (vol1 * vol2)
                    ' Any correlation outside [-1, 1] marks the data as inconsistent and turns the
                    ' status label red; the next Go click sets the colors back.
                    If corr(i, j) > 1.0# Or corr(i, j) < -1.0# Then boolCorrProblem = True
                End If
            Next j
        Next i
        If Not boolCorrProblem Then
            lblStatus.Text = nSelected.ToString & " stocks selected, covariances and returns calculated"
            lblStatus.Refresh()
        Else
            lblStatus.BackColor = Color.Red
            lblStatus.ForeColor = Color.White
            lblStatus.Text = nSelected.ToString & " stocks selected.  Data inconsistency: correlations are > 1 or < 1"
            lblStatus.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Plots each selected stock's expected return against its beta, lists the stocks in ascending
    ''' beta, then draws the security market line over the same axes.
    ''' </summary>
    Private Sub sml()
        'Display the security market line
        Dim l() As Integer, b() As Double, clr As Color
        Dim i As Integer
        ReDim l(nSelected), b(nSelected)
        For i = 1 To nSelected
            l(i) = i
            b(i) = CType(stockNames.Item(indx(i) - 1), itemData).beta
        Next i
        ' Sorts the betas from element 1 for nSelected items and moves the positions in l with
        ' them, so l(i) tells which selected stock has the i-th smallest beta.
        System.Array.Sort(b, l, 1, nSelected)
        Grid1.Redraw = False
        Grid1.Clear()
        Grid1.Cols = 3
        Grid1.Rows = nSelected + 1
        Grid1.set_TextMatrix(0, 1, "Beta")
        Grid1.set_TextMatrix(0, 2, "Exp Return")

        cDraw.initializePlotData()
        For i = 1 To nSelected
            Grid1.set_TextMatrix(i, 0, CType(stockNames.Item(indx(l(i)) - 1), itemData).myName)
            Grid1.set_TextMatrix(i, 1, FormatNumber(CType(stockNames.Item(indx(l(i)) - 1), itemData).beta, 4))
            Grid1.set_TextMatrix(i, 2, FormatNumber(CType(stockNames.Item(indx(l(i)) - 1), itemData).er, 4))
            'set new plot point
            clr = cDraw.randomColor()
            ' As in the other plots, the vertical value (return) is passed first and the
            ' horizontal one (beta) second.
            cDraw.setPlotPoint(CType(stockNames.Item(indx(l(i)) - 1), itemData).er, CSng(b(i)), clr)
            Grid1.Row = i : Grid1.Col = 0
            ' Colors the name cell in the same color as the stock's point.
            Grid1.CellBackColor = clr
        Next
        cDraw.plotPoints(pBox, smlScale, chkClearPlot.Checked, chkManualScale.Checked)
        'write scale
        writeScale(smlScale)
        'Now plot the line
        cDraw.initializePlotData()
        For i = 1 To nSelected
            ' The market line: myRf + beta * (indexER - myRf); with myRf 0.03, indexER 0.08 and
            ' beta 1.5 the point is at 0.105.
            cDraw.setPlotPoint(CSng(myRf + b(i) * (indexName.er - myRf)), CSng(b(i)), cDraw.randomColor())
        Next
        ' Passes False and True where other calls pass the clear and manual-scale flags, so the
        ' line is drawn on top of the points, on the same axes.
        cDraw.plotLine(pBox, smlScale, False, True)
        Grid1.Redraw = True
    End Sub

    '====================================================================
    '                  Efficient Frontier
    '====================================================================
    Private Sub effSS()
        'Computes and displays the efficient frontier with short sales allowed
        'Start with an instance of the class clsEffFrount that handles the work
        cEff = New clsEffFront
        lblStatus.Text = "Inverting matrix..."
        lblStatus.Refresh()
        ' frontierChol reports failure with False, which is taken as a singular covariance matrix;
        ' the grid and plot are then left unchanged.
        If Not cEff.frontierChol(er, sigma, nSelected) Then
            MsgBox("The covariance matrix is singular; unable to calculate the solution", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim i As Integer, j As Integer
        Dim c As Color
        Dim y As Single
        ' The targets span effScale's return range in nPoints - 1 steps; for a range of 0.045 to
        ' 0.15, dx = 0.105 / 9, about 0.0117.
        Dim x As Single, dx As Single = (effScale.yMax - effScale.yMin) / (nPoints - 1)
        'Start the display grid
        Grid1.Redraw = False
        Grid1.Clear()

        ' Grid layout: row 0 holds point headers, row 1 returns, row 2 volatilities and rows 3
        ' onward one weight per stock; column 1 is left free for the point that pBox_MouseUp
        ' writes.
        Grid1.Cols = nPoints + 2
        Grid1.Rows = nSelected + 3
        Grid1.set_TextMatrix(1, 0, "Exp Return")
        Grid1.set_TextMatrix(2, 0, "Volatility")
        For i = 1 To nSelected
            Grid1.set_TextMatrix(i + 2, 0, CType(stockNames.Item(indx(i) - 1), itemData).myName)
        Next i

        cDraw.initializePlotData()
        x = effScale.yMin
        i = 1
        Do
            x = effScale.yMin + (i - 1) * dx
            Grid1.set_TextMatrix(1, i + 1, FormatNumber(x, 4))
            For j = 1 To nSelected
                Grid1.set_TextMatrix(j + 2, i + 1, FormatNumber(cEff.getWeight(j, x), 4))
            Next j
            y = CSng(cEff.getVariance(x))
            ' Non-positive variances get an NA cell and no plot point.
            If y > 0 Then
                y = CSng(Math.Sqrt(y))
                Grid1.set_TextMatrix(2, i + 1, FormatNumber(y, 4))
                c = cDraw.randomColor()
                cDraw.setPlotPoint(x, y, c)
                Grid1.Row = 0 : Grid1.Col = i + 1
                Grid1.set_TextMatrix(0, i + 1, "Point " & i.ToString)
                Grid1.CellBackColor = c
            Else
                garreriaCommon1.writeNA(Grid1, 2, i + 1)
            End If
            i += 1
        Loop While i <= nPoints

        'Now plot the efficient frontier
        'a blue line with red points
        If Not rdDotsOnly.Checked Then
            ' The line honours Clear Before Plotting; the dots are drawn afterwards without
            ' clearing, so they lie on the line.
            cDraw.plotLine(pBox, effScale, chkClearPlot.Checked, chkManualScale.Checked)
        End If
        If rdLinesDots.Checked Or rdDotsOnly.Checked Then
            cDraw.plotPoints(pBox, effScale, False, True)
        End If

        'write scale
        writeScale(effScale)


        Grid1.Redraw = True
        lblStatus.Text = "Calculations complete"
        lblStatus.Refresh()
    End Sub

    'Use this procedure to compute the variacne into value. This should be passed to the sub-routine that computes the weights for the efficient frontier
    Function value(ByVal n As Integer, ByVal x() As Double) As Double
        'Compute the valuee of the function to be optimized Z=1/2 xtcx
        Dim i As Integer
        Dim z() As Double
        ReDim z(n)
        Call gradient(n, x, z)
        z(0) = 0
        For i = 1 To n
            z(0) += x(i) * z(i)
        Next
        value = z(0) / 2
    End Function

    ''' <summary>
    ''' Gradient of the single-index variance: 2 * (x(i)*sigma(i,i) + beta_i * indexVol^2 * (sum
    ''' over k of beta_k*x(k) - beta_i*x(i))). With two stocks of beta 1, indexVol 0.2, sigma(i,i)
    ''' 0.09 and x = 0.5 each, every element is 2 * (0.045 + 0.04 * 0.5) = 0.13, and value gives
    ''' (0.5*0.13*2)/2 = 0.065.
    ''' </summary>
    Sub gradient(ByVal n As Integer, ByVal x() As Double, ByRef delF() As Double)
        ' Computes and return the gradient of value in the array delF
        Dim i As Integer, sum As Double = 0
        For i = 1 To nSelected
            sum += CType(stockNames.Item(indx(i) - 1), itemData).beta * x(i)
        Next

        For i = 1 To n
            delF(i) = sum - CType(stockNames.Item(indx(i) - 1), itemData).beta * x(i)
            delF(i) *= CType(stockNames.Item(indx(i) - 1), itemData).beta
            delF(i) = delF(i) * indexName.vol * indexName.vol
            delF(i) += x(i) * sigma(i, i)
            delF(i) *= 2

        Next
    End Sub

    ''' <summary>
    ''' Gradient from the full covariance matrix, 2 * sum over j of x(j)*sigma(i,j); it agrees with
    ''' gradient wherever sigma holds the single-index covariances built by setERSigma.
    ''' </summary>
    Sub gradient1(ByVal n As Integer, ByVal x() As Double, ByRef delF() As Double)
        ' Computes and return the gradient of value in the array delF
        Dim i As Integer, j As Integer
        For i = 1 To n
            delF(i) = 0
            For j = 1 To n
                delF(i) += 2 * x(j) * sigma(i, j)
            Next j
        Next
    End Sub

    ''' <summary>
    ''' Sweeps nPoints target returns between the lowest and highest expected return and solves for
    ''' the minimum-variance mix without short sales at each one.
    ''' </summary>
    Private Sub effNoSS()
        'Computes and displays the efficient frontier with short sales not allowed
        If nSelected = 0 Then Exit Sub
        cWolfe = New garreriaWolfe
        ' Two constraints: row 1 of the A matrix makes the weights sum to 1, and row 2 makes the
        ' portfolio's expected return equal the target placed in b(2).
        cWolfe.initialize(nSelected, 2, Me)

        ' Start far outside any realistic return so the first stock replaces both bounds.
        wolfeMumin = 1000000.0F
        wolfeMumax = -1000000.0F
        wolfeImax = 1
        wolfeImin = wolfeImax
        Dim i As Integer, j As Integer
        Dim c As Color
        Dim y As Single, x As Single, dx As Single
        'First set up the matrices.

        For i = 1 To nSelected
            'First the 'A' matrix
            cWolfe.setAmatrix(1, i, 1)               'The first row is 1 repeated
            cWolfe.setAmatrix(2, i, er(i))           'Expected returns in the second row
            If er(i) < wolfeMumin Then
                wolfeMumin = CSng(er(i)) : wolfeImin = i
            End If
            If er(i) > wolfeMumax Then
                wolfeMumax = CSng(er(i)) : wolfeImax = i
            End If
        Next

        ' When every selected stock has the same expected return there is only one attainable
        ' return and no range to sweep.
        If wolfeMumin >= wolfeMumax Then
            MsgBox("The maximum and minimum expected returns are the same, there is nothing to solve", MsgBoxStyle.Information)
            Exit Sub
        End If
        'Start the display grid
        Grid1.Redraw = False
        Grid1.Clear()

        Grid1.Cols = nPoints + 2
        Grid1.Rows = nSelected + 3
        Grid1.set_TextMatrix(1, 0, "Exp Return")
        Grid1.set_TextMatrix(2, 0, "Volatility")
        For i = 1 To nSelected
            Grid1.set_TextMatrix(i + 2, 0, CType(stockNames.Item(indx(i) - 1), itemData).myName)
        Next i

        ' For returns from 0.05 to 0.15, dx = 0.1 / 9, about 0.0111.
        dx = (wolfeMumax - wolfeMumin) / (nPoints - 1)

        cWolfe.setBvector(1, 1) 'Set the constraint vector
        cDraw.initializePlotData()

        ' The Stop button is enabled only during the sweep; clicking it sets boolCancelEffCalc,
        ' and the flag is checked before and after each solve.
        cmdEffCancel.Enabled = True
        boolCancelEffCalc = False

        i = 1
        Do
            x = CSng(wolfeMumin + (i - 1) * dx)
            lblStatus.Text = "Calculating " & i.ToString & " /" & nPoints.ToString
            lblStatus.Refresh()
            ' Lets the form repaint and handle the Stop click between points.
            Application.DoEvents()
            If boolCancelEffCalc Then Exit Do
            cWolfe.setBvector(2, x)                  'Set the constraint vector
            For j = 1 To nSelected
                cWolfe.setXvector(j, 0)              'Initially setting all of the stocks that are to be omitted to values of 0
            Next j
            'Set the relevant stocks to take all of the expected returns
            cWolfe.setXvector(wolfeImin, (wolfeMumax - x) / (wolfeMumax - wolfeMumin))
            ' Starts from a feasible mix of the lowest- and highest-return stocks: for a range of
            ' 0.05 to 0.15 and a target of 0.08, the weights are 0.7 and 0.3, which sum to 1 and
            ' give 0.7*0.05 + 0.3*0.15 = 0.08.
            cWolfe.setXvector(wolfeImax, (x - wolfeMumin) / (wolfeMumax - wolfeMumin))

            y = CSng(cWolfe.solve)   'This is the variance
            If y > 0 Then
                y = CSng(Math.Sqrt(y))
                Grid1.set_TextMatrix(2, i + 1, FormatNumber(y, 4))
                c = cDraw.randomColor()
                cDraw.setPlotPoint(x, y, c)
                Grid1.Row = 0 : Grid1.Col = i + 1
                Grid1.set_TextMatrix(0, i + 1, "Point " & i.ToString)
                Grid1.CellBackColor = c
            Else
                garreriaCommon1.writeNA(Grid1, 2, i + 1)
            End If
            ' Return and weights are written even when the variance cell shows NA.
            Grid1.set_TextMatrix(1, i + 1, FormatNumber(x, 4))
            For j = 1 To nSelected
                Grid1.set_TextMatrix(j + 2, i + 1, FormatNumber(cWolfe.getSolution(j), 4))
            Next j
            Application.DoEvents()
            If boolCancelEffCalc Then Exit Do
            i += 1
        Loop While i <= nPoints
        ' Plots whatever points were finished, including those before a Stop.
        cmdEffCancel.Enabled = False
        'Plot the efficient frontier

        If Not rdDotsOnly.Checked Then
            cDraw.plotLine(pBox, effScale, chkClearPlot.Checked, chkManualScale.Checked)
        End If
        If rdLinesDots.Checked Or rdDotsOnly.Checked Then
            cDraw.plotPoints(pBox, effScale, False, True)
        End If

        writeScale(effScale)

        Grid1.Redraw = True
        lblStatus.Text = "Calculation complete"
        lblStatus.Refresh()


    End Sub

    ''' <summary>
    ''' Derives default axes from the index and every stock, not just the selected ones, so the axes
    ''' do not move when the sample changes.
    ''' </summary>
    Private Sub scaleDisplay()
        ' a standard scale.
        '=====================================================================
        'Scale the display

        If nStocks = 0 Then Exit Sub
        Dim i As Integer

        Dim y As Single, x As Single, newStock As itemData
        With effScale
            ' Starts from the index's return and volatility so the index always falls inside the
            ' range.
            .yMin = indexName.er : .xMin = indexName.vol : .yMax = .yMin : .xMax = .xMin
            'Find the minimum and the maximum of xMin, xMax, yMin and yMax of both the index portfolio and all of the stocks
            For i = 0 To nStocks - 1
                newStock = CType(stockNames.Item(i), itemData)
                y = newStock.er : x = newStock.vol
                If y < .yMin Then .yMin = y
                If y > .yMax Then .yMax = y
                If x < .xMin Then .xMin = x
                If x > .xMax Then .xMax = x
            Next
            ' Pads the range: returns of 0.04 to 0.12 become 0.036 to 0.18, and volatility spreads
            ' 5% lower and 25% higher; the next two lines make sure max exceeds min.
            .yMax *= 1.5 : .yMin *= 0.9 : .xMin *= 0.95 : .xMax = .xMax * 1.25
            If .yMax <= .yMin Then .yMax = .yMin + 0.01
            If .xMax <= .xMin Then .xMax = .xMin + 0.01
            .clr = Color.Yellow
            ' The volatility axis always starts at zero, whatever the smallest volatility is.
            .xMin = 0
        End With

        With naiveScale
            .xMin = 0
            ' One past the largest possible count, so the point for all stocks is not drawn on the
            ' edge.
            .xMax = nStocks + 1
            .yMin = effScale.xMin
            .yMax = effScale.xMax
            .clr = Color.Yellow

        End With

        With smlScale
            .yMin = effScale.yMin
            .yMax = effScale.yMax
            ' Starting both ends at 1 makes the beta axis always include the market's beta of 1.
            .xMin = 1
            .xMax = 1 'Initialize to any number
            For i = 0 To nStocks - 1
                newStock = CType(stockNames.Item(i), itemData)
                x = newStock.beta
                If x < .xMin Then .xMin = x
                If x > .xMax Then .xMax = x
            Next
            .xMin *= 0.95 : .xMax = .xMax * 1.05
            .clr = Color.Yellow
        End With

        boolScaled = True


    End Sub

    ''' <summary>
    ''' Shows either sigma or corr, as chkCorr selects, with the selected stocks' names across the
    ''' top and down the side.
    ''' </summary>
    Private Sub showCovar()
        'show the covariance matrix
        Grid1.Redraw = False
        Grid1.Clear()
        Grid1.Cols = nSelected + 1 : Grid1.Rows = nSelected + 1
        Dim i As Integer, j As Integer
        If chkCorr.Checked Then
            For i = 1 To nSelected
                Grid1.set_TextMatrix(i, 0, CType(stockNames.Item(indx(i) - 1), itemData).myName)
                Grid1.set_TextMatrix(0, i, CType(stockNames.Item(indx(i) - 1), itemData).myName)
                For j = 1 To nSelected
                    Grid1.set_TextMatrix(i, j, FormatNumber(corr(i, j), 6))
                Next j
            Next i
        Else
            For i = 1 To nSelected
                Grid1.set_TextMatrix(i, 0, CType(stockNames.Item(indx(i) - 1), itemData).myName)
                Grid1.set_TextMatrix(0, i, CType(stockNames.Item(indx(i) - 1), itemData).myName)
                For j = 1 To nSelected
                    Grid1.set_TextMatrix(i, j, FormatNumber(sigma(i, j), 6))
                Next j
            Next i
        End If
        Grid1.Redraw = True
    End Sub

    ''' <summary>
    ''' Rows 1 to 3 show the risk-free rate, the equity premium and the index; selected stocks start
    ''' at row 4 and are plotted as return against volatility.
    ''' </summary>
    Private Sub indivSec()
        'return Risk for All stocks/points
        Grid1.Redraw = False
        Grid1.Clear()
        Grid1.Cols = 4
        Grid1.Rows = nSelected + 4
        Grid1.set_TextMatrix(0, 1, "Exp Return")
        Grid1.set_TextMatrix(0, 2, "Volatility")
        Grid1.set_TextMatrix(0, 3, "Beta")

        Grid1.set_TextMatrix(1, 0, "Risk Free Rate")
        Grid1.set_TextMatrix(1, 1, FormatNumber(myRf, 4))
        Grid1.set_TextMatrix(2, 0, "Equity Premium")
        Grid1.set_TextMatrix(2, 1, FormatNumber(eqPrem, 4))

        Grid1.set_TextMatrix(3, 0, indexName.myName)
        Grid1.set_TextMatrix(3, 1, FormatNumber(indexName.er, 4))
        Grid1.set_TextMatrix(3, 2, FormatNumber(indexName.vol, 4))
        Grid1.set_TextMatrix(3, 3, FormatNumber(indexName.beta, 4))
        Dim i As Integer, x As Single, y As Single, p As Color
        cDraw.initializePlotData()
        For i = 1 To nSelected
            Grid1.set_TextMatrix(i + 3, 0, CType(stockNames.Item(indx(i) - 1), itemData).myName)
            x = CType(stockNames.Item(indx(i) - 1), itemData).er
            Grid1.set_TextMatrix(i + 3, 1, FormatNumber(x, 4))
            y = CType(stockNames.Item(indx(i) - 1), itemData).vol
            Grid1.set_TextMatrix(i + 3, 2, FormatNumber(y, 4))
            Grid1.set_TextMatrix(i + 3, 3, FormatNumber(CType(stockNames.Item(indx(i) - 1), itemData).beta, 4))
            'set new plot point
            p = cDraw.randomColor()
            cDraw.setPlotPoint(x, y, p)
            Grid1.Col = 0
            Grid1.Row = i + 3
            Grid1.CellBackColor = p
        Next
        ' Uses effScale, so these points share axes with the frontiers and can be overlaid when
        ' Clear Before Plotting is off.
        cDraw.plotPoints(pBox, effScale, chkClearPlot.Checked, chkManualScale.Checked)
        Grid1.Redraw = True
    End Sub


    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        garreriaCommon1.GridCopyAll(Grid1)
    End Sub

    Private Sub rdAllStocks_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAllStocks.Click
        ' Redraws the sample when All Stocks is clicked, since the selection changes right away.
        If rdAllStocks.Checked Then setERSigma()
    End Sub

    Private Sub cmdDefaultScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaultScale.Click
        ' Recomputes the default scales and clears the picture; the next Go draws on the new scale
        ' unless Use Depicted Scale is checked.
        scaleDisplay()
        pBox.Image = Nothing
        lastButton = Nothing
    End Sub

    Private Sub cmdClearDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearDisplay.Click
        pBox.Image = Nothing
        lastButton = Nothing
    End Sub

    ''' <summary>
    ''' The boxes must show the scale of the last plot, because pBox_MouseUp turns a click into a
    ''' return from txtYTop and txtYBottom.
    ''' </summary>
    Private Sub writeScale(ByVal dScale As drawScale)
        'Writes or rewrites the scale for manual scaling
        txtYTop.Text = FormatNumber(dScale.yMax, 4)
        txtYBottom.Text = FormatNumber(dScale.yMin, 4)
        txtXLeft.Text = FormatNumber(dScale.xMin, 4)
        txtXRight.Text = FormatNumber(dScale.xMax, 4)
    End Sub

    ''' <summary>
    ''' Single.TryParse sets the target to 0 when the text does not parse, so a blank or bad box
    ''' makes that bound zero; the axes are then recalculated for the picture's current size.
    ''' </summary>
    Private Sub readScale(ByVal dScale As drawScale)
        'Decides the scale used to display the picture
        Single.TryParse(txtYTop.Text, dScale.yMax)
        Single.TryParse(txtYBottom.Text(), dScale.yMin)
        Single.TryParse(txtXLeft.Text, dScale.xMin)
        Single.TryParse(txtXRight.Text, dScale.xMax)
        dScale.calcXAxis(pBox.Width)
        dScale.calcYAxis(pBox.Height)

    End Sub


    Private Sub cmbNrandom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNrandom.SelectedIndexChanged
        ' Any change of sample size switches to random selection and draws a new sample at once.
        rdRandom.Checked = True
        setERSigma()
    End Sub


    Private Sub cmdNaiveGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNaiveGo.Click
        'Calculates and updates the values
        '=====================================================================
        lblStatus.BackColor = Color.LightCoral : lblStatus.ForeColor = Color.Black
        lastButton = cmdNaiveGo
        Try

            ' Sets the scale on first use; naive reads the manual scale again itself.
            If Not boolScaled Then scaleDisplay()
            lblYAxis.Text = "Volatility"
            lblXAxis.Text = "Number of Stocks"
            If chkManualScale.Checked Then readScale(naiveScale)
            Me.Cursor = Cursors.WaitCursor
            naive()
            garreriaCommon1.gridColWidth(Me, Grid1)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            ' Any error is swallowed here; only the cursor is restored.
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub cmdEffGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEffGo.Click
        'Calculates and updates the values
        '=====================================================================
        lblStatus.BackColor = Color.LightCoral : lblStatus.ForeColor = Color.Black
        lastButton = cmdEffGo
        Try

            If Not boolScaled Then scaleDisplay()
            lblYAxis.Text = "Exp Return"
            lblXAxis.Text = "Volatility"
            If chkManualScale.Checked Then readScale(effScale)
            Me.Cursor = Cursors.WaitCursor

            If chkEffNewSample.Checked Then
                ' Checking rdRandom unchecks rdAllStocks if it was set, and that handler clears
                ' boolWeightsCalculated and lastButton.
                rdRandom.Checked = True
                setERSigma()
            End If
            If rdEffSS.Checked Then
                effSS()
            Else
                effNoSS()
            End If
            garreriaCommon1.gridColWidth(Me, Grid1)
            Me.Cursor = Cursors.Arrow
            ' Set after either frontier routine returns, which lets clicks on the plot read
            ' weights from cEff or cWolfe.
            boolWeightsCalculated = True
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub cmdIndivGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIndivGo.Click
        lblStatus.BackColor = Color.LightCoral : lblStatus.ForeColor = Color.Black
        lastButton = cmdIndivGo
        Try

            If Not boolScaled Then scaleDisplay()

            Me.Cursor = Cursors.WaitCursor
            If rdIndivRR.Checked Then
                If chkManualScale.Checked Then readScale(effScale)
                lblYAxis.Text = "Exp Return"
                lblXAxis.Text = "Volatility"
                indivSec()
            ElseIf rdIndivSML.Checked Then
                lblYAxis.Text = "Exp Return"
                lblXAxis.Text = "Beta"
                If chkManualScale.Checked Then readScale(smlScale)
                sml()
            Else
                ' The matrix view leaves the axis labels and the plot as they were.
                showCovar()
            End If
            garreriaCommon1.gridColWidth(Me, Grid1)
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub rdIndiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIndiv.CheckedChanged
        selectWhatToStudy()
    End Sub

    ''' <summary>
    ''' Each switch raises CheckedChanged on the old and the new button, so this runs twice; the
    ''' result depends only on which button ends up checked.
    ''' </summary>
    Private Sub selectWhatToStudy()
        boolWeightsCalculated = False
        lastButton = Nothing
        '=====================================================================
        grpNaive.Visible = False : grpEff.Visible = False : grpIndiv.Visible = False

        grpEffOptions.Enabled = False
        If Not boolScaled Then scaleDisplay()

        If rdIndiv.Checked Then
            grpIndiv.Visible = True
            oldGrp = grpIndiv
        ElseIf rdNaive.Checked Then
            grpNaive.Visible = True
            oldGrp = grpNaive
            ' Resets the naive averages and the grid each time this study is chosen.
            cmdNaiveRestart.PerformClick()
        ElseIf rdEff.Checked Then
            grpEff.Visible = True
            oldGrp = grpEff
            grpEffOptions.Enabled = True
        End If
    End Sub

    Private Sub rdNaive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNaive.CheckedChanged
        selectWhatToStudy()
    End Sub

    Private Sub rdEff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdEff.CheckedChanged
        selectWhatToStudy()
    End Sub

    Private Sub rdManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdManual.CheckedChanged
        ' Enters manual selection: the other panels are locked and the grid lists every stock,
        ' with Yes next to those now in indx.
        If rdManual.Checked Then
            GroupBox1.Enabled = False
            oldGrp.Visible = False
            grpSelectStocks.Visible = True
            grpNaive.Visible = False : grpEff.Visible = False
            grpSubject.Enabled = False : grpOptions.Enabled = False

            Grid1.Redraw = False
            Grid1.Clear()
            Grid1.Rows = nStocks + 1
            Grid1.Cols = 2
            Dim i As Integer
            For i = 0 To stockNames.Count - 1
                Grid1.set_TextMatrix(i + 1, 0, CType(stockNames.Item(i), itemData).myName)
            Next i
            For i = 1 To nSelected
                ' indx holds stock numbers, which are the same as the grid rows here.
                Grid1.set_TextMatrix(indx(i), 1, "Yes")
            Next i
            garreriaCommon1.gridColWidth(Me, Grid1)
            Grid1.Redraw = True
        End If
    End Sub

    Private Sub Grid1_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_MouseDownEvent) Handles Grid1.MouseDownEvent
        ' Toggles Yes in any clicked column 1 cell below the header, but only while manual selection is
        ' active; cmdStocksSelected_Click reads only column 1.
        If Grid1.Row = 0 Then Exit Sub
        If Not rdManual.Checked Then Exit Sub
        If Grid1.Col = 0 Then Exit Sub
        Dim S As String
        S = Grid1.get_TextMatrix(Grid1.Row, Grid1.Col)
        If S = "Yes" Then
            Grid1.set_TextMatrix(Grid1.Row, Grid1.Col, "")
        Else
            Grid1.set_TextMatrix(Grid1.Row, Grid1.Col, "Yes")
        End If
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim i As Integer
        lastButton = Nothing
        For i = 1 To nStocks
            Grid1.set_TextMatrix(i, 1, "Yes")
        Next i
    End Sub

    Private Sub cmdClearSelections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearSelections.Click
        Dim i As Integer
        lastButton = Nothing

        For i = 1 To nStocks
            Grid1.set_TextMatrix(i, 1, "")
        Next i
    End Sub

    Private Sub cmdStocksSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStocksSelected.Click
        Dim i As Integer, j As Integer
        'Set the relevant stocks
        lastButton = Nothing
        Dim newIndx(nStocks) As Integer
        ' Rebuilds indx from the rows marked Yes, in list order.
        For i = 1 To nStocks
            If Grid1.get_TextMatrix(i, 1) = "Yes" Then
                j = j + 1
                newIndx(j) = i
            End If
        Next i
        ' At least two stocks are required; with fewer the panel stays open and the matrices are
        ' not rebuilt.
        If j < 2 Then
            MsgBox("You must select at least two stocks", MsgBoxStyle.Information)
            Exit Sub
        End If
        indx = newIndx
        nSelected = j
        grpSelectStocks.Visible = False
        oldGrp.Visible = True
        grpSubject.Enabled = True : grpOptions.Enabled = True
        setERSigma()

        GroupBox1.Enabled = True
    End Sub

    Private Sub cmdStocksSelectedCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStocksSelectedCancel.Click
        ' Leaves manual selection without changing indx, nSelected or the matrices.
        lastButton = Nothing
        grpSelectStocks.Visible = False
        oldGrp.Visible = True
        grpSubject.Enabled = True : grpOptions.Enabled = True

        GroupBox1.Enabled = True
    End Sub

    Private Sub cmdEffCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEffCancel.Click
        boolCancelEffCalc = True
        lastButton = Nothing
    End Sub

    Private Sub frmCAPMTutor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the plot and grid area to the right of the option panels and filling the rest of
        ' the window.
        SplitContainer1.Left = GroupBox1.Left + GroupBox1.Width + 5
        SplitContainer1.Width = Me.ClientRectangle.Width - SplitContainer1.Left - 5
        SplitContainer1.Height = Me.ClientRectangle.Height - SplitContainer1.Top - 5

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Lays the scale boxes around the picture: top and bottom values in a left column, left
        ' and right values under the picture, with the picture filling the rest of the top pane.
        txtYTop.Left = 0
        txtYBottom.Left = 0
        txtYTop.Top = 0
        txtYBottom.Top = SplitContainer1.Panel1.ClientRectangle.Height - txtYBottom.Height
        txtXLeft.Top = SplitContainer1.Panel1.ClientRectangle.Height - txtXLeft.Height - 1
        lblXAxis.Top = txtXLeft.Top
        txtXRight.Top = txtXLeft.Top
        txtXRight.Left = SplitContainer1.Panel1.ClientRectangle.Width - txtXRight.Width - 1
        pBox.Top = 0
        pBox.Left = txtYTop.Left + txtYTop.Width + 1
        pBox.Height = SplitContainer1.Panel1.ClientRectangle.Height - txtXLeft.Height - 1
        pBox.Width = SplitContainer1.Panel1.ClientRectangle.Width - txtYTop.Left - txtYTop.Width - 1
        txtXLeft.Left = pBox.Left
        lblXAxis.Left = txtXLeft.Left + txtXLeft.Width + 2
        txtYBottom.Top = pBox.Top + pBox.Height - txtYBottom.Height
    End Sub

    Private Sub rdNaiveOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdNaiveOne.CheckedChanged
        ' The random-count option only applies when a random selection is plotted.
        If rdNaiveOne.Checked Then
            chkNaiveRandom.Enabled = True
        Else
            chkNaiveRandom.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the picture and the grid and starts every sample size again at zero samples.
    ''' </summary>
    Private Sub cmdNaiveRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNaiveRestart.Click
        lastButton = Nothing
        pBox.Image = Nothing
        Grid1.Clear() : Grid1.Rows = 2 : Grid1.Cols = cmbNrandom.Items.Count + 1
        Grid1.set_TextMatrix(0, 0, "# Stocks")
        Grid1.set_TextMatrix(0, 1, "Risk")

        hSig = New clsGARRERIAHashList
        Dim i As Integer
        For Each i In cmbNrandom.Items
            hSig.add(CStr(i), New PointF(0, 0))
        Next
    End Sub

    Private Sub rdIndivCovar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdIndivCovar.CheckedChanged
        If rdIndivCovar.Checked Then
            chkCorr.Enabled = True
        Else
            chkCorr.Enabled = False
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        garreriaCommon1.GridCTRLc(Grid1)
    End Sub


    Private Sub AlwaysVisibleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlwaysVisibleToolStripMenuItem.Click
        'sets the form to topmost or not
        If Not AlwaysVisibleToolStripMenuItem.Checked Then
            AlwaysVisibleToolStripMenuItem.Checked = True
            Me.TopMost = True
        Else
            AlwaysVisibleToolStripMenuItem.Checked = False
            Me.TopMost = False
        End If
    End Sub

    Private Sub UserTipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserTipToolStripMenuItem.Click
        'Show the user tips for the form
        frmClient.browserTrader.Navigate(garreriaCommon.strGARRERIAPath & "public/modules/garreriaRT/UserTips/UserTips_CAPMTutor.htm")
        frmClient.tabBrowsers.SelectTab("tabTraderBrowser")
    End Sub

    ''' <summary>
    ''' While the frontier panel is shown, a click turns the pixel height into a target return and
    ''' shows the optimal weights and risk for it in grid column 1.
    ''' </summary>
    Private Sub pBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBox.MouseUp
        'Find the minimuum variance for a given level of returns
        Dim i As Integer
        Dim x As Single, y As Single, varOptimized As Single
        Try
            If grpEff.Visible Then
                'Start with an instance of the class clsEffFrount that handles the workla
                '
                If Not boolWeightsCalculated Then
                    MsgBox("Please re-calculate the frontier by clicking 'Go' and retry", MsgBoxStyle.Information)
                End If
                If boolWeightsCalculated Then
                    If pBox.Height > 0 Then
                        'Calcualte returns
                        Me.Cursor = Cursors.WaitCursor

                        Single.TryParse(txtYTop.Text, y)
                        Single.TryParse(txtYBottom.Text, x)
                        ' Maps the pixel linearly from top to bottom: with 0.15 at the top, 0.05
                        ' at the bottom and a 200-pixel picture, a click at y = 50 gives 0.15 -
                        ' 0.1 * 50 / 200 = 0.125.
                        y -= (y - x) * e.Y / pBox.Height
                        Grid1.set_TextMatrix(0, 1, "Clicked")
                        Grid1.set_TextMatrix(1, 1, FormatNumber(y, 4))
                        If rdEffSS.Checked Then
                            For i = 1 To nSelected
                                Grid1.set_TextMatrix(i + 2, 1, FormatNumber(cEff.getWeight(i, y), 4))
                            Next i
                            varOptimized = CSng(cEff.getVariance(y))
                            If varOptimized > 0 Then
                                x = CSng(Math.Sqrt(varOptimized))
                                Grid1.set_TextMatrix(2, 1, FormatNumber(x, 4))
                            Else
                                garreriaCommon1.writeNA(Grid1, 2, 1)
                            End If
                        Else
                            ' Clamps the target to the attainable range and rebuilds the same
                            ' starting mix as in effNoSS.
                            If y < wolfeMumin Then y = wolfeMumin
                            If y > wolfeMumax Then y = wolfeMumax
                            Grid1.set_TextMatrix(1, 1, FormatNumber(y, 4))
                            cWolfe.setBvector(2, y)                  'Set the constraint vector
                            For i = 1 To nSelected
                                cWolfe.setXvector(i, 0)              'Initially setting all of the stocks that are to be omitted to values of 0
                            Next i
                            'Set the relevant stocks to take all of the expected returns
                            cWolfe.setXvector(wolfeImin, (wolfeMumax - y) / (wolfeMumax - wolfeMumin))
                            cWolfe.setXvector(wolfeImax, (y - wolfeMumin) / (wolfeMumax - wolfeMumin))
                            x = CSng(Math.Sqrt(cWolfe.solve))
                            For i = 1 To nSelected
                                Grid1.set_TextMatrix(i + 2, 1, FormatNumber(cWolfe.getSolution(i), 4))
                            Next i
                            Grid1.set_TextMatrix(2, 1, FormatNumber(x, 4))
                        End If
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.ToString, MsgBoxStyle.Critical)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub rdEffSS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdEffSS.CheckedChanged
        ' Switching between short sales and none makes the last solver state the wrong one, so
        ' clicks are refused until Go runs again.
        boolWeightsCalculated = False
        lastButton = Nothing
    End Sub

    Private Sub pBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pBox.MouseMove

    End Sub

    Private Sub rdAllStocks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAllStocks.CheckedChanged
        boolWeightsCalculated = False
        lastButton = Nothing
    End Sub

    Private Sub OpenParameterWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenParameterWindowToolStripMenuItem.Click
        frmClient.showParameterWindow("")
    End Sub

    Private Sub ResetParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetParametersToolStripMenuItem.Click
        'reset gloabals and the ie data
        modRTAccountsTrade.resetCapmTutor(myCurrencyName)
        If lastButton Is Nothing Then Exit Sub
        lastButton.PerformClick()
    End Sub

    Public Sub reCalc()
        'recalculate can be called by an api call
        If lastButton Is Nothing Then Exit Sub
        checkCAPMReturns()
        lastButton.PerformClick()
    End Sub

    Private Sub rdNaivePlotSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdNaivePlotSelection.CheckedChanged
        lastButton = Nothing    '   clear the last button for the Options, parameters, reset parameters option
    End Sub

    Private Sub rdIndivRR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdIndivRR.CheckedChanged
        lastButton = Nothing
    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        Dim i As Integer
        ' Random counts are turned off during the sweep so each pass samples exactly the size
        ' selected.
        Dim naiveCheck As Boolean = chkNaiveRandom.Checked   ' preserve the existing checked status
        Dim naiveOneChecked As Boolean = rdNaiveOne.Checked
        chkNaiveRandom.Checked = False
        For i = 0 To cmbNrandom.Items.Count - 1
            ' Each change of index draws a new random sample through
            ' cmbNrandom_SelectedIndexChanged before naive adds 15 more samples for that size.
            cmbNrandom.SelectedIndex = i
            naive()
        Next
        chkNaiveRandom.Checked = naiveCheck
    End Sub

    Private Sub chkCAPMReturns_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCAPMReturns.CheckedChanged
        checkCAPMReturns()


    End Sub
    Private Sub checkCAPMReturns()
        Dim i As itemData


        ' Overwrites only er; origER is kept so that unchecking restores the returns as entered.
        If chkCAPMReturns.CheckState = CheckState.Checked Then
            For Each i In stockNames
                ' CAPM return = myRf + beta * eqPrem; with myRf 0.03, beta 1.2 and eqPrem 0.05
                ' this gives 0.09, and the index, with beta 1, gets myRf + eqPrem.
                i.er = myRf + i.beta * eqPrem
            Next i
            indexName.er = myRf + eqPrem
        Else
            For Each i In stockNames
                i.er = i.origER
            Next i
            indexName.er = indexName.origER
        End If

        Dim k As Integer
        For k = 1 To nSelected
            er(k) = CType(stockNames.Item(indx(k) - 1), itemData).er
        Next k

        If lastButton Is Nothing Then Exit Sub
        ' Replays the last Go action so the plot reflects the returns just set.
        lastButton.PerformClick()

    End Sub
End Class
