Public Class clsTraderCurrency
    ''' <summary>
    ''' Currency code for this account. A security name equal to it means the cash itself in
    ''' getQty and checkValidAutoTradeOrder. getBasePrice compares it with myBaseCurrency. It is
    ''' also the key used to find this currency's row in securities and mtrxSecurity.
    ''' </summary>
    Dim myName As String
    ''' <summary>
    ''' Cash on hand in this currency. It is the only Double among the cash fields; the rest are
    ''' Single. Net cash everywhere in this class is this value minus myCashBorrowed.
    ''' </summary>
    Dim myCashPosition As Double
    ''' <summary>
    ''' Amount borrowed against the credit line. It is subtracted from cash for net value. A
    ''' positive value is what enables the "Pay credit line" order item in setMyTradeWindow.
    ''' </summary>
    Dim myCashBorrowed As Single
    ''' <summary>
    ''' Remaining credit as last received in setPortfolio. It is only displayed and never used
    ''' in a calculation here.
    ''' </summary>
    Dim myCreditLeft As Single
    ''' <summary>
    ''' Volume-weighted prices and traded volumes for this currency. myGainLoss,
    ''' realizedGainLoss and unrealizedGainLoss read them to split profit into closed and open
    ''' parts.
    ''' </summary>
    Dim myBuyVWAP, mySellVWAP, myBuyVolume, mySellVolume As Single
    ''' <summary>
    ''' Cached risk-free rate. getRiskFree and getEquityPremium rewrite it from mtrxSecurity on
    ''' every call, and overrideSupport may then replace it, so its value between calls is only
    ''' the last result.
    ''' </summary>
    Dim myRiskFree As Single
    ''' <summary>
    ''' Name of the stock treated as the market benchmark. The CAPM tutor gives that stock's row
    ''' index data instead of item data. Its expected return minus the risk-free rate becomes
    ''' the equity premium. It is also passed to the stock analytics.
    ''' </summary>
    Public myStockBenchMark As String
    ''' <summary>
    ''' Cached equity premium, rewritten by getEquityPremium and possibly replaced by
    ''' overrideSupport.
    ''' </summary>
    Dim myEquityPremium As Single

    ''' <summary>
    ''' The cGrid constants equal the row indices used in the trade grid. Row 1 is cash
    ''' position, rows 4 and 5 are borrowing and lending rates, and rows 6 to 9 are VWAPs and
    ''' volumes.
    ''' </summary>
    Const cGridCashPosition = 1
    Const cGridCashBorrowed = 2
    Const cGridCreditLeft = 3
    Const cGridBorrRate = 4
    Const cGridLendRate = 5
    Const cGridBuyVWAP = 6
    Const cGridSellVWAP = 7
    Const cGridBuyVolume = 8
    Const cGridSellVolume = 9

    ''' <summary>
    ''' One hash list per security type, indexed by the type constant and keyed by security
    ''' name. addSecurity allocates it lazily with slots 1 to nSecTypes, and slot 0 stays
    ''' Nothing. Until then the field is Nothing, and most lookups below index it without
    ''' checking.
    ''' </summary>
    Dim portfolio() As clsGARRERIAHashList

    ''' <summary>
    ''' Tutor windows are created on first use in showTutor and kept for reuse. The reset
    ''' methods do nothing while they are still Nothing.
    ''' </summary>
    Dim myCAPMTutor As frmCAPMTutor
    Dim myValuationTutor As frmGARRERIAValuation

    ''' <summary>
    ''' Same value as the public myStockBenchMark field, so setting either one changes the
    ''' benchmark.
    ''' </summary>
    Public Property stockBenchMark() As String
        Get
            Return myStockBenchMark
        End Get
        Set(ByVal Value As String)
            myStockBenchMark = Value
        End Set
    End Property
    Public Property secName() As String
        Get
            Return myName
        End Get
        Set(ByVal Value As String)
            myName = Value
        End Set
    End Property
    ''' <summary>
    ''' The currency itself supports only the "CAPM" model. The match is exact and
    ''' case-sensitive.
    ''' </summary>
    Function isSupportModel(ByVal strModel As String) As Boolean
        If strModel = "CAPM" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The currency accepts only these two parameter fields. They are the same names
    ''' overrideSupport asks the matching security for, so a user override of either one can
    ''' replace the market value.
    ''' </summary>
    Function isSupportField(ByVal strField As String) As Boolean
        Select Case strField
            Case "RiskFreeRate"
                Return True
            Case "EquityPremium"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Index and ETF securities are looked up in the stock bucket. Every other type maps to
    ''' itself, so all type-based lookups below go through this before indexing portfolio.
    ''' </summary>
    Private Function portType(ByVal secTyp As Integer) As Integer
        If (secTyp = cTypeIndex) Or (secTyp = cTypeETF) Then
            Return cTypeStock
        Else
            Return secTyp
        End If
    End Function
    ''' <summary>
    ''' The combo box is always emptied first. It stays empty when nothing has been added yet or
    ''' no equity options are held. The option objects themselves become the combo items.
    ''' </summary>
    Public Sub listOptions(ByVal cmbBox As ComboBox)
        cmbBox.Items.Clear()
        If portfolio Is Nothing Then Exit Sub
        If Not (portfolio(cTypeEquityOption) Is Nothing) AndAlso portfolio(cTypeEquityOption).Count > 0 Then
            Dim eqOpt As clsTraderEquityOption
            For Each eqOpt In portfolio(cTypeEquityOption).values
                cmbBox.Items.Add(eqOpt)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills the box with futures in a fixed order: equity, then currency, then commodity.
    ''' Deposit and fed-fund futures are never listed here, even when held.
    ''' </summary>
    Public Sub listFutures(ByVal cmbBox As ComboBox)
        cmbBox.Items.Clear()
        If portfolio Is Nothing Then Exit Sub
        If Not (portfolio(cTypeEquityFuture) Is Nothing) AndAlso portfolio(cTypeEquityFuture).Count > 0 Then
            Dim eqfut As clsTraderEquityFuture
            For Each eqfut In portfolio(cTypeEquityFuture).values
                cmbBox.Items.Add(eqfut)
            Next
        End If
        If Not (portfolio(cTypeCurrencyFuture) Is Nothing) AndAlso portfolio(cTypeCurrencyFuture).Count > 0 Then
            Dim currfut As clsTraderCurrencyFuture
            For Each currfut In portfolio(cTypeCurrencyFuture).values
                cmbBox.Items.Add(currfut)
            Next
        End If
        If Not (portfolio(cTypeCommodityFuture) Is Nothing) AndAlso portfolio(cTypeCommodityFuture).Count > 0 Then
            Dim commfut As clsTraderCommodityFuture
            For Each commfut In portfolio(cTypeCommodityFuture).values
                cmbBox.Items.Add(commfut)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Asks the held security whether it supports a model. It returns False when the name is
    ''' not in the mapped bucket or when the type has no case below, such as the currency type.
    ''' </summary>
    Public Function isSupportModel(ByVal strSecName As String, ByVal secType As Integer, ByVal strModel As String) As Boolean
        secType = portType(secType)
        ' Assumes portfolio has been allocated by addSecurity; unlike listOptions, this method
        ' has no Nothing check on the array.
        If portfolio(secType).hasItem(strSecName) Then
            Select Case secType
                Case cTypeStock
                    Dim cStock As clsTraderStock = portfolio(secType).item(strSecName)
                    Return cStock.isSupportModel(strSecName, strModel)
                Case cTypeEquityOption
                    Dim cOpt As clsTraderEquityOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportModel(strSecName, strModel)
                Case cTypeEquityFuture
                    Dim cFut As clsTraderEquityFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportModel(strSecName, strModel)
                Case cTypeDepositFuture
                    Dim cFut As clsTraderDepositFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportModel(strSecName, strModel)
                Case cTypeFedFundFuture
                    Dim cFut As clsTraderFedFundFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportModel(strSecName, strModel)
                Case cTypeBond
                    Dim cBond As clsTraderBond = portfolio(secType).item(strSecName)
                    Return cBond.isSupportModel(strSecName, strModel)
                Case cTypeCurrencyFuture
                    Dim cFut As clsTraderCurrencyFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportModel(strSecName, strModel)
                Case cTypeCurrencyOption
                    Dim cOpt As clsTraderCurrencyOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportModel(strSecName, strModel)
                Case cTypeCommodity
                    Dim cComm As clsTraderCommodity = portfolio(secType).item(strSecName)
                    Return cComm.isSupportModel(strSecName, strModel)
                Case cTypeCommodityFuture
                    Dim cFut As clsTraderCommodityFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportModel(strSecName, strModel)
                Case cTypeCommodityOption
                    Dim cOpt As clsTraderCommodityOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportModel(strSecName, strModel)
            End Select
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same dispatch as isSupportModel, but asks about a parameter field. It returns False for
    ''' unknown names and for types without a case.
    ''' </summary>
    Public Function isSupportField(ByVal strSecName As String, ByVal secType As Integer, ByVal strField As String) As Boolean
        secType = portType(secType)
        If portfolio(secType).hasItem(strSecName) Then
            Select Case secType
                Case cTypeStock
                    Dim cStock As clsTraderStock = portfolio(secType).item(strSecName)
                    Return cStock.isSupportField(strSecName, strField)
                Case cTypeEquityOption
                    Dim cOpt As clsTraderEquityOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportField(strSecName, strField)
                Case cTypeEquityFuture
                    Dim cFut As clsTraderEquityFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportField(strSecName, strField)
                Case cTypeDepositFuture
                    Dim cFut As clsTraderDepositFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportField(strSecName, strField)
                Case cTypeFedFundFuture
                    Dim cFut As clsTraderFedFundFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportField(strSecName, strField)
                Case cTypeBond
                    Dim cBond As clsTraderBond = portfolio(secType).item(strSecName)
                    Return cBond.isSupportField(strSecName, strField)
                Case cTypeCurrencyFuture
                    Dim cFut As clsTraderCurrencyFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportField(strSecName, strField)
                Case cTypeCurrencyOption
                    Dim cOpt As clsTraderCurrencyOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportField(strSecName, strField)
                Case cTypeCommodity
                    Dim cComm As clsTraderCommodity = portfolio(secType).item(strSecName)
                    Return cComm.isSupportField(strSecName, strField)
                Case cTypeCommodityFuture
                    Dim cFut As clsTraderCommodityFuture = portfolio(secType).item(strSecName)
                    Return cFut.isSupportField(strSecName, strField)
                Case cTypeCommodityOption
                    Dim cOpt As clsTraderCommodityOption = portfolio(secType).item(strSecName)
                    Return cOpt.isSupportField(strSecName, strField)
            End Select
        End If
        Return False
    End Function
    ''' <summary>
    ''' Lets the held security add its own parameter help items to the combo box. Nothing is
    ''' added when the name is not held under the mapped type. This method does not clear the
    ''' box.
    ''' </summary>
    Public Sub checkParameterPopup(ByVal strSecName As String, ByVal secType As Integer, ByVal cmbBox As ComboBox)
        secType = portType(secType)
        If portfolio(secType).hasItem(strSecName) Then
            Select Case secType
                Case cTypeStock
                    Dim cStock As clsTraderStock = portfolio(secType).item(strSecName)
                    cStock.parameterPopup(cmbBox)
                Case cTypeEquityOption
                    Dim cOpt As clsTraderEquityOption = portfolio(secType).item(strSecName)
                    cOpt.parameterPopup(cmbBox)
                Case cTypeEquityFuture
                    Dim cFut As clsTraderEquityFuture = portfolio(secType).item(strSecName)
                    cFut.parameterPopup(cmbBox)
                Case cTypeDepositFuture
                    Dim cFut As clsTraderDepositFuture = portfolio(secType).item(strSecName)
                    cFut.parameterPopup(cmbBox)
                Case cTypeFedFundFuture
                    Dim cFut As clsTraderFedFundFuture = portfolio(secType).item(strSecName)
                    cFut.parameterPopup(cmbBox)
                Case cTypeBond
                    Dim cBond As clsTraderBond = portfolio(secType).item(strSecName)
                    cBond.parameterPopup(cmbBox)
                Case cTypeCurrencyFuture
                    Dim cFut As clsTraderCurrencyFuture = portfolio(secType).item(strSecName)
                    cFut.parameterPopup(cmbBox)
                Case cTypeCurrencyOption
                    Dim cOpt As clsTraderCurrencyOption = portfolio(secType).item(strSecName)
                    cOpt.parameterPopup(cmbBox)
                Case cTypeCommodity
                    Dim cComm As clsTraderCommodity = portfolio(secType).item(strSecName)
                    cComm.parameterPopup(cmbBox)
                Case cTypeCommodityFuture
                    Dim cFut As clsTraderCommodityFuture = portfolio(secType).item(strSecName)
                    cFut.parameterPopup(cmbBox)
                Case cTypeCommodityOption
                    Dim cOpt As clsTraderCommodityOption = portfolio(secType).item(strSecName)
                    cOpt.parameterPopup(cmbBox)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Adds one help entry describing how to edit stock betas. The text is shown through
    ''' strDescriptor.
    ''' </summary>
    Public Overridable Sub parameterPopup(ByVal cmbBox As ComboBox)
        Dim cPopupItem As New comboBoxItems
        cPopupItem.strItem = "Stock beta's"
        ' -999 is an itemData marker for this help entry; other entries in this class use 0,
        ' -1 or a type constant.
        cPopupItem.itemData = -999
        cPopupItem.strDescriptor = "To change stock beta's, select the stock from the dropdown next to Security, select 'Index Model/CAPM' in the dropdown next to Parameter Type, select 'Beta' in the dropdown next to Parameter Field.  Then, enter the value for beta in textbox below New Value and click Submit."
        cmbBox.Items.Add(cPopupItem)
    End Sub
    ''' <summary>
    ''' Only acts when this currency is itself a known security. It hands myRiskFree and
    ''' myEquityPremium to getSupportItem under the two field names that isSupportField accepts,
    ''' so any user-set value applies after the market value has been loaded.
    ''' </summary>
    Sub overrideSupport()
        If securities.Contains(myName) Then
            Dim cSecurity As clsTraderSecurity = securities.item(myName)
            cSecurity.getSupportItem("RiskFreeRate", myRiskFree)
            cSecurity.getSupportItem("EquityPremium", myEquityPremium)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether an automatic order of the given type may be placed on a security. The
    ''' currency itself allows only "cashbuy" and "cashsell", the descriptors used by the
    ''' currency trade items in setMyTradeWindow. Every other name is left to the holding
    ''' object's own rule.
    ''' </summary>
    Public Function checkValidAutoTradeOrder(ByVal strOrderType As String, ByVal strSecName As String) As Boolean
        If strSecName = myName Then
            If strOrderType = "cashbuy" Or strOrderType = "cashsell" Then
                Return True
            Else
                Return False
            End If
        End If
        ' Without this check the per-type lookups below would fail before any security has
        ' been added.
        If portfolio Is Nothing Then Return False
        ' Buckets are searched in a fixed order and the first one holding the name decides.
        ' Names are expected to be unique across types.
        If portfolio(cTypeStock).hasItem(strSecName) Then
            Dim cStock As clsTraderStock = portfolio(cTypeStock).item(strSecName)
            Return cStock.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeBond).hasItem(strSecName) Then
            Dim cBond As clsTraderBond = portfolio(cTypeBond).item(strSecName)
            Return cBond.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeEquityFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderEquityFuture = portfolio(cTypeEquityFuture).item(strSecName)
            Return cFut.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeEquityOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderEquityOption = portfolio(cTypeEquityOption).item(strSecName)
            Return cOpt.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeDepositFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderDepositFuture = portfolio(cTypeDepositFuture).item(strSecName)
            Return cFut.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeFedFundFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderFedFundFuture = portfolio(cTypeFedFundFuture).item(strSecName)
            Return cFut.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeCurrencyFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderCurrencyFuture = portfolio(cTypeCurrencyFuture).item(strSecName)
            Return cFut.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeCurrencyOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderCurrencyOption = portfolio(cTypeCurrencyOption).item(strSecName)
            Return cOpt.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeCommodity).hasItem(strSecName) Then
            Dim cComm As clsTraderCommodity = portfolio(cTypeCommodity).item(strSecName)
            Return cComm.allowableAutoTrade(strOrderType)
        End If
        If portfolio(cTypeCommodityFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderCommodityFuture = portfolio(cTypeCommodityFuture).item(strSecName)
            Return cFut.allowableAutoTrade(strOrderType)
        End If
        ' If no bucket holds the name, the function ends without a Return, and a Boolean
        ' function then yields False.
        If portfolio(cTypeCommodityOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderCommodityOption = portfolio(cTypeCommodityOption).item(strSecName)
            Return cOpt.allowableAutoTrade(strOrderType)
        End If

    End Function
    ''' <summary>
    ''' Returns 0 for a name that is not held as a stock. Index and ETF names are not mapped
    ''' through portType here.
    ''' </summary>
    Public Function getBeta(ByVal strSecName As String) As Single
        If portfolio(cTypeStock).hasItem(strSecName) Then
            Dim cStock As clsTraderStock = portfolio(cTypeStock).item(strSecName)
            ' Runs the stock's support override first, so a beta the user entered through the
            ' parameter screen is what gets returned.
            cStock.overrideSupport()
            Return cStock.beta
        End If
        Return 0
    End Function
    ''' <summary>
    ''' The currency's own quantity is net cash. For example, 1,000 held with 250 borrowed gives
    ''' 750. Other names are searched bucket by bucket in the same order as
    ''' checkValidAutoTradeOrder. An unknown name falls through and returns the Single default
    ''' of 0.
    ''' </summary>
    Public Function getQty(ByVal strSecName As String) As Single
        If strSecName = myName Then
            Return myCashPosition - myCashBorrowed
        End If
        If portfolio(cTypeStock).hasItem(strSecName) Then
            Dim cStock As clsTraderStock = portfolio(cTypeStock).item(strSecName)
            Return cStock.getQty
        End If
        If portfolio(cTypeBond).hasItem(strSecName) Then
            Dim cBond As clsTraderBond = portfolio(cTypeBond).item(strSecName)
            Return cBond.getQty
        End If
        If portfolio(cTypeEquityFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderEquityFuture = portfolio(cTypeEquityFuture).item(strSecName)
            Return cFut.getQty
        End If
        If portfolio(cTypeEquityOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderEquityOption = portfolio(cTypeEquityOption).item(strSecName)
            Return cOpt.getQty
        End If
        If portfolio(cTypeDepositFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderDepositFuture = portfolio(cTypeDepositFuture).item(strSecName)
            Return cFut.getQty
        End If
        If portfolio(cTypeFedFundFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderFedFundFuture = portfolio(cTypeFedFundFuture).item(strSecName)
            Return cFut.getQty
        End If
        If portfolio(cTypeCurrencyFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderCurrencyFuture = portfolio(cTypeCurrencyFuture).item(strSecName)
            Return cFut.getQty
        End If
        If portfolio(cTypeCurrencyOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderCurrencyOption = portfolio(cTypeCurrencyOption).item(strSecName)
            Return cOpt.getQty
        End If
        If portfolio(cTypeCommodity).hasItem(strSecName) Then
            Dim cComm As clsTraderCommodity = portfolio(cTypeCommodity).item(strSecName)
            Return cComm.getQty
        End If
        If portfolio(cTypeCommodityFuture).hasItem(strSecName) Then
            Dim cFut As clsTraderCommodityFuture = portfolio(cTypeCommodityFuture).item(strSecName)
            Return cFut.getQty
        End If
        If portfolio(cTypeCommodityOption).hasItem(strSecName) Then
            Dim cOpt As clsTraderCommodityOption = portfolio(cTypeCommodityOption).item(strSecName)
            Return cOpt.getQty
        End If

    End Function
    ''' <summary>
    ''' Zeroes only the cash, credit, VWAP and volume fields of this currency. Held securities
    ''' and the cached rates are left as they are.
    ''' </summary>
    Public Sub deletePortfolio()
        myCashPosition = 0
        myCashBorrowed = 0
        myCreditLeft = 0
        myBuyVWAP = 0
        mySellVWAP = 0
        myBuyVolume = 0
        mySellVolume = 0
    End Sub
    ''' <summary>
    ''' Resets a single holding through its own deletePortfolio. The holding stays in the hash
    ''' list. It uses cSec.secType as given, without the portType mapping.
    ''' </summary>
    Public Sub deletePortfolio(ByVal cSec As clsTraderSecurity)
        If portfolio Is Nothing Then Exit Sub
        ' Guards against an empty bucket before the name lookup. The array itself was checked
        ' on the line above.
        If portfolio(cSec.secType).Count > 0 Then
            If portfolio(cSec.secType).hasItem(cSec.secName) Then
                Select Case cSec.secType
                    Case cTypeStock
                        Dim cStock As clsTraderStock = portfolio(cSec.secType).item(cSec.secName)
                        cStock.deletePortfolio()
                    Case cTypeEquityOption
                        Dim cOpt As clsTraderEquityOption = portfolio(cSec.secType).item(cSec.secName)
                        cOpt.deletePortfolio()
                    Case cTypeEquityFuture
                        Dim cFut As clsTraderEquityFuture = portfolio(cSec.secType).item(cSec.secName)
                        cFut.deletePortfolio()
                    Case cTypeDepositFuture
                        Dim cFut As clsTraderDepositFuture = portfolio(cSec.secType).item(cSec.secName)
                        cFut.deletePortfolio()
                    Case cTypeFedFundFuture
                        Dim cFut As clsTraderFedFundFuture = portfolio(cSec.secType).item(cSec.secName)
                        cFut.deletePortfolio()
                    Case cTypeBond
                        Dim cBond As clsTraderBond = portfolio(cSec.secType).item(cSec.secName)
                        cBond.deletePortfolio()
                    Case cTypeCurrencyFuture
                        Dim cFut As clsTraderCurrencyFuture = portfolio(cSec.secType).item(cSec.secName)
                        cFut.deletePortfolio()
                    Case cTypeCurrencyOption
                        Dim cOpt As clsTraderCurrencyOption = portfolio(cSec.secType).item(cSec.secName)
                        cOpt.deletePortfolio()
                    Case cTypeCommodity
                        Dim cComm As clsTraderCommodity = portfolio(cSec.secType).item(cSec.secName)
                        cComm.deletePortfolio()
                    Case cTypeCommodityFuture
                        Dim cFut As clsTraderCommodityFuture = portfolio(cSec.secType).item(cSec.secName)
                        cFut.deletePortfolio()
                    Case cTypeCommodityOption
                        Dim cOpt As clsTraderCommodityOption = portfolio(cSec.secType).item(cSec.secName)
                        cOpt.deletePortfolio()
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the cash fields from one record whose fields are separated by character 31. Only
    ''' fields 1 and 3 to 8 are read here.
    ''' </summary>
    Public Sub setPortfolio(ByVal strPortfolio As String)
        Dim portArray() As String = Split(strPortfolio, Chr(31))
        ' A record with fewer than 16 fields (UBound below 15) is ignored entirely, so every
        ' cash field keeps its previous value. There are no partial updates.
        If UBound(portArray) < 15 Then Exit Sub
        ' Field 1 is parsed as Double into the cash position; fields 3 to 8 are parsed as
        ' Single, in the order borrowed, credit left, buy VWAP, sell VWAP, buy volume, sell
        ' volume.
        myCashPosition = myToDouble(portArray(1))
        myCashBorrowed = myToSingle(portArray(3))
        myCreditLeft = myToSingle(portArray(4))
        myBuyVWAP = myToSingle(portArray(5))
        mySellVWAP = myToSingle(portArray(6))
        myBuyVolume = myToSingle(portArray(7))
        mySellVolume = myToSingle(portArray(8))
    End Sub
    ''' <summary>
    ''' Registers a security object under its type and name. The first call allocates every type
    ''' bucket, so later lookups can index any type even when nothing of that type is held.
    ''' </summary>
    Public Sub addSecurity(ByVal strSecName As String, ByVal secType As Integer, ByVal cSec As Object)
        If portfolio Is Nothing Then
            ' ReDim creates slots 0 to nSecTypes; only 1 to nSecTypes get lists, matching the
            ' loops over types elsewhere.
            ReDim portfolio(nSecTypes)
            Dim i As Integer
            For i = 1 To nSecTypes
                portfolio(i) = New clsGARRERIAHashList
            Next
        End If
        ' secType is used raw here, while the lookup methods map index and ETF to the stock
        ' bucket. Callers therefore decide which bucket those types land in.
        portfolio(secType).Add(strSecName, cSec)
    End Sub
    ''' <summary>
    ''' This and the setters below pass a per-security position record to the matching holding.
    ''' A name not held under that type is ignored silently. All of them assume addSecurity has
    ''' already allocated the buckets.
    ''' </summary>
    Public Sub setStockPortfolio(ByVal strStockName As String, ByVal strStockPort As String)
        If portfolio(cTypeStock).hasItem(strStockName) Then
            Dim cStock As clsTraderStock = portfolio(cTypeStock).item(strStockName)
            cStock.setPortfolio(strStockPort)
        End If
    End Sub
    Public Sub setEqOptPortfolio(ByVal strEqOptName As String, ByVal strEqOptPort As String)
        If portfolio(cTypeEquityOption).hasItem(strEqOptName) Then
            Dim cEqOpt As clsTraderEquityOption = portfolio(cTypeEquityOption).item(strEqOptName)
            cEqOpt.setPortfolio(strEqOptPort)
        End If
    End Sub
    Public Sub setBondPortfolio(ByVal strBondName As String, ByVal strBondPort As String)
        If portfolio(cTypeBond).hasItem(strBondName) Then
            Dim cBond As clsTraderBond = portfolio(cTypeBond).item(strBondName)
            cBond.setPortfolio(strBondPort)
        End If
    End Sub
    Public Sub setCurrencyFuturePortfolio(ByVal strcurencyfutureName As String, ByVal strcurencyfuturePort As String)
        If portfolio(cTypeCurrencyFuture).hasItem(strcurencyfutureName) Then
            Dim cFut As clsTraderCurrencyFuture = portfolio(cTypeCurrencyFuture).item(strcurencyfutureName)
            cFut.setPortfolio(strcurencyfuturePort)
        End If
    End Sub
    Public Sub setCurrencyOptionPortfolio(ByVal strcurrencyoptionName As String, ByVal strcurrencyoptionPort As String)
        If portfolio(cTypeCurrencyOption).hasItem(strcurrencyoptionName) Then
            Dim cCurrencyOpt As clsTraderCurrencyOption = portfolio(cTypeCurrencyOption).item(strcurrencyoptionName)
            cCurrencyOpt.setPortfolio(strcurrencyoptionPort)
        End If
    End Sub
    Public Sub setEqFutPortfolio(ByVal strEqFutName As String, ByVal strEqFutPort As String)
        If portfolio(cTypeEquityFuture).hasItem(strEqFutName) Then
            Dim cEqFut As clsTraderEquityFuture = portfolio(cTypeEquityFuture).item(strEqFutName)
            cEqFut.setPortfolio(strEqFutPort)
        End If
    End Sub
    Public Sub setFedFundFutPortfolio(ByVal strFedFundFutName As String, ByVal strFedFundFutPort As String)
        If portfolio(cTypeFedFundFuture).hasItem(strFedFundFutName) Then
            Dim cFedFundFut As clsTraderFedFundFuture = portfolio(cTypeFedFundFuture).item(strFedFundFutName)
            cFedFundFut.setPortfolio(strFedFundFutPort)
        End If
    End Sub
    Public Sub setDepositFutPortfolio(ByVal strDepositFutName As String, ByVal strDepositFutPort As String)
        If portfolio(cTypeDepositFuture).hasItem(strDepositFutName) Then
            Dim cDepositFut As clsTraderDepositFuture = portfolio(cTypeDepositFuture).item(strDepositFutName)
            cDepositFut.setPortfolio(strDepositFutPort)
        End If
    End Sub

    Public Sub setCommodityPortfolio(ByVal strCommodityName As String, ByVal strCommodityPort As String)
        If portfolio(cTypeCommodity).hasItem(strCommodityName) Then
            Dim cComm As clsTraderCommodity = portfolio(cTypeCommodity).item(strCommodityName)
            cComm.setPortfolio(strCommodityPort)
        End If
    End Sub
    Public Sub setCommodityFuturePortfolio(ByVal strCommodityFutureName As String, ByVal strCommodityFuturePort As String)
        If portfolio(cTypeCommodityFuture).hasItem(strCommodityFutureName) Then
            Dim cCommFut As clsTraderCommodityFuture = portfolio(cTypeCommodityFuture).item(strCommodityFutureName)
            cCommFut.setPortfolio(strCommodityFuturePort)
        End If
    End Sub
    Public Sub setCommodityOptionPortfolio(ByVal strCommodityOptionName As String, ByVal strCommodityOptionPort As String)
        If portfolio(cTypeCommodityOption).hasItem(strCommodityOptionName) Then
            Dim cCommOpt As clsTraderCommodityOption = portfolio(cTypeCommodityOption).item(strCommodityOptionName)
            cCommOpt.setPortfolio(strCommodityOptionPort)
        End If
    End Sub

    ''' <summary>
    ''' Writes this currency's row captions into column iCol of the trade grid, in the same row
    ''' layout that showTradeWindow2 fills with values. It then paints every row of that column
    ''' with secColor.
    ''' </summary>
    Public Sub showTradeWindow2Labels(ByVal iCol As Integer, ByVal secColor As Color)
        ' The column count is widened so that index iCol exists. Rows are raised to at least
        ' 10, since captions are written down to row 9.
        If frmClient.grdTrade.Cols < iCol + 1 Then frmClient.grdTrade.Cols = iCol + 1
        With frmClient.grdTrade
            If .Cols < iCol + 1 Then .Cols = iCol + 1
            If .Rows < 10 Then .Rows = 10
            .set_TextMatrix(0, iCol, myName)
            .set_TextMatrix(cGridCashPosition, iCol, "Cash Position")
            .set_TextMatrix(cGridCashBorrowed, iCol, "Cash Borrowed")
            .set_TextMatrix(cGridCreditLeft, iCol, "Credit Remaining")
            .set_TextMatrix(cGridBuyVWAP, iCol, "Buy VWAP")
            .set_TextMatrix(cGridSellVWAP, iCol, "Sell VWAP")
            .set_TextMatrix(cGridBuyVolume, iCol, "Buy Volume")
            .set_TextMatrix(cGridSellVolume, iCol, "Sell Volume")
            .set_TextMatrix(cGridBorrRate, iCol, "Borrowing Rate")
            .set_TextMatrix(cGridLendRate, iCol, "Lending Rate")
            ' Setting Col and then each Row selects one cell at a time, because CellBackColor
            ' applies to the current cell only.
            .Col = iCol
            Dim Row As Integer
            For Row = 0 To .Rows - 1
                .Row = Row
                .CellBackColor = secColor
            Next
        End With
    End Sub
    ''' <summary>
    ''' Reads the market rate from column 8 of this currency's security row and then applies any
    ''' user override. It requires myName to be present in securities.
    ''' </summary>
    Public Function getRiskFree() As Single
        Dim tickerRow As Integer = securities.item(myName).secRow
        myRiskFree = myToSingle(mtrxSecurity(tickerRow, 8))
        overrideSupport()
        Return myRiskFree
    End Function
    ''' <summary>
    ''' Reloads the risk-free rate from column 8 first, because the premium is measured against
    ''' it, then derives the premium. overrideSupport runs last, so user values for either field
    ''' replace the computed ones.
    ''' </summary>
    Public Function getEquityPremium() As Single
        Dim tickerRow As Integer = securities.item(myName).secRow
        myRiskFree = myToSingle(mtrxSecurity(tickerRow, 8))
        If "4.0.0.4".EndsWith("5") Then
            myEquityPremium = myToSingle(mtrxSecurity(tickerRow, 10))
        Else
            ' The benchmark is fetched from the stock bucket by myStockBenchMark, and its
            ' parameters are loaded before ER is read.
            Dim cStk As clsTraderStock = portfolio(cTypeStock).item(myStockBenchMark)
            cStk.setSecurityParameters(0)
            ' The premium is the benchmark's expected return over the risk-free rate. For
            ' example, ER 0.09 and risk-free 0.03 give 0.06.
            myEquityPremium = cStk.ER - myRiskFree
        End If
        overrideSupport()
        Return myEquityPremium
    End Function
    ''' <summary>
    ''' Fills column iCol of the trade grid with this currency's figures, using the same rows as
    ''' the captions. It returns the borrowed amount, which another currency's setMyTradeWindow
    ''' uses to decide whether paying this currency's credit line makes sense.
    ''' </summary>
    Public Function showTradeWindow2(ByVal iCol As Integer) As Single
        Dim tickerRow As Integer = securities.item(myName).secRow
        If frmClient.grdTrade.Cols < iCol + 1 Then frmClient.grdTrade.Cols = iCol + 1
        With frmClient.grdTrade
            If .Cols < iCol + 1 Then .Cols = iCol + 1
            If .Rows < 10 Then .Rows = 10
            .set_TextMatrix(0, iCol, myName)
            .set_TextMatrix(cGridCashPosition, iCol, FormatNumber(myCashPosition, 2))
            .set_TextMatrix(cGridCashBorrowed, iCol, FormatNumber(myCashBorrowed, 2))
            .set_TextMatrix(cGridCreditLeft, iCol, FormatNumber(myCreditLeft, 2))
            .set_TextMatrix(cGridBuyVWAP, iCol, FormatNumber(myBuyVWAP, 5))
            .set_TextMatrix(cGridSellVWAP, iCol, FormatNumber(mySellVWAP, 5))
            .set_TextMatrix(cGridBuyVolume, iCol, FormatNumber(myBuyVolume, 2))
            .set_TextMatrix(cGridSellVolume, iCol, FormatNumber(mySellVolume, 2))
            ' The borrowing and lending rates come from columns 6 and 7 of the security row
            ' and are stored as fractions. They are shown as percentages with 4 decimals, so
            ' 0.0525 becomes "5.2500%" and negatives are shown in parentheses.
            Dim fVal As Single = myToSingle(mtrxSecurity(tickerRow, 6))
            .set_TextMatrix(cGridBorrRate, iCol, FormatNumber(fVal * 100, 4, TriState.True, TriState.True, TriState.True) & "%")
            fVal = myToSingle(mtrxSecurity(tickerRow, 7))
            .set_TextMatrix(cGridLendRate, iCol, FormatNumber(fVal * 100, 4, TriState.True, TriState.True, TriState.True) & "%")
        End With
        Return myCashBorrowed
    End Function
    ''' <summary>
    ''' Builds the trade view for when the selected ticker is a currency. It has a 10-row,
    ''' 2-column grid of this currency's figures, then optionally the market currency's figures
    ''' in column 2, then the list of order types. boolGridOnly stops after the grid.
    ''' </summary>
    Private Sub setMyTradeWindow(ByVal tickerRow As Integer, ByVal strSecName As String, ByVal secRow As Integer, ByVal boolGridOnly As Boolean)
        ' This procedure uses a grid approach to show trades that can be made
        Dim Row As Integer
        With frmClient.grdTrade
            ' The grid is reshaped to exactly 2 columns and 10 rows with no fixed rows. Any
            ' layout from a previous security is dropped.
            .Cols = 2
            .FixedRows = 0
            .Rows = 10
            .set_TextMatrix(cGridCashPosition, 0, "Cash Position")
            .set_TextMatrix(cGridCashBorrowed, 0, "Cash Borrowed")
            .set_TextMatrix(cGridCreditLeft, 0, "Credit Remaining")
            .set_TextMatrix(cGridBuyVWAP, 0, "Buy VWAP")
            .set_TextMatrix(cGridSellVWAP, 0, "Sell VWAP")
            .set_TextMatrix(cGridBuyVolume, 0, "Buy Volume")
            .set_TextMatrix(cGridSellVolume, 0, "Sell Volume")
            .set_TextMatrix(cGridBorrRate, 0, "Borrowing Rate")
            .set_TextMatrix(cGridLendRate, 0, "Lending Rate")
            .Col = 0
            For Row = 0 To .Rows - 1
                .Row = Row
                ' Column 0 holds captions and is painted with the currency type's pie color,
                ' which ties it to the portfolio pie.
                .CellBackColor = getPieColor(cTypeCurrency)
            Next
            .set_TextMatrix(0, 1, myName)
            .set_TextMatrix(cGridCashPosition, 1, FormatNumber(myCashPosition, 2))
            .set_TextMatrix(cGridCashBorrowed, 1, FormatNumber(myCashBorrowed, 2))
            .set_TextMatrix(cGridCreditLeft, 1, FormatNumber(myCreditLeft, 2))
            .set_TextMatrix(cGridBuyVWAP, 1, FormatNumber(myBuyVWAP, 5))
            .set_TextMatrix(cGridSellVWAP, 1, FormatNumber(mySellVWAP, 5))
            .set_TextMatrix(cGridBuyVolume, 1, FormatNumber(myBuyVolume, 2))
            .set_TextMatrix(cGridSellVolume, 1, FormatNumber(mySellVolume, 2))
            ' Rates come from secRow, the security row of the selected name. Column 3 of
            ' mtrxTickers, by contrast, is read through tickerRow.
            Dim fVal As Single = myToSingle(mtrxSecurity(secRow, 6))
            .set_TextMatrix(cGridBorrRate, 1, FormatNumber(fVal * 100, 4, TriState.True, TriState.True, TriState.True) & "%")
            fVal = myToSingle(mtrxSecurity(secRow, 7))
            .set_TextMatrix(cGridLendRate, 1, FormatNumber(fVal * 100, 4, TriState.True, TriState.True, TriState.True) & "%")
        End With
        ' Determine which other currencies can be traded
        Dim mktCode As String = mtrxTickers(tickerRow, 3)
        Dim otherCash As Single
        ' Column 3 of the ticker row names the currency the ticker is quoted against. When it
        ' is another known currency, that currency's values go into column 2. Its borrowed
        ' amount is kept in otherCash for the "Pay credit line" item below.
        If currencies(mktCode) And mktCode <> myName Then
            Dim cCurr As clsTraderCurrency = currencies.item(mktCode)
            otherCash = cCurr.showTradeWindow2(2)
        End If
        ' boolGridOnly refreshes just the figures; the global boolDontResetTradeWindow also
        ' keeps the current order list and selection intact.
        If boolGridOnly Then Exit Sub
        If boolDontResetTradeWindow Then Exit Sub
        ' The Client reworks the trade components of the window for currencies
        frmClient.cmbOrderType.Items.Clear()
        ' Column 4 of the ticker row says whether trading is allowed. Only the exact value
        ' "no", in any case, blocks it.
        Dim tickerTraded As String = mtrxTickers(tickerRow, 4).ToLower
        Dim DontShowCashTrade As Integer
        Dim warningString As String
        ' For a blocked ticker the two cash trade items get itemData -1 and a warning text.
        ' Borrow and pay items are built regardless.
        If tickerTraded = "no" Then
            frmClient.lblSecTraded.Text = "Trading is not allowed in this ticker"
            frmClient.ToolTip1.SetToolTip(frmClient.lblOrderEntry, frmClient.lblSecTraded.Text)
            DontShowCashTrade = -1
            warningString = "This ticker cannot be traded"
        Else
            DontShowCashTrade = 0
            warningString = ""
        End If

        ' The first item is a prompt with the "selecttrade" descriptor. The final line selects
        ' it when nothing is selected, so the list never opens on a real order.
        Dim cPopupItem As New comboBoxItems
        cPopupItem.strItem = "Please select the trade..."
        cPopupItem.strDescriptor = "selecttrade"
        frmClient.cmbOrderType.Items.Add(cPopupItem)
        cPopupItem = New comboBoxItems
        ' Items carry the order descriptor in strDescriptor and the input caption in strLabel.
        ' itemData is 0 when usable, or -1 with an explanation in strExtraLabel.
        cPopupItem.strItem = "Borrow " & myName
        cPopupItem.strDescriptor = "borrowcredit"
        cPopupItem.strLabel = "Amount"
        cPopupItem.itemData = 0
        cPopupItem.strExtraLabel = ""
        frmClient.cmbOrderType.Items.Add(cPopupItem)
        cPopupItem = New comboBoxItems
        cPopupItem.strItem = "Pay " & myName & " Credit Line "
        cPopupItem.strDescriptor = "paycredit"
        cPopupItem.strLabel = "Amount"
        ' Paying down the credit line only gets itemData 0 when something is borrowed.
        ' Otherwise it is marked -1 with a message.
        If myCashBorrowed > 0 Then
            cPopupItem.itemData = 0
            cPopupItem.strExtraLabel = ""
        Else
            cPopupItem.itemData = -1
            cPopupItem.strExtraLabel = "You have not borrowed any money!"
        End If
        frmClient.cmbOrderType.Items.Add(cPopupItem)
        ' Borrowing, repaying and exchanging against the quote currency only make sense when
        ' the ticker's currency differs from this one, so these four items are skipped for a
        ' self-quoted ticker.
        If mktCode <> myName Then
            cPopupItem = New comboBoxItems
            cPopupItem.strItem = "Borrow " & mktCode
            cPopupItem.strDescriptor = "borrowother"
            cPopupItem.strLabel = "Amount"
            cPopupItem.itemData = 0
            cPopupItem.strExtraLabel = ""
            frmClient.cmbOrderType.Items.Add(cPopupItem)
            cPopupItem = New comboBoxItems
            cPopupItem.strItem = "Pay " & mktCode & " Credit Line "
            cPopupItem.strDescriptor = "paycreditother"
            cPopupItem.strLabel = "Amount"
            ' otherCash is the other currency's myCashBorrowed, returned by its
            ' showTradeWindow2. It stays 0 when mktCode is not a known currency, which marks
            ' the item -1.
            If otherCash > 0 Then
                cPopupItem.itemData = 0
                cPopupItem.strExtraLabel = ""
            Else
                cPopupItem.itemData = -1
                cPopupItem.strExtraLabel = "You have not borrowed any money!"
            End If
            frmClient.cmbOrderType.Items.Add(cPopupItem)
            cPopupItem = New comboBoxItems
            ' "cashbuy" and "cashsell" are the only order types checkValidAutoTradeOrder
            ' accepts for the currency itself.
            cPopupItem.strItem = "Buy " & myName & "/Sell " & mktCode
            cPopupItem.strDescriptor = "cashbuy"
            cPopupItem.strLabel = "Qty to Buy"
            cPopupItem.itemData = DontShowCashTrade
            cPopupItem.strExtraLabel = warningString
            frmClient.cmbOrderType.Items.Add(cPopupItem)

            cPopupItem = New comboBoxItems
            cPopupItem.strItem = "Sell " & myName & "/Buy " & mktCode
            cPopupItem.strDescriptor = "cashsell"
            cPopupItem.strLabel = "Qty to Sell"
            cPopupItem.itemData = DontShowCashTrade
            cPopupItem.strExtraLabel = warningString
            frmClient.cmbOrderType.Items.Add(cPopupItem)
        End If
        If frmClient.cmbOrderType.SelectedIndex = -1 Then frmClient.cmbOrderType.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Entry point for showing trade choices for any security held in this currency. Currency
    ''' tickers get this class's own view. Other types are handed to the holding with their pie
    ''' color, and then the quote currency's captions and values are added in columns 2 and 3.
    ''' Unknown or unheld names leave the window untouched.
    ''' </summary>
    Public Sub setTradeWindow(ByVal tickerRow As Integer, ByVal strSecName As String, ByVal boolGridOnly As Boolean)
        If securities.Contains(strSecName) Then
            Dim secTyp As Integer = securities.item(strSecName).secType
            secTyp = portType(secTyp)
            Dim secRow As Integer = securities.item(strSecName).secRow
            Select Case secTyp
                ' A currency ticker returns right after its own view, so the portfolio checks
                ' below never run for it. That path also works before any security has been
                ' added.
                Case cTypeCurrency
                    setMyTradeWindow(tickerRow, strSecName, secRow, boolGridOnly)
                    Return
            End Select
            If portfolio Is Nothing Then Exit Sub
            If portfolio(secTyp).Count > 0 Then
                If portfolio(secTyp).hasItem(strSecName) Then
                    Select Case secTyp
                        Case cTypeStock
                            Dim cStock As clsTraderStock = portfolio(secTyp).item(strSecName)
                            cStock.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeEquityOption
                            Dim cOpt As clsTraderEquityOption = portfolio(secTyp).item(strSecName)
                            cOpt.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeEquityFuture
                            Dim cFut As clsTraderEquityFuture = portfolio(secTyp).item(strSecName)
                            cFut.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeDepositFuture
                            Dim cFut As clsTraderDepositFuture = portfolio(secTyp).item(strSecName)
                            cFut.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeFedFundFuture
                            Dim cFut As clsTraderFedFundFuture = portfolio(secTyp).item(strSecName)
                            cFut.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeBond
                            Dim cBond As clsTraderBond = portfolio(secTyp).item(strSecName)
                            cBond.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeCurrencyFuture
                            Dim cFut As clsTraderCurrencyFuture = portfolio(secTyp).item(strSecName)
                            cFut.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeCurrencyOption
                            Dim cOpt As clsTraderCurrencyOption = portfolio(secTyp).item(strSecName)
                            cOpt.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeCommodity
                            Dim cComm As clsTraderCommodity = portfolio(secTyp).item(strSecName)
                            cComm.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeCommodityFuture
                            Dim cFut As clsTraderCommodityFuture = portfolio(secTyp).item(strSecName)
                            cFut.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                        Case cTypeCommodityOption
                            Dim cOpt As clsTraderCommodityOption = portfolio(secTyp).item(strSecName)
                            cOpt.setTradeWindow(tickerRow, secRow, getPieColor(secTyp), boolGridOnly)
                    End Select
                    ' Unlike setMyTradeWindow, this step has no check against myName, so a
                    ' security quoted in this same currency still shows this currency's
                    ' figures in columns 2 and 3.
                    Dim mktCode As String = mtrxTickers(tickerRow, 3)
                    If currencies(mktCode) Then
                        Dim cCurr As clsTraderCurrency = currencies.item(mktCode)
                        cCurr.showTradeWindow2Labels(2, securities.item(mktCode).secColor)
                        cCurr.showTradeWindow2(3)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This function, getPositionValue and getQty all report net cash (cash minus borrowed).
    ''' This keeps the currency consistent with the position-value interface of the other
    ''' holdings.
    ''' </summary>
    Public Function lastMarketValue() As Single
        Return myCashPosition - myCashBorrowed
    End Function
    Public Function getPositionValue() As Single
        Return myCashPosition - myCashBorrowed
    End Function
    Public Function getQty() As Single
        Return myCashPosition - myCashBorrowed
    End Function
    ''' <summary>
    ''' Converts an amount in this currency into the base currency at getBasePrice. For example,
    ''' 500 at a price of 0.8 gives 400. A missing quote that makes the price 0 makes the result
    ''' 0.
    ''' </summary>
    Public Function getBasePositionValue(ByVal foreignVal As Single) As Single
        Dim basePrice As Single = getBasePrice()
        Return foreignVal * basePrice
    End Function
    ''' <summary>
    ''' Returns the held security's price from the column index cCol. The result is 0 when the
    ''' name is not held under the mapped type.
    ''' </summary>
    Public Function getSecurityPrice(ByVal secType As Integer, ByVal strSecName As String, ByVal cCol As Integer) As Single
        secType = portType(secType)
        If portfolio(secType).hasItem(strSecName) Then
            Select Case secType
                Case cTypeStock
                    Dim stockPort As clsTraderStock = portfolio(secType).item(strSecName)
                    Return stockPort.getPrice(cCol)
                Case cTypeEquityOption
                    Dim eqOptPort As clsTraderEquityOption = portfolio(secType).item(strSecName)
                    Return eqOptPort.getPrice(cCol)
                Case cTypeEquityFuture
                    Dim eqfutPort As clsTraderEquityFuture = portfolio(secType).item(strSecName)
                    Return eqfutPort.getPrice(cCol)
                Case cTypeDepositFuture
                    Dim depositfutport As clsTraderDepositFuture = portfolio(secType).item(strSecName)
                    Return depositfutport.getPrice(cCol)
                Case cTypeFedFundFuture
                    Dim fedfundfutport As clsTraderFedFundFuture = portfolio(secType).item(strSecName)
                    Return fedfundfutport.getPrice(cCol)
                Case cTypeBond
                    Dim bondPort As clsTraderBond = portfolio(secType).item(strSecName)
                    Return bondPort.getPrice(cCol)
                Case cTypeCurrencyFuture
                    Dim currfutPort As clsTraderCurrencyFuture = portfolio(secType).item(strSecName)
                    Return currfutPort.getPrice(cCol)
                Case cTypeCurrencyOption
                    Dim currOptPort As clsTraderCurrencyOption = portfolio(secType).item(strSecName)
                    Return currOptPort.getPrice(cCol)
                Case cTypeCommodity
                    Dim commPort As clsTraderCommodity = portfolio(secType).item(strSecName)
                    Return commPort.getPrice(cCol)
                Case cTypeCommodityFuture
                    Dim commfutPort As clsTraderCommodityFuture = portfolio(secType).item(strSecName)
                    Return commfutPort.getPrice(cCol)
                Case cTypeCommodityOption
                    Dim commOptPort As clsTraderCommodityOption = portfolio(secType).item(strSecName)
                    Return commOptPort.getPrice(cCol)
            End Select
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Rate for converting one unit of this currency into the base currency. The base currency
    ''' itself returns 1. If getBaseMMTickerRow finds no money-market row (0), the result is
    ''' also 1, so values pass through unconverted. A last price of 0 or below returns 0.
    ''' </summary>
    Public Function getBasePrice() As Single
        If myName = myBaseCurrency Then
            Return 1
        End If
        Dim mrow As Integer
        Dim cVal As Single
        mrow = getBaseMMTickerRow(myBaseCurrency, myName)
        If mrow = 0 Then
            Return 1
        End If
        cVal = myToSingle(mtrxMktData(mrow, colLast))
        If cVal > 0 Then
            ' Which way the quote runs is decided by column 2 of the ticker row. When it names
            ' this currency the quote is inverted, so a last price of 1.25 gives 0.8;
            ' otherwise 1.25 is used as is.
            If mtrxTickers(mrow, 2) = myName Then
                Return 1.0 / cVal
            Else
                Return cVal
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Same conversion as getBasePrice, but it finds the quote through the security's own
    ''' MMTickerRow. It has no base-currency shortcut and falls through to the Single default 0
    ''' when any check fails.
    ''' </summary>
    Private Function getBasePriceOld() As Single
        If securities.Contains(myName) Then
            Dim cSec As clsTraderSecurity = securities.item(myName)
            If cSec.MMTickerRow > 0 Then
                Dim cVal As Single = myToSingle(mtrxMktData(cSec.MMTickerRow, colLast))
                If cVal > 0 Then
                    If mtrxTickers(cSec.MMTickerRow, 2) = myName Then
                        Return 1.0 / cVal
                    Else
                        Return cVal
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Sums net cash and every holding's value in this currency, without conversion to the base
    ''' currency. Futures contribute their position value plus their unrealized gain or loss.
    ''' Every other type contributes position value only. Each bucket is skipped when it is
    ''' Nothing or empty.
    ''' </summary>
    Public Function getTotalValue() As Single
        Dim fVal As Single = myCashPosition - myCashBorrowed
        If portfolio Is Nothing Then Return fVal
        Dim cStock As clsTraderStock
        Dim cEqOpt As clsTraderEquityOption
        Dim cEqFut As clsTraderEquityFuture
        Dim cDepositFut As clsTraderDepositFuture
        Dim cFedFundFut As clsTraderFedFundFuture
        Dim cBond As clsTraderBond
        Dim cCurrFut As clsTraderCurrencyFuture
        Dim cCurrOpt As clsTraderCurrencyOption
        Dim cComm As clsTraderCommodity
        Dim cCommFut As clsTraderCommodityFuture
        Dim cCommOpt As clsTraderCommodityOption
        If Not (portfolio(cTypeStock) Is Nothing) AndAlso portfolio(cTypeStock).Count > 0 Then
            For Each cStock In portfolio(cTypeStock).values
                fVal = fVal + cStock.getPositionValue()
            Next
        End If
        If Not (portfolio(cTypeEquityOption) Is Nothing) AndAlso portfolio(cTypeEquityOption).Count > 0 Then
            For Each cEqOpt In portfolio(cTypeEquityOption).values
                fVal = fVal + cEqOpt.getPositionValue()
            Next
        End If
        If Not (portfolio(cTypeEquityFuture) Is Nothing) AndAlso portfolio(cTypeEquityFuture).Count > 0 Then
            For Each cEqFut In portfolio(cTypeEquityFuture).values
                ' Equity, currency and commodity futures have setSecurityParameters(0) called
                ' before their values are read. Deposit and fed-fund futures below are valued
                ' without that step.
                cEqFut.setSecurityParameters(0)
                fVal = fVal + cEqFut.getPositionValue()
                fVal = fVal + cEqFut.unrealizedGainLoss()
            Next
        End If
        If Not (portfolio(cTypeDepositFuture) Is Nothing) AndAlso portfolio(cTypeDepositFuture).Count > 0 Then
            For Each cDepositFut In portfolio(cTypeDepositFuture).values
                fVal = fVal + cDepositFut.getPositionValue()
                fVal = fVal + cDepositFut.unrealizedGainLoss()
            Next
        End If
        If Not (portfolio(cTypeFedFundFuture) Is Nothing) AndAlso portfolio(cTypeFedFundFuture).Count > 0 Then
            For Each cFedFundFut In portfolio(cTypeFedFundFuture).values
                fVal = fVal + cFedFundFut.getPositionValue()
                fVal = fVal + cFedFundFut.unrealizedGainLoss()
            Next
        End If
        If Not (portfolio(cTypeBond) Is Nothing) AndAlso portfolio(cTypeBond).Count > 0 Then
            For Each cBond In portfolio(cTypeBond).values
                fVal = fVal + cBond.getPositionValue()
            Next
        End If
        If Not (portfolio(cTypeCurrencyFuture) Is Nothing) AndAlso portfolio(cTypeCurrencyFuture).Count > 0 Then
            For Each cCurrFut In portfolio(cTypeCurrencyFuture).values
                cCurrFut.setSecurityParameters(0)
                fVal = fVal + cCurrFut.getPositionValue()
                fVal = fVal + cCurrFut.unrealizedGainLoss()
            Next
        End If
        If Not (portfolio(cTypeCurrencyOption) Is Nothing) AndAlso portfolio(cTypeCurrencyOption).Count > 0 Then
            For Each cCurrOpt In portfolio(cTypeCurrencyOption).values
                fVal = fVal + cCurrOpt.getPositionValue()
            Next
        End If
        If Not (portfolio(cTypeCommodity) Is Nothing) AndAlso portfolio(cTypeCommodity).Count > 0 Then
            For Each cComm In portfolio(cTypeCommodity).values
                fVal = fVal + cComm.getPositionValue()
            Next
        End If
        If Not (portfolio(cTypeCommodityFuture) Is Nothing) AndAlso portfolio(cTypeCommodityFuture).Count > 0 Then
            For Each cCommFut In portfolio(cTypeCommodityFuture).values
                cCommFut.setSecurityParameters(0)
                fVal = fVal + cCommFut.getPositionValue()
                fVal = fVal + cCommFut.unrealizedGainLoss()
            Next
        End If
        If Not (portfolio(cTypeCommodityOption) Is Nothing) AndAlso portfolio(cTypeCommodityOption).Count > 0 Then
            For Each cCommOpt In portfolio(cTypeCommodityOption).values
                fVal = fVal + cCommOpt.getPositionValue()
            Next
        End If
        Return fVal
    End Function
    ''' <summary>
    ''' Builds the summary grid and the portfolio pie. Row 0 holds headings and row 1 the net
    ''' cash. Each held type then takes two rows: one passed to its positionSummary and one
    ''' labelled with the type name. Type totals collected in aOption give the percentages, the
    ''' pie, and the closing totals rows.
    ''' </summary>
    Private Sub showPositionSummary()
        Dim typ As Integer
        Dim aOption As Object() = New Object(nSecTypes) {}
        Dim eng_val As Single
        Dim liab_val As Single

        ' Put the headings on the grid
        frmClient.grdDisplay.Rows = (nSecTypes * 2) + 3
        ' The column count is fixed at 13. The row count is a first estimate; the final line
        ' resizes the grid to the rows actually used.
        frmClient.grdDisplay.Cols = 13
        frmClient.grdDisplay.FixedRows = 1
        ' Initialize the pie data
        cDraw.initializePie(1 + nSecTypes)
        ' The pie is sized for every type plus one, and its slices are set through
        ' setPieDataColor with the type constant as the slice index.
        Dim Row As Integer = 0
        ' Use summary display
        ' Summarize the currency for each security

        frmClient.grdDisplay.set_TextMatrix(Row, 1, "Net Worth")
        frmClient.grdDisplay.set_TextMatrix(Row, 2, "Assets")
        frmClient.grdDisplay.set_TextMatrix(Row, 3, "Liabilities")
        frmClient.grdDisplay.set_TextMatrix(Row, 4, "% of Total")
        frmClient.grdDisplay.set_TextMatrix(Row, 5, "Cash on Hand")
        frmClient.grdDisplay.set_TextMatrix(Row, 6, "Borrowings")
        Row = Row + 1

        frmClient.grdDisplay.set_TextMatrix(Row, 0, myName)
        frmClient.grdDisplay.set_TextMatrix(Row, 1, FormatNumber(myCashPosition - myCashBorrowed, 2))
        frmClient.grdDisplay.set_TextMatrix(Row, 2, FormatNumber(myCashPosition, 2))
        frmClient.grdDisplay.set_TextMatrix(Row, 3, FormatNumber(myCashBorrowed, 2))
        frmClient.grdDisplay.set_TextMatrix(Row, 5, FormatNumber(myCashPosition, 2))
        frmClient.grdDisplay.set_TextMatrix(Row, 6, FormatNumber(myCashBorrowed, 2))
        ' The cash slice uses net cash, so heavy borrowing can make this slice zero or
        ' negative.
        cDraw.setPieDataColor(cTypeCurrency, myCashPosition - myCashBorrowed, getPieColor(cTypeCurrency), myName)
        frmClient.grdDisplay.Row = Row
        frmClient.grdDisplay.Col = 0
        frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCurrency)

        ' aOption holds each type's net contribution, indexed by type constant. Index 0 is
        ' later reused for the grand total.
        aOption(cTypeCurrency) = myCashPosition - myCashBorrowed
        eng_val = myCashPosition
        liab_val = myCashBorrowed
        ' With no holdings the grid is cut back to the heading and cash rows, and neither the
        ' percentages nor the pie are produced.
        If portfolio Is Nothing Then
            frmClient.grdDisplay.Rows = Row + 1
            Exit Sub
        End If
        ' Each block needs the bucket to be allocated, which is guaranteed once portfolio
        ' exists because addSecurity fills every slot.
        If portfolio(cTypeStock).Count > 0 Then
            Row = Row + 1
            ' A new empty instance is used only to run positionSummary over the whole stock
            ' list. The held stocks themselves are not touched through it.
            Dim cStock As New clsTraderStock
            ' eng_val and liab_val start from the cash figures and are passed through every
            ' positionSummary. The totals row reports whatever they hold after the last type.
            aOption(cTypeStock) = cStock.positionSummary(Row, portfolio(cTypeStock), eng_val, liab_val)
            ' After positionSummary the row moves down once more, so the type caption and
            ' color go on the second row of the pair.
            Row = Row + 1
            cDraw.setPieDataColor(cTypeStock, aOption(cTypeStock), getPieColor(cTypeStock), "Stocks")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeStock)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Stocks")
        End If
        If portfolio(cTypeEquityOption).Count > 0 Then
            Row = Row + 1
            Dim cEqOpt As New clsTraderEquityOption
            aOption(cTypeEquityOption) = cEqOpt.positionSummary(Row, portfolio(cTypeEquityOption), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeEquityOption, aOption(cTypeEquityOption), getPieColor(cTypeEquityOption), "Equity Options")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeEquityOption)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Equity Options")
        End If
        If portfolio(cTypeEquityFuture).Count > 0 Then
            Row = Row + 1
            Dim cEqFut As New clsTraderEquityFuture
            aOption(cTypeEquityFuture) = cEqFut.positionSummary(Row, portfolio(cTypeEquityFuture), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeEquityFuture, aOption(cTypeEquityFuture), getPieColor(cTypeEquityFuture), "Equity Futures")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeEquityFuture)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Equity Futures")
        End If
        If portfolio(cTypeDepositFuture).Count > 0 Then
            Row = Row + 1
            Dim cDepositFut As New clsTraderDepositFuture
            aOption(cTypeDepositFuture) = cDepositFut.positionSummary(Row, portfolio(cTypeDepositFuture), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeDepositFuture, aOption(cTypeDepositFuture), getPieColor(cTypeDepositFuture), "Deposit Futures")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeDepositFuture)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Deposit Futures")
        End If
        If portfolio(cTypeFedFundFuture).Count > 0 Then
            Row = Row + 1
            Dim cFedFundFut As New clsTraderFedFundFuture
            aOption(cTypeFedFundFuture) = cFedFundFut.positionSummary(Row, portfolio(cTypeFedFundFuture), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeFedFundFuture, aOption(cTypeFedFundFuture), getPieColor(cTypeFedFundFuture), "Fed Funds Futures")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeFedFundFuture)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Fed Funds Futures")
        End If
        If portfolio(cTypeBond).Count > 0 Then
            Row = Row + 1
            Dim cBond As New clsTraderBond
            aOption(cTypeBond) = cBond.positionSummary(Row, portfolio(cTypeBond), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeBond, aOption(cTypeBond), getPieColor(cTypeBond), "Bonds")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeBond)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Bonds")
        End If
        If portfolio(cTypeCurrencyFuture).Count > 0 Then
            Row = Row + 1
            Dim cCurrFut As New clsTraderCurrencyFuture
            aOption(cTypeCurrencyFuture) = cCurrFut.positionSummary(Row, portfolio(cTypeCurrencyFuture), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeCurrencyFuture, aOption(cTypeCurrencyFuture), getPieColor(cTypeCurrencyFuture), "Currency Futures")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCurrencyFuture)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Currency Futures")
        End If
        If portfolio(cTypeCurrencyOption).Count > 0 Then
            Row = Row + 1
            Dim cCurrOpt As New clsTraderCurrencyOption
            aOption(cTypeCurrencyOption) = cCurrOpt.positionSummary(Row, portfolio(cTypeCurrencyOption), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeCurrencyOption, aOption(cTypeCurrencyOption), getPieColor(cTypeCurrencyOption), "Currency Options")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCurrencyOption)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Currency Options")
        End If
        If portfolio(cTypeCommodity).Count > 0 Then
            Row = Row + 1
            Dim cComm As New clsTraderCommodity
            aOption(cTypeCommodity) = cComm.positionSummary(Row, portfolio(cTypeCommodity), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeCommodity, aOption(cTypeCommodity), getPieColor(cTypeCommodity), "Commodities")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCommodity)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Commodities")
        End If
        If portfolio(cTypeCommodityFuture).Count > 0 Then
            Row = Row + 1
            Dim cCommFut As New clsTraderCommodityFuture
            aOption(cTypeCommodityFuture) = cCommFut.positionSummary(Row, portfolio(cTypeCommodityFuture), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeCommodityFuture, aOption(cTypeCommodityFuture), getPieColor(cTypeCommodityFuture), "Commodity Futures")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCommodityFuture)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Commodity Futures")
        End If
        If portfolio(cTypeCommodityOption).Count > 0 Then
            Row = Row + 1
            Dim cCommOpt As New clsTraderCommodityOption
            aOption(cTypeCommodityOption) = cCommOpt.positionSummary(Row, portfolio(cTypeCommodityOption), eng_val, liab_val)
            Row = Row + 1
            cDraw.setPieDataColor(cTypeCommodityOption, aOption(cTypeCommodityOption), getPieColor(cTypeCommodityOption), "Commodity Options")
            frmClient.grdDisplay.Row = Row
            frmClient.grdDisplay.Col = 0
            frmClient.grdDisplay.CellBackColor = getPieColor(cTypeCommodityOption)
            frmClient.grdDisplay.set_TextMatrix(Row, 0, "Commodity Options")
        End If
        ' The grand total is the sum of every type's contribution, including cash at its type
        ' index.
        aOption(0) = 0
        For typ = 1 To nSecTypes
            aOption(0) = aOption(0) + aOption(typ)
        Next
        ' Percentages and the pie are only produced for a positive total. That avoids dividing
        ' by zero and skips charting a net-negative portfolio.
        If aOption(0) > 0 Then
            Row = 1
            frmClient.grdDisplay.set_TextMatrix(Row, 4, FormatNumber((myCashPosition - myCashBorrowed) * 100 / aOption(0), 2) & " %")
            ' The percent loop steps two rows per held type in ascending type-constant order,
            ' starting from the cash row 1. For example, the first held type's percentage
            ' lands on row 3, its caption row. The display blocks above must therefore stay in
            ' the same order as the type constants, or percentages will land beside the wrong
            ' captions.
            For typ = 2 To nSecTypes
                If portfolio(typ).Count > 0 Then
                    Row = Row + 2
                    frmClient.grdDisplay.set_TextMatrix(Row, 4, FormatNumber(aOption(typ) * 100 / aOption(0), 2) & " %")
                End If
            Next
            ' The pie is drawn into a separate picture box, not the grid.
            cDraw.drawPie(frmClient.pBoxPortfolio)
        End If
        ' The totals heading goes one row below the last used row, and the figures go in the
        ' row after it. The grid is then trimmed to end there.
        Row = Row + 1
        frmClient.grdDisplay.set_TextMatrix(Row, 1, "Net Worth")
        frmClient.grdDisplay.set_TextMatrix(Row, 2, "Assets")
        frmClient.grdDisplay.set_TextMatrix(Row, 3, "Liabilities")
        frmClient.grdDisplay.set_TextMatrix(Row + 1, 0, "Total")
        frmClient.grdDisplay.set_TextMatrix(Row + 1, 1, FormatNumber(aOption(0), 2))
        frmClient.grdDisplay.set_TextMatrix(Row + 1, 2, FormatNumber(eng_val, 2))
        frmClient.grdDisplay.set_TextMatrix(Row + 1, 3, FormatNumber(liab_val, 2))

        frmClient.grdDisplay.Rows = Row + 2
    End Sub
    ''' <summary>
    ''' Writes a heading row and a value row for this currency starting at iRowStart. The grid
    ''' grows to fit, and grdRows and grdCols are updated for the callers. iRowStart then
    ''' advances so the next section in showPosition starts below.
    ''' </summary>
    Private Sub showCashPosition(ByRef iRowStart As Integer, ByRef grdRows As Integer, _
            ByRef grdCols As Integer, ByVal clr As Color)
        ' The grid only ever grows here. The ByRef counters keep showPosition's view of the
        ' grid size in step with the real grid.
        If grdRows < iRowStart + 2 Then
            frmClient.grdDisplay.Rows = iRowStart + 2
            grdRows = iRowStart + 2
        End If
        If grdCols < 8 Then
            frmClient.grdDisplay.Cols = 8
            grdCols = 8
        End If

        frmClient.grdDisplay.set_TextMatrix(iRowStart, 0, "Currency")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 1, "Amount Available")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 2, "Borrowed")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 3, "Credit Left")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 4, "Buy VWAP")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 5, "Sell VWAP")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 6, "Buy Volume")
        frmClient.grdDisplay.set_TextMatrix(iRowStart, 7, "Sell Volume")
        frmClient.grdDisplay.Row = iRowStart
        frmClient.grdDisplay.Col = 0
        frmClient.grdDisplay.CellBackColor = clr

        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 0, myName)
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 1, FormatNumber(myCashPosition, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 2, FormatNumber(myCashBorrowed, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 3, FormatNumber(myCreditLeft, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 4, FormatNumber(myBuyVWAP, 5))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 5, FormatNumber(mySellVWAP, 5))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 6, FormatNumber(myBuyVolume, 2))
        frmClient.grdDisplay.set_TextMatrix(iRowStart + 1, 7, FormatNumber(mySellVolume, 2))
        ' The next section starts one row after the current row count. For example, starting
        ' at row 1 with an empty grid raises Rows to 3 and moves iRowStart to 4, leaving a
        ' blank row between sections.
        iRowStart = grdRows + 1
    End Sub
    ''' <summary>
    ''' Adds one position-view choice for cash, and one for each other type that holds anything.
    ''' The type entries carry the type constant as itemData. This method does not clear
    ''' cmbPosition.
    ''' </summary>
    Public Sub addPositionItems()
        ' Add the currency position to the item list
        Dim cPopupItem As New comboBoxItems
        ' The cash entry always appears, even before any security is added.
        cPopupItem.strItem = strSecNames(cTypeCurrency)
        cPopupItem.itemData = cTypeCurrency
        frmClient.cmbPosition.Items.Add(cPopupItem)
        If portfolio Is Nothing Then Exit Sub
        Dim secType As Integer
        For secType = 1 To nSecTypes
            ' Empty types are left out, so the list only offers views that have rows to show.
            If secType <> cTypeCurrency AndAlso portfolio(secType).Count > 0 Then
                cPopupItem = New comboBoxItems
                cPopupItem.strItem = strSecNames(secType)
                cPopupItem.itemData = secType
                frmClient.cmbPosition.Items.Add(cPopupItem)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes the valuation tutor's parameters only if showTutor has already opened it.
    ''' </summary>
    Public Sub resetValTutor()
        If myValuationTutor Is Nothing Then Exit Sub
        myValuationTutor.resetParameters()
    End Sub
    ''' <summary>
    ''' Reloads the CAPM tutor with current stock figures using the reset calls, then
    ''' recalculates. The benchmark row gets its return, volatility, risk-free rate and premium.
    ''' Tradable non-index stocks get return, volatility and beta, and all other stocks are left
    ''' out. It does nothing if the tutor was never opened, and it assumes stocks are present.
    ''' </summary>
    Public Sub resetCAPMTutor()
        If myCAPMTutor Is Nothing Then Exit Sub
        ' Get my stock positions
        Dim cStock As clsTraderStock, secRow As Integer, iRow As Integer
        Dim rFree As Single, vPrem As Single
        ' setSecurityParameters(0) runs on each stock before ER, vol or beta are read, as it
        ' does in showTutor.
        For Each cStock In portfolio(cTypeStock).values
            cStock.setSecurityParameters(0)
            If cStock.secName = myStockBenchMark Then
                secRow = securities.item(myName).secRow
                rFree = getRiskFree()
                vPrem = getEquityPremium()
                ' set the index behaviour
                myCAPMTutor.resetIndexData(cStock.secName, cStock.ER, cStock.vol, _
                    rFree, vPrem)
            ElseIf cStock.tradeAllowed And Not cStock.isIndex Then
                ' Populate with index information (or criteria)
                myCAPMTutor.resetItemData(cStock.secName, cStock.ER, cStock.vol, _
                    cStock.beta)
            End If
        Next
        ' reCalc runs once after all rows are reset rather than per stock.
        myCAPMTutor.reCalc()
    End Sub
    ''' <summary>
    ''' Opens one of the tutor windows for this currency's stocks. "CAPMTutor" fills the CAPM
    ''' tutor as resetCAPMTutor does, but with the set calls. "DivModel" and "FCFEModel" share
    ''' one valuation window with different model types. Other item names do nothing.
    ''' </summary>
    Public Sub showTutor(ByVal strItem As String, ByVal strStockName As String)
        Dim cStock As clsTraderStock, secRow As Integer, iRow As Integer
        Dim rFree As Single, vPrem As Single
        Select Case strItem
            Case "CAPMTutor"
                ' Each choice first requires at least one stock in this currency; otherwise a
                ' red message is shown and no window opens.
                If portfolio Is Nothing OrElse portfolio(cTypeStock) Is Nothing OrElse portfolio(cTypeStock).Count = 0 Then
                    traderMsgBox("There are no stocks defined for currency " & myName, Color.Red)
                    Exit Sub
                End If
                ' The CAPM form is created once and re-initialized with this currency's name
                ' on every call, so reopening rebuilds its contents.
                If myCAPMTutor Is Nothing Then myCAPMTutor = New frmCAPMTutor
                myCAPMTutor.initialize(myName)
                ' Get my stock positions
                For Each cStock In portfolio(cTypeStock).values
                    ' Parameters are loaded on each stock before ER, vol and beta are read.
                    ' The benchmark is matched by exact name with myStockBenchMark.
                    cStock.setSecurityParameters(0)
                    If cStock.secName = myStockBenchMark Then
                        secRow = securities.item(myName).secRow
                        rFree = getRiskFree()
                        vPrem = getEquityPremium()
                        ' set the index behaviour
                        myCAPMTutor.setIndexData(cStock.secName, cStock.ER, cStock.vol, _
                            rFree, vPrem)
                    ElseIf cStock.tradeAllowed And Not cStock.isIndex Then
                        ' Populate with index information (or criteria)
                        myCAPMTutor.setItemData(cStock.secName, cStock.ER, cStock.vol, _
                            cStock.beta)
                    End If
                Next
                ' The display is set up only after every row has been supplied, and a
                ' minimized window is restored before it is shown and activated.
                myCAPMTutor.setUpDisplay()
                If myCAPMTutor.WindowState = FormWindowState.Minimized Then _
                    myCAPMTutor.WindowState = FormWindowState.Normal
                myCAPMTutor.Show()
                myCAPMTutor.Activate()

            ' The dividend and FCFE choices reuse the same valuation form. The model type is
            ' set before initialize, so the form is built for the chosen model with
            ' strStockName as its stock.
            Case "DivModel"
                If portfolio Is Nothing OrElse portfolio(cTypeStock) Is Nothing OrElse portfolio(cTypeStock).Count = 0 Then
                    traderMsgBox("There are no stocks defined for currency " & myName, Color.Red)
                    Exit Sub
                End If
                ' Bring up the valuation tutor
                If myValuationTutor Is Nothing Then myValuationTutor = New frmGARRERIAValuation
                myValuationTutor.setModelType("div")
                myValuationTutor.initialize(portfolio(cTypeStock), strStockName)
                If myValuationTutor.WindowState = FormWindowState.Minimized Then _
                    myValuationTutor.WindowState = FormWindowState.Normal
                myValuationTutor.Show()
                myValuationTutor.Activate()

            Case "FCFEModel"
                If portfolio Is Nothing OrElse portfolio(cTypeStock) Is Nothing OrElse portfolio(cTypeStock).Count = 0 Then
                    traderMsgBox("There are no stocks defined for currency " & myName, Color.Red)
                    Exit Sub
                End If
                ' Bring up the valuation tutor
                If myValuationTutor Is Nothing Then myValuationTutor = New frmGARRERIAValuation
                myValuationTutor.setModelType("fcfe")
                myValuationTutor.initialize(portfolio(cTypeStock), strStockName)
                If myValuationTutor.WindowState = FormWindowState.Minimized Then _
                    myValuationTutor.WindowState = FormWindowState.Normal
                myValuationTutor.Show()
                myValuationTutor.Activate()

        End Select

    End Sub
    ''' <summary>
    ''' Adds analytics menu entries for every held type except commodity, currency, index and
    ''' ETF. Stocks get one entry per enabled model flag. Equity options get six fixed entries,
    ''' and other types get a generic "Analytics" entry. Each entry's itemData is the type that
    ''' showAnalytics switches on, and its text is what showAnalytics matches.
    ''' </summary>
    Public Sub addAnalyticItems()
        Dim eqDerivVaRFlag, eqFutHedgeFlag As Boolean
        Dim cPopupItem As New comboBoxItems
        If portfolio Is Nothing Then Exit Sub
        Dim secType As Integer
        For secType = 1 To nSecTypes
            ' Commodities, currency, index and ETF never get entries. Index and ETF holdings
            ' are covered through the stock entries because portType maps them to stocks.
            If secType <> cTypeCommodity AndAlso secType <> cTypeCurrency _
                    AndAlso secType <> cTypeIndex AndAlso secType <> cTypeETF _
                    AndAlso portfolio(secType).Count > 0 Then
                If secType = cTypeStock Then
                    ' Each stock model family is gated by its own global flag, so the menu
                    ' shows only the models enabled elsewhere.
                    If boolIndexModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Index Model (CAPM)"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Index Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Index Model (User)"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Index Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        ' Not testing for enough securities -- Covariances requires at least
                        ' two securities which requires four columns
                        cPopupItem = New comboBoxItems
                        ' The strItem texts must keep the wording that showAnalytics searches
                        ' for, such as "Covariances and Returns (CAPM)" and "Index Model".
                        ' Renaming one here breaks its dispatch.
                        cPopupItem.strItem = strSecNames(secType) & ": Covariances and Returns"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Covariances and Returns"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Covariances and Returns (CAPM)"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Covariances and Returns (CAPM)"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Long Short Analysis"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Long Short Analysis"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Backtest Portfolio"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Backtest Portfolio"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolDIV1Model Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Dividend Model: 1 Stage"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Dividend Model: 1 Stage"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolDIV2Model Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Dividend Model: 2 Stage"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Dividend Model: 2 Stage"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Implied Intrinsics: 2 Stage"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Implied Intrinsics: 2 Stage"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolFCFEModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": FCFE Model: 2 Stage"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "FCFE Model: 2 Stage"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolREModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Residual Earnings Model"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Residual Earnings Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolEGModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Abnormal Earnings Growth Model"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Abnormal Earnings Growth Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolMertonModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Merton Model"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Merton Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolAltmanModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": Altman Model"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "Altman Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If
                    If boolMCPMModel Then
                        cPopupItem = New comboBoxItems
                        cPopupItem.strItem = strSecNames(secType) & ": MCPM Model"
                        cPopupItem.itemData = secType
                        cPopupItem.strExtraLabel = "MCPM Model"
                        frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    End If

                ElseIf secType = cTypeEquityOption Then
                    ' Option entries differ only by "Portfolio", "By Underlying" or "Vol
                    ' Exposure", and by "Implied" or "User". showAnalytics splits on those
                    ' words, with "user" choosing the user-volatility variant.
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Portfolio Analytics (Implied)"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Portfolio Analytics (User)"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    ' Although HV is available only for equities or equity futures, distribution
                    ' for equities will require the quote file -- hence slower.  Also, market makers
                    ' may hold proprietary interest in market volatility (i.e. market makers likely to
                    ' deviate from the implied vol)
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Analytics (Implied) By Underlying"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Analytics (User) By Underlying"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Vol Exposure (Implied)"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Vol Exposure (User)"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                Else
                    ' Every other held type gets one generic entry. showAnalytics routes it by
                    ' type alone.
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = strSecNames(secType) & ": Analytics"
                    cPopupItem.itemData = secType
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                End If
                If secType = cTypeEquityOption Or secType = cTypeEquityFuture _
                        And Not eqDerivVaRFlag Then
                    ' The equity derivatives VaR and futures hedge entries carry cTypeStock as
                    ' itemData, so showAnalytics sends them through the stock branch. There
                    ' their lower-cased text is matched exactly. The flags record that each
                    ' shared entry has already been added.
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = "Equity Derivatives VaR"
                    cPopupItem.itemData = cTypeStock
                    cPopupItem.strExtraLabel = "eqderivvar"
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    eqDerivVaRFlag = True
                End If
                If secType = cTypeEquityFuture And Not eqFutHedgeFlag Then
                    cPopupItem = New comboBoxItems
                    cPopupItem.strItem = "Equity Futures Hedges"
                    cPopupItem.itemData = cTypeStock
                    cPopupItem.strExtraLabel = "futhedges"
                    frmClient.cmbAnalytics.Items.Add(cPopupItem)
                    eqFutHedgeFlag = True
                End If
            End If
        Next
        ' The first entry is selected once the list is built.
        frmClient.cmbAnalytics.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Total gain or loss on the currency at the current base price. The matched volume is
    ''' realized at the VWAP spread, and the unmatched remainder is valued against base price.
    ''' For example, buying 100 at 1.10 and selling 60 at 1.20 with base price 1.15 gives (0.10
    ''' × 60) + (40 × 0.05) = 8.
    ''' </summary>
    Private Function myGainLoss() As Single
        Dim basePrice As Single = getBasePrice()
        If myBuyVolume >= mySellVolume Then
            Return (mySellVWAP - myBuyVWAP) * mySellVolume + (myBuyVolume - mySellVolume) * (basePrice - myBuyVWAP)
        Else
            Return (mySellVWAP - myBuyVWAP) * myBuyVolume + (mySellVolume - myBuyVolume) * (mySellVWAP - basePrice)
        End If
    End Function
    ''' <summary>
    ''' Only the matched volume, the smaller of the two, is counted, at the difference between
    ''' sell and buy VWAP. For the example above that is 6. basePrice is fetched but not used in
    ''' this calculation.
    ''' </summary>
    Private Function realizedGainLoss() As Single
        Dim basePrice As Single = getBasePrice()
        If myBuyVolume >= mySellVolume Then
            Return (mySellVWAP - myBuyVWAP) * mySellVolume
        Else
            Return (mySellVWAP - myBuyVWAP) * myBuyVolume
        End If
    End Function
    ''' <summary>
    ''' The open part: excess buys are valued from buy VWAP up to base price, and excess sells
    ''' from sell VWAP down to it. For the example above, 40 × (1.15 − 1.10) = 2. Together with
    ''' realizedGainLoss this matches myGainLoss.
    ''' </summary>
    Private Function unrealizedGainLoss() As Single
        Dim basePrice As Single = getBasePrice()
        If myBuyVolume >= mySellVolume Then
            Return (myBuyVolume - mySellVolume) * (basePrice - myBuyVWAP)
        Else
            Return (mySellVolume - myBuyVolume) * (mySellVWAP - basePrice)
        End If
    End Function
    ''' <summary>
    ''' Switches the display grid between views by name. "Summary" shows the summary and pie,
    ''' and "allglobal" hands this currency's figures to showGlobalALL. "All" shows every held
    ''' type in one grid, and each other name shows that single section. Row, grdRows and
    ''' grdCols are threaded ByRef through the section writers so each section starts below the
    ''' previous one.
    ''' </summary>
    Public Sub showPosition(ByVal displayType As String)
        ' Show the currency position as a new row of the grid
        Dim typ As Integer
        Dim Row As Integer = 0
        Dim grdRows As Integer = 0
        Dim grdCols As Integer = 0
        ' Single-type views use compressed numbers. Only the "All" view turns compression off.
        Dim numCompress As Boolean = True
        Select Case displayType
            Case "Summary"
                showPositionSummary()
            Case "allglobal"
                ' The global view receives net cash, the three gain and loss figures, the
                ' current base price and the whole type array.
                showGlobalALL(myName, getPositionValue(), myGainLoss(), realizedGainLoss(), unrealizedGainLoss(), _
                    getBasePrice, portfolio)
            Case "All"
                ' "All" first runs the summary for its side effects, including the pie in its
                ' own picture box. It then clears the grid text and writes the detail sections
                ' from row 1.
                showPositionSummary()
                numCompress = False
                Row = 1
                frmClient.grdDisplay.Clear()
                ' Cash is written first, so every later section starts after the cash rows.
                showCashPosition(Row, grdRows, grdCols, getPieColor(cTypeCurrency))
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeStock).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeStock), Row, grdRows, grdCols, numCompress, "Stocks", getPieColor(cTypeStock))
                If portfolio(cTypeEquityFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeEquityFuture), Row, grdRows, grdCols, numCompress, "Equity Futures", getPieColor(cTypeEquityFuture))
                If portfolio(cTypeEquityOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeEquityOption), Row, grdRows, grdCols, numCompress, "Equity Options", getPieColor(cTypeEquityOption))
                If portfolio(cTypeDepositFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeDepositFuture), Row, grdRows, grdCols, numCompress, "Deposit Futures", getPieColor(cTypeDepositFuture))
                If portfolio(cTypeFedFundFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeFedFundFuture), Row, grdRows, grdCols, numCompress, "Fed Fund Futures", getPieColor(cTypeFedFundFuture))
                If portfolio(cTypeBond).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeBond), Row, grdRows, grdCols, numCompress, "Bonds", getPieColor(cTypeBond))
                If portfolio(cTypeCurrencyFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeCurrencyFuture), Row, grdRows, grdCols, numCompress, "Currency Futures", getPieColor(cTypeCurrencyFuture))
                If portfolio(cTypeCurrencyOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCurrencyOption), Row, grdRows, grdCols, numCompress, "Currency Options", getPieColor(cTypeCurrencyOption))
                If portfolio(cTypeCommodity).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCommodity), Row, grdRows, grdCols, numCompress, "Commodities", getPieColor(cTypeCommodity))
                If portfolio(cTypeCommodityFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeCommodityFuture), Row, grdRows, grdCols, numCompress, "Commodity Futures", getPieColor(cTypeCommodityFuture))
                If portfolio(cTypeCommodityOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCommodityOption), Row, grdRows, grdCols, numCompress, "Commodity Options", getPieColor(cTypeCommodityOption))
            Case "Cash"
                ' The single cash view starts at row 0 on a grid assumed to be empty, which
                ' showCashPosition grows as needed.
                showCashPosition(Row, grdRows, grdCols, getPieColor(cTypeCurrency))
            Case "Stocks"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeStock).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeStock), Row, grdRows, grdCols, numCompress, "Stocks", getPieColor(cTypeStock))
            Case "Equity Futures"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeEquityFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeEquityFuture), Row, grdRows, grdCols, numCompress, "Equity Futures", getPieColor(cTypeEquityFuture))
            Case "Equity Options"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeEquityOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeEquityOption), Row, grdRows, grdCols, numCompress, "Equity Options", getPieColor(cTypeEquityOption))
            Case "Deposit Futures"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeDepositFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeDepositFuture), Row, grdRows, grdCols, numCompress, "Deposit Futures", getPieColor(cTypeDepositFuture))
            Case "Fed Fund Futures"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeFedFundFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeFedFundFuture), Row, grdRows, grdCols, numCompress, "Fed Fund Futures", getPieColor(cTypeFedFundFuture))
            Case "Bonds"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeBond).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeBond), Row, grdRows, grdCols, numCompress, "Bonds", getPieColor(cTypeBond))
            Case "Currency Futures"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeCurrencyFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeCurrencyFuture), Row, grdRows, grdCols, numCompress, "Currency Futures", getPieColor(cTypeCurrencyFuture))
            Case "Currency Options"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeCurrencyOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCurrencyOption), Row, grdRows, grdCols, numCompress, "Currency Options", getPieColor(cTypeCurrencyOption))
            Case "Commodities"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeCommodity).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCommodity), Row, grdRows, grdCols, numCompress, "Commodities", getPieColor(cTypeCommodity))
            Case "Commodity Futures"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeCommodityFuture).Count > 0 Then _
                    showEquityFuturesPosition(portfolio(cTypeCommodityFuture), Row, grdRows, grdCols, numCompress, "Commodity Futures", getPieColor(cTypeCommodityFuture))
            Case "Commodity Options"
                If portfolio Is Nothing Then Exit Sub
                If portfolio(cTypeCommodityOption).Count > 0 Then _
                    showStocksPosition(portfolio(cTypeCommodityOption), Row, grdRows, grdCols, numCompress, "Commodity Options", getPieColor(cTypeCommodityOption))
        End Select
    End Sub

    ''' <summary>
    ''' Only stocks and types that map to stocks have detail analytics; other types are ignored.
    ''' The security name must exist in securities. The currency name is passed along as the
    ''' view's context.
    ''' </summary>
    Public Sub showAnalyticDetails(ByVal strAnalytic As String, ByVal strSecName As String, ByVal frm As Form)
        Dim typ As Integer = securities.item(strSecName).secType
        typ = portType(typ)
        If portfolio(typ).hasItem(strSecName) Then
            Select Case typ
                Case cTypeStock
                    Dim stockPort As clsTraderStock = portfolio(cTypeStock).item(strSecName)
                    stockPort.showAnalyticDetails(strAnalytic, frm, myName)
                    Exit Sub
            End Select
        End If
    End Sub
    ''' <summary>
    ''' For each group of commodity futures sharing the value in column 7 of their security
    ''' rows, this finds the contract with the earliest maturity that has not passed by server
    ''' time. It then stores that contract's name on every future in the group, or an empty
    ''' string when the group has no live contract.
    ''' </summary>
    Private Sub setShortestMaturity()
        ' only implemented for commodity futures
        If Not (portfolio(cTypeCommodityFuture) Is Nothing) Then
            If portfolio(cTypeCommodityFuture).Count = 0 Then Exit Sub
            ' The map is keyed by the group value and holds the best maturity so far with the
            ' contract name. Each replacement is a Remove followed by an Add.
            Dim dictMaturity As New Generic.Dictionary(Of String, KeyValuePair(Of Date, String))
            Dim cSec As clsTraderSecurity, cFut As clsTraderCommodityFuture, eqMMTicker As String, _
                thisMaturityString As String, thisKey As Date, thisMaturity As Date, _
                thisKVP, returnKVP As KeyValuePair(Of Date, String)
            For Each cFut In portfolio(cTypeCommodityFuture).values
                cSec = securities.item(cFut.secName)
                ' Column 7 groups the futures and column 9 holds the maturity text, which is
                ' parsed with the server culture.
                eqMMTicker = myToString(mtrxSecurity(cSec.secRow, 7))
                thisMaturityString = myToString(mtrxSecurity(cSec.secRow, 9))
                Try
                    ' An unparseable maturity is set one month before the local clock. The
                    ' live test then normally rejects it, so a bad date never becomes the
                    ' shortest maturity.
                    thisMaturity = myCDate(thisMaturityString, serverCultureInfo)
                Catch Err As Exception
                    thisKey = Now
                    thisMaturity = thisKey.AddMonths(-1)
                End Try
                ' A contract counts only if server time is not after its maturity. The first
                ' live contract in a group creates the entry, and a later one replaces it only
                ' when it matures earlier. For example, contracts 30 and 90 days out leave the
                ' 30-day one in the entry.
                If Not dictMaturity.ContainsKey(eqMMTicker) And _
                        myCDate(strServerTime, serverCultureInfo) <= thisMaturity Then
                    thisKVP = New Generic.KeyValuePair(Of Date, String)(thisMaturity, cSec.secName)
                    dictMaturity.Add(eqMMTicker, thisKVP)
                ElseIf dictMaturity.ContainsKey(eqMMTicker) And _
                        myCDate(strServerTime, serverCultureInfo) <= thisMaturity Then
                    returnKVP = dictMaturity.Item(eqMMTicker)
                    If returnKVP.Key > thisMaturity Then
                        dictMaturity.Remove(eqMMTicker)
                        thisKVP = New Generic.KeyValuePair(Of Date, String)(thisMaturity, cSec.secName)
                        dictMaturity.Add(eqMMTicker, thisKVP)
                    End If
                End If
            Next
            ' The second pass writes the result onto every future, including expired ones, so
            ' all members of a group point at the same contract.
            For Each cFut In portfolio(cTypeCommodityFuture).values
                cSec = securities.item(cFut.secName)
                eqMMTicker = myToString(mtrxSecurity(cSec.secRow, 7))
                If dictMaturity.ContainsKey(eqMMTicker) Then
                    returnKVP = dictMaturity.Item(eqMMTicker)
                    cFut.shortestMaturity = returnKVP.Value
                Else
                    cFut.shortestMaturity = ""
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the analytics view for a type and menu text. It maps the type through portType and
    ''' exits when nothing of that type is held. Stock and equity option entries are then told
    ''' apart by substrings of their lower-cased text, and every other type goes straight to its
    ''' analytics view.
    ''' </summary>
    Public Sub showAnalytics(ByVal displayType As String, ByVal itemType As Integer)
        If portfolio Is Nothing Then Exit Sub
        itemType = portType(itemType)
        If portfolio(itemType) Is Nothing Then Exit Sub
        If portfolio(itemType).Count = 0 Then Exit Sub
        Select Case itemType
            Case cTypeStock
                ' The two shared entries are matched by full text, because addAnalyticItems
                ' files both under the stock type.
                If displayType.ToLower = "equity derivatives var" Then
                    showEquityDerivVar(Me, portfolio(cTypeStock), portfolio(cTypeEquityOption), portfolio(cTypeEquityFuture))
                ElseIf displayType.ToLower = "equity futures hedges" Then
                    showEquityFutHedge(Me, portfolio(cTypeStock), portfolio(cTypeEquityFuture))
                ElseIf displayType.ToLower.Contains("Index Model".ToLower) Then
                    If displayType.ToLower.Contains("capm") Then
                        showStockAnalytics(portfolio(cTypeStock), myStockBenchMark, getRiskFree, _
                            getEquityPremium, True)
                    Else
                        showStockAnalytics(portfolio(cTypeStock), myStockBenchMark, getRiskFree, _
                            getEquityPremium, False)
                    End If
                ElseIf displayType.ToLower.EndsWith("Covariances and Returns (CAPM)".ToLower) Then
                    ' The CAPM covariance text is tested before the plain one, and both tests
                    ' use EndsWith, so the "(CAPM)" suffix decides which variant runs.
                    showMarkowitz(portfolio(cTypeStock), myStockBenchMark, getRiskFree, _
                        getEquityPremium, True)
                ElseIf displayType.ToLower.EndsWith("Covariances and Returns".ToLower) Then
                    showMarkowitz(portfolio(cTypeStock), myStockBenchMark, getRiskFree, _
                        getEquityPremium, False)
                ElseIf displayType.ToLower.Contains("Long Short Analysis".ToLower) Then
                    showLongShort(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("Backtest Portfolio".ToLower) Then
                    backTest(portfolio(cTypeStock), myStockBenchMark, getRiskFree)
                ElseIf displayType.ToLower.Contains("Residual Earnings Model".ToLower) Then
                    showAcctREModel(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("Abnormal Earnings Growth Model".ToLower) Then
                    showAcctEGModel(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("Dividend Model: 1 Stage".ToLower) Then
                    showStockDiv1Model(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("Dividend Model: 2 Stage".ToLower) Then
                    showStock2StageModel(portfolio(cTypeStock), True)
                ElseIf displayType.ToLower.Contains("Implied Intrinsics: 2 Stage".ToLower) Then
                    showStock2StageImplied(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("FCFE Model: 2 Stage".ToLower) Then
                    showStock2StageModel(portfolio(cTypeStock), False)
                ElseIf displayType.ToLower.Contains("Merton Model".ToLower) Then
                    showStockMertonModel(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("MCPM Model".ToLower) Then
                    showStockMCPM(portfolio(cTypeStock))
                ElseIf displayType.ToLower.Contains("Altman Model".ToLower) Then
                    showStockAltmanModel(portfolio(cTypeStock))
                End If
            ' Equity futures always get the same view, whatever the text.
            Case cTypeEquityFuture
                showEqFutAnalytics(portfolio(cTypeEquityFuture))
            Case cTypeEquityOption
                ' "portfolio" is tested first, then "underlying", then "exposure". The word
                ' "user" in the text selects the user-volatility variant; otherwise the
                ' implied one runs.
                If displayType.ToLower.Contains("portfolio") Then
                    If displayType.ToLower.Contains("user") Then
                        showEqOptAnalyticsPortfolio(portfolio(cTypeEquityOption), portfolio(cTypeStock), _
                                    portfolio(cTypeEquityFuture), False)
                    Else
                        showEqOptAnalyticsPortfolio(portfolio(cTypeEquityOption), portfolio(cTypeStock), _
                                    portfolio(cTypeEquityFuture), True)
                    End If
                ElseIf displayType.ToLower.Contains("underlying") Then
                    If displayType.ToLower.Contains("user") Then
                        showEqOptAnalytics(portfolio(cTypeEquityOption), portfolio(cTypeStock), False)
                    Else
                        showEqOptAnalytics(portfolio(cTypeEquityOption), portfolio(cTypeStock), True)
                    End If
                ElseIf displayType.ToLower.Contains("exposure") Then
                    If displayType.ToLower.Contains("user") Then
                        showEqOptVolExposure(portfolio(cTypeEquityOption), portfolio(cTypeStock), False)
                    Else
                        showEqOptVolExposure(portfolio(cTypeEquityOption), portfolio(cTypeStock), True)
                    End If
                End If

            Case cTypeDepositFuture
                showDepositFutAnalytics(portfolio(cTypeDepositFuture))
            Case cTypeFedFundFuture
                showFedFundFutAnalytics(portfolio(cTypeFedFundFuture))
            Case cTypeBond
                showBondAnalytics(portfolio(cTypeBond))
            Case cTypeCurrencyFuture
                showCurrFutAnalytics(portfolio(cTypeCurrencyFuture))
            Case cTypeCurrencyOption
                showCurrOptAnalytics(portfolio(cTypeCurrencyOption))
            ' Commodities have no analytics view, so this case does nothing.
            Case cTypeCommodity
            Case cTypeCommodityFuture
                ' The shortest maturity per group is refreshed just before the commodity
                ' futures view is shown.
                setShortestMaturity()
                showCommFutAnalytics(portfolio(cTypeCommodityFuture))
            Case cTypeCommodityOption
                showCommOptAnalytics(portfolio(cTypeCommodityOption))
        End Select
    End Sub
End Class
