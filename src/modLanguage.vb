''' <summary>
''' Members of a VB Module are shared and usable without qualification across the project. Each
''' field here therefore exists once for the whole program, and a language change made from one form
''' is seen by every other reader.
''' </summary>
Module modLanguage
''' <summary>
''' changeLanguage overwrites this with the lowercase name of the language it applied. Its starting
''' value of "english" does not fill any caption field, so the captions stay Nothing until
''' changeLanguage or a language sub runs.
''' </summary>
Public strNewLanguage As String = "english" 'New language entered by user on connection screen
''' <summary>
''' Query suffix that browserTranslate appends after the page address. changeLanguage clears it for
''' English and for unknown names, and sets it to a suffix ending in the target language code for
''' the other eight languages. It starts as Nothing, which VB's = operator treats as equal to "", so
''' no translation happens before the first changeLanguage call.
''' </summary>
Public strTranslatePath As String
'Translation of titles and captions
Public cLangLoginServer As String
Public cLangSelectserver As String
Public cLangIPserver As String
Public cLangPortNum As String
Public cLangTradName As String
Public cLangPassword As String
Public cLangLogin As String
Public cLangLogout As String
Public cLangNotConn As String
Public cLangTrade As String
Public cLangAssetAlloc As String
Public cLangTickDef As String
Public cLangSearchNames As String
Public cLangSearch As String
''' <summary>
''' Bid, Ask and Last are assigned side by side in every language sub, in the same order as declared
''' here.
''' </summary>
Public cLangBid As String
Public cLangAsk As String
Public cLangLast As String
Public cLangSectrade As String
Public cLangOrder As String
Public cLangSubmit As String
Public cLangSupport As String
Public cLangSelinput As String
Public cLangRead As String
Public cLangTest As String
Public cLangAccept As String
Public cLangClear As String
Public cLangList As String
Public cLangCopy As String
Public cLangSecnames As String
Public cLangLive As String
Public cLangAutotrade As String
Public cLangReadOrd As String
Public cLangTestOrd As String
Public cLangEnable As String
Public cLangDisable As String
Public cLangListvalid As String
Public cLangCopyvalid As String
Public cLangCopyTicker As String
Public cLangFile As String
Public cLangQuit As String
Public cLangToggle As String
Public cLangViewQuote As String
Public cLangDockQuote As String
Public cLangDupQuote As String
Public cLangViewWeb As String
Public cLangDockWeb As String
Public cLangSecDef As String
Public cLangTickerDef As String
Public cLangSessionHis As String
Public cLangTradHis As String
Public cLangPeforHis As String
Public cLangSecDefUpd As String
''' <summary>
''' cLangLimitnStop is distinct from cLangLimitStop further down; the two hold different texts in
''' every language sub.
''' </summary>
Public cLangLimitnStop As String
Public cLangTicker As String
Public cLangFindMatch As String
Public cLangListAllTickers As String
Public cLangPrice As String
Public cLangQuantity As String
Public cLangLimitStop As String
Public cLangSelectorder As String
''' <summary>
''' cLangLimitOrder and cLangStopOrder are the two order types named first in the cLangSelectorder
''' prompt.
''' </summary>
Public cLangLimitOrder As String
Public cLangStopOrder As String
''' <summary>
''' cLangCashBuy through cLangShortCover are the six trade types that the cLangSelectorder prompt
''' counts. Adding or removing one means updating that prompt text in every language sub.
''' </summary>
Public cLangCashBuy As String
Public cLangCashSell As String
Public cLangMarginBuy As String
Public cLangMarginSell As String
Public cLangShortsell As String
Public cLangShortCover As String
Public cLangSubmitNew As String
Public cLangDeleteexist As String
Public cLangModifyexist As String
Public cLangDeleteall As String
Public cLangDoubleclick As String
Public cLangRetOrder As String
Public cLangLastRetOrder As String
Public cLangOrderID As String
Public cLangOrdertype As String
Public cLangEdit As String
Public cLangCopySel As String
Public clangCopyAll As String
Public cLangOptions As String
Public cLangAlwaysVis As String
Public cLangHelp As String
Public cLangTradesLeft As String
Public cLangAnnounce As String
Public cLangRThelp As String
Public cLangAbout As String
''' <summary>
''' Only the hindi, german, dutch, japanese and chinese subs assign cLangQuotes, cLangReport and
''' cLangParam. After a switch to English, Spanish, French or Russian, these three still hold the
''' text of whichever of those five subs ran last, or Nothing if none did.
''' </summary>
Public cLangQuotes As String
Public cLangReport As String
Public cLangParam As String
''' <summary>
''' cLangCashPurchase through cLangSellOnMargin are a separate set from cLangCashBuy and its
''' neighbours. The language subs assign both sets independently, so their wording can differ within
''' one language.
''' </summary>
Public cLangCashPurchase As String
Public cLangQtyBuy As String
Public cLangCashSale As String
Public cLangQtySell As String
Public cLangMarginPurchase As String
Public cLangMarginSale As String
Public cLangBuyOnMargin As String
Public cLangSellOnMargin As String
''' <summary>
''' cLangQuoteSource, cLangPrevious and cLangChange are the last captions the language subs assign.
''' Not every sub assigns all three.
''' </summary>
Public cLangQuoteSource As String
Public cLangPrevious As String
Public cLangChange As String
''' <summary>
''' Returns the address a browser should open to see strURL through the translation service in the
''' currently selected language. With no translation active, the input comes back as is. Otherwise
''' any scheme prefix is dropped and the remainder is placed after the service address, followed by
''' strTranslatePath.
''' </summary>
Public Function browserTranslate(ByVal strURL As String) As String
    ' This branch is taken for English, for an unrecognised language, and before any
    ' changeLanguage call, because an empty or Nothing strTranslatePath equals "" here. In that
    ' case strURL is returned untouched, even if it is Nothing.
    If strTranslatePath = "" Then
        browserTranslate = strURL
        Exit Function
    End If
'Ignore protoocol
    If strURL.Contains("://") = True Then
        Dim startSub As Integer = strURL.IndexOf("://")
        strURL = strURL.Substring(startSub + 3)
    End If
'Intercept this url and change
    strURL = "http://translate.google.com/translate?u=" & strURL & _
    strTranslatePath
    ' Example with Spanish selected: "host/page" ends up as the service address, then "host/page",
    ' then "&hl=en&ie=UTF8&sl=en&tl=es", joined into one string. The result always uses the http
    ' scheme written in the service address, whatever scheme was stripped from the input.
    browserTranslate = strURL
End Function
''' <summary>
''' Switches the module to one of nine languages, matched without regard to case. This is the one
''' routine that keeps the captions, strNewLanguage and strTranslatePath in step. Every branch runs
''' the same four steps: fill the captions, call setLanguageTitles, record the lowercase name, set
''' the translation suffix. strLanguage must not be Nothing, because ToLower is called on it before
''' any branch is chosen.
''' </summary>
Public Sub changeLanguage(ByVal strLanguage As String)
'Called from drop down on login screen or Pref dialog to change language
    Select Case strLanguage.ToLower
    ' Case labels are lowercase because the selector is lowercased. "English", "ENGLISH" and
    ' "english" therefore all land in this branch.
    Case "english"
        ' The language sub runs before setLanguageTitles, so the caption fields already hold the
        ' new language's text by the time setLanguageTitles is called.
        english()
        setLanguageTitles()
        ' Stores the lowercased input. Since each case label is already lowercase, the stored name
        ' equals the label that matched, e.g. "English" is recorded as "english".
        strNewLanguage = strLanguage.ToLower
        ' English needs no translation. Clearing the suffix makes browserTranslate return web
        ' quote addresses unchanged.
        strTranslatePath = ""
    Case "spanish"
        spanish()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' Every non-English suffix shares the prefix "&hl=en&ie=UTF8&sl=en&tl=" and differs only
        ' in the target code at the end. Here that code is es, matching the Spanish captions set
        ' just above.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=es"
    Case "french"
        french()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' The French suffix ends in fr, so translated web quotes match the French captions.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=fr"
    Case "hindi"
        hindi()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' The Hindi suffix ends in hi.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=hi"
    Case "german"
        german()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' The German suffix ends in de.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=de"
    Case "dutch"
        dutch()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' The Dutch suffix ends in nl.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=nl"
    Case "japanese"
        japanese()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
        ' The Japanese suffix ends in ja.
        strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=ja"
    Case "chinese"
        chinese()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
         ' Chinese uses the region-qualified target zh-CN rather than a bare two-letter code. Any
         ' new language added here needs its own code in the same position.
         strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=zh-CN"
   Case "russian"
        russian()
        setLanguageTitles()
        strNewLanguage = strLanguage.ToLower
         ' The Russian suffix ends in ru.
         strTranslatePath = "&hl=en&ie=UTF8&sl=en&tl=ru"
    ' Any other name, including an empty string, falls back to English and stores "english" rather
    ' than the input. After this sub returns, strNewLanguage therefore always holds one of the
    ' nine names handled above.
    Case Else
        english()
        setLanguageTitles()
        strNewLanguage = "english"
        strTranslatePath = ""
    End Select
End Sub
''' <summary>
''' Fills the captions with English text. Like every language sub it assigns only caption fields and
''' leaves strNewLanguage, strTranslatePath and setLanguageTitles alone. Calling it directly instead
''' of through changeLanguage changes the strings without changing the recorded language or the
''' translation suffix. It does not assign cLangQuotes, cLangReport or cLangParam.
''' </summary>
Public Sub english()
cLangLoginServer = "Login to Server"
cLangSelectserver = "Select a pre-specifed server"
cLangIPserver = "IP Address of Server"
cLangPortNum = "Port Number"
cLangTradName = "Trading Name"
cLangPassword = "Password"
cLangLogin = "Login"
cLangLogout = "Logout"
cLangNotConn = "Not Connected"
cLangTrade = "Trade Securities"
cLangAssetAlloc = "Asset Allocation"
' This instruction is the longest caption. Its translations below are longer still in several
' languages, which matters for any control sized to fit the English text.
cLangTickDef = "Enter part of a ticker name and click Search, or double click on the ticker in the Quote or the Ticker Definition"
cLangSearchNames = "Search Names"
cLangSearch = "Search "

cLangBid = "Bid"
cLangAsk = "Ask"
cLangLast = "Last"
cLangSectrade = "Security to be Traded"
cLangOrder = "Order Entry"
cLangSubmit = "Submit Order"
cLangSupport = "Support Link"
cLangSelinput = "Select input worksheet"
cLangRead = "Read inputs"
cLangTest = "Test inputs"

cLangAccept = "Accept inputs"
cLangClear = "Clear inputs"
cLangList = "List Field names"
cLangCopy = "Copy field names"
cLangSecnames = "Copy security names"
cLangLive = "Live link"
cLangAutotrade = "Select autotrade worksheet"
cLangReadOrd = "Read orders"
cLangTestOrd = "Test orders"
cLangEnable = "Enable autotrade"
cLangDisable = "Disable autotrade"
cLangListvalid = "List valid actions"
cLangCopyvalid = "Copy valid actions"
cLangCopyTicker = "Copy ticker names"
cLangFile = "File"
cLangQuit = "Quit"
cLangToggle = "Toggle Display"
cLangViewQuote = "View Ticker Window"
cLangDockQuote = "Dock Quote Window"
' The leading dots are part of the caption text itself, not something added by the code that
' displays it.
cLangDupQuote = "...Duplicate Ticker Window"
cLangViewWeb = "View Web Quote Window"
cLangDockWeb = "Dock Web Quote Window "
cLangSecDef = "View Security Definitions"
cLangTickerDef = "View Ticker Defintions"
cLangSessionHis = "View Trade Confirmations"
cLangTradHis = "Get Trading History and Reports"
cLangPeforHis = "Get Performance Report"
cLangSecDefUpd = "Get Security Definitions Update"
cLangLimitnStop = "Limit and Stop Orders"
cLangTicker = "Ticker"
cLangFindMatch = "Find Matching Tickers"
cLangListAllTickers = "List All Tickers"

cLangPrice = "Price"
cLangQuantity = "Quantity"
cLangLimitStop = "Limit /Stop order ID"
' The prompt's count of six matches the six fields cLangCashBuy through cLangShortCover assigned
' just below. Changing the number of trade types means rewording this prompt in all nine subs.
cLangSelectorder = "Select the Order Type (Limit or Stop) and then one of six trade types Cash Buy, Margin Buy etc"
cLangLimitOrder = "Limit Order"
cLangStopOrder = "Stop Order"
cLangCashBuy = "Cash Buy"
cLangCashSell = "Cash Sell"
cLangMarginBuy = "Margin Buy"
cLangMarginSell = "Margin Sell"
cLangShortsell = "Short Sell "
cLangShortCover = "Short Cover"

cLangSubmitNew = "Submit New Order"
cLangDeleteexist = "Delete Existing Order"
cLangModifyexist = "Modify Existing Order"
cLangDeleteall = "Delete All Orders"
cLangDoubleclick = "Double click to modify or delete an existing order"

cLangRetOrder = "Retrieve orders"
cLangLastRetOrder = "Last retrieved at"
cLangOrderID = "Order Id"
cLangOrdertype = "Order type"
cLangQuantity = "Quantity"
cLangEdit = "Edit"
cLangCopySel = "Copy Selection"
clangCopyAll = "Copy All"
cLangOptions = "Options"
cLangAlwaysVis = "Always Visible"
' cLangHelp and cLangRThelp get the same English text here. Most of the other language subs give
' cLangHelp a shorter word for help.
cLangHelp = "Real Time Trader Help"
cLangTradesLeft = "Show trades left"
cLangAnnounce = "Announcements"
cLangRThelp = "Real Time Trader Help"
cLangAbout = "About"
cLangCashPurchase = "Cash Purchase"
cLangQtyBuy = "Quantity to Buy"
cLangCashSale = "Cash Sale"
cLangQtySell = "Quantity to Sell"
cLangMarginPurchase = "Margin Purchase"
cLangMarginSale = "Margin Sale"
cLangBuyOnMargin = "Buy on Margin"
cLangSellOnMargin = "Sell on Margin"
' cLangQuoteSource, cLangPrevious and cLangChange are the last three fields English assigns. Any
' caption added to the module needs a matching line in each of the nine subs to be set in every
' language.
cLangQuoteSource = "Quote From"
cLangPrevious = "Previous"
cLangChange = "Change"
End Sub
''' <summary>
''' Fills the captions with Russian text, touching only caption fields. Like the English, Spanish
''' and French subs, it leaves cLangQuotes, cLangReport and cLangParam as they were.
''' </summary>
Public Sub russian()
cLangLoginServer = "Войти к серверу"
cLangSelectserver = "Выберите заранее specifed сервера"
cLangIPserver = "IP-адрес сервера"
cLangPortNum = "Номер порта"
cLangTradName = "Торговая Имя"
cLangPassword = "Пароль"
cLangLogin = "Войти"
cLangLogout = "Выход"
cLangNotConn = "Не подключен"
cLangTrade = "Торговля ценными бумагами"
cLangAssetAlloc = "Распределения активов"
' The Russian ticker instruction keeps the Latin word Ticker inside the Cyrillic text. This
' caption is a single literal, so nothing in the code splits or formats it.
cLangTickDef = "Введите часть обозначение названия и нажмите кнопку поиска, или двойной щелчок на обозначение в кавычки или Ticker Определение"
cLangSearchNames = "Поиск названиям"
cLangSearch = "Поиск"
cLangBid = "Покупка"
cLangAsk = "Спросить"
cLangLast = "Последний"
cLangSectrade = "Безопасности будет Traded"
cLangOrder = "Заказа"
cLangSubmit = "Отправить заказ"
cLangSupport = "Поддержка Link"
cLangSelinput = "Выберите ввода лист"
cLangRead = "Читайте материалы"
cLangTest = "Испытание материалов"
cLangAccept = "Примите материалы"
cLangClear = "Открытый вклад"
cLangList = "Список названий на местах"
cLangCopy = "Копировать имена полей"
cLangSecnames = "Копировать безопасности имена"
cLangLive = "Прямая связь"
cLangAutotrade = "Выберите продажа лист"
cLangReadOrd = "Читайте заказы"
cLangTestOrd = "Тест заказы"
cLangEnable = "Включить продажа"
cLangDisable = "Отключить продажа"
cLangListvalid = "Список допустимые действия"
cLangCopyvalid = "Копировать допустимые действия"
cLangCopyTicker = "Копировать обозначение названия"
cLangFile = "Файл"
cLangQuit = "Выйти"
cLangToggle = "Переключение дисплея"
cLangViewQuote = "Посмотреть цитатой окно"
cLangDockQuote = "Прикрепить цитатой окно"
cLangDupQuote = "... Дублировать цитатой окно"
cLangViewWeb = "Просмотр веб цитатой окно"
cLangDockWeb = "Док Веб цитатой окно"
cLangSecDef = "Посмотреть безопасности Определения"
cLangTickerDef = "Посмотреть Ticker Defintions"
cLangSessionHis = "Посмотреть сессии истории"
cLangTradHis = "Получить История торгов и докладов"
cLangPeforHis = "Получить отчет об исполнении сметы"
cLangSecDefUpd = "Получить обновление безопасности Определения"
cLangLimitnStop = "Предельные и прекратить заказы"
cLangTicker = "Тикер"
cLangFindMatch = "Найти Matching Tickers"
cLangListAllTickers = "Перечислить все Tickers"
cLangPrice = "Цена"
cLangQuantity = "Количество"
cLangLimitStop = "Предельные / Stop идентификатором заказа"
cLangSelectorder = "Выберите тип заказа (ограничение или Stop), а затем один из шести видов торговли Cash купить, купить и т.д. Маржа"
cLangLimitOrder = "Предельные порядка"
cLangStopOrder = "Остановить ордена"
cLangCashBuy = "Наличный Купить"
cLangCashSell = "Наличные Продажа"
cLangMarginBuy = "Маржинальная Купить"
cLangMarginSell = "Маржинальная Продать"
cLangShortsell = "Кратко Продать"
cLangShortCover = "Кратко Обложка"
cLangSubmitNew = "Добавить новый порядок"
cLangDeleteexist = "Исключить существующий порядок"
cLangModifyexist = "Изменить существующий порядок"
cLangDeleteall = "Удалить все существующие заказы"
cLangDoubleclick = "Дважды щелкните изменить или удалить существующий порядок"
cLangRetOrder = "Получить заказы"
cLangLastRetOrder = "Последнее возвращенных на"
cLangOrderID = "Идентификатор заказа"
cLangOrdertype = "Заказать тип"
cLangQuantity = "Количество"
cLangEdit = "Редактировать"
cLangCopySel = "Копия для выбора"
clangCopyAll = "Параметры"
cLangOptions = "Всегда видна"
cLangAlwaysVis = "Помощь"
cLangHelp = "Показать торгов слева"
cLangTradesLeft = "Сообщения"
cLangAnnounce = "В реальном времени трейдер Помощь"
cLangRThelp = "О"
cLangAbout = "Наличные Покупка"
cLangCashPurchase = "Количество купить"
cLangQtyBuy = "Наличные Продажа"
cLangCashSale = "Количество продать"
cLangQtySell = "Маржа Покупка"
cLangMarginPurchase = "Маржинальная Продажа"
cLangMarginSale = "Купить по Маржа"
cLangBuyOnMargin = "Продать на Маржа"
cLangSellOnMargin = "Цитата из"
cLangQuoteSource = "Предыдущий"
cLangPrevious = "Изменение"
End Sub
''' <summary>
''' Fills the captions with Spanish text. changeLanguage pairs it with the suffix ending in tl=es,
''' so the captions and translated web quotes use the same language.
''' </summary>
Public Sub spanish()
cLangLoginServer = "Inicio de sesión con el servidor"
cLangSelectserver = "Seleccione un pre-specifed servidor"
cLangIPserver = "Dirección IP del servidor"
cLangPortNum = "Número de puerto"
cLangTradName = "Nombre comercial"
cLangPassword = "Contraseña"
cLangLogin = "Inicio de sesión"
cLangLogout = "Cerrar sesión"
cLangNotConn = "No Conectado"
cLangTrade = "Comercio"
cLangAssetAlloc = "Asignación de activos"
cLangTickDef = "Introduzca parte de una marca de nombre y haga clic en Buscar, o un doble clic sobre el ticker en la cotización o la Ticker Definición"
cLangSearchNames = "Nombres de búsqueda"
cLangSearch = "Búsqueda"
cLangBid = "Oferta"
cLangAsk = "Preguntar"
cLangLast = "El Pasado"
cLangSectrade = "Seguridad para ser negociados"
cLangOrder = "Orden de Entrada"
cLangSubmit = "Para presentar"
cLangSupport = "Apoyo Link"
cLangSelinput = "Entrada de selección de trabajo"
cLangRead = "Leer insumos"
cLangTest = "Prueba de insumos"
cLangAccept = "Aceptar las aportaciones"
cLangClear = "Claro insumos"
cLangList = "Lista de nombres sobre el terreno"
cLangCopy = "Copiar nombres de campo"
cLangSecnames = "Copia security nombres"
cLangLive = "Enlace en vivo"
cLangAutotrade = "Seleccione hoja de autotrade"
cLangReadOrd = "Leer pedidos"
cLangTestOrd = "Prueba de pedidos"
cLangEnable = "Permitir autotrade"
cLangDisable = "Desactivar autotrade"
cLangListvalid = "La lista de las acciones que sean válidas"
cLangCopyvalid = "Copiar las acciones que sean válidas"
cLangCopyTicker = "Copia ticker nombres"
cLangFile = "Archivo"
cLangQuit = "Salir"
cLangToggle = "Cambiar la pantalla"
cLangViewQuote = "Ver Cotización ventana"
cLangDockQuote = "Dock Cotización ventana"
cLangDupQuote = "...Duplicar cita ventana"
cLangViewWeb = "Ver web citar ventana"
cLangDockWeb = "Dock web citar ventana"
cLangSecDef = "Ver definiciones de seguridad"
cLangTickerDef = "Ver Ticker Defintions"
cLangSessionHis = "Ver la historia período de sesiones"
cLangTradHis = "Obtener el comercio de la historia"
cLangPeforHis = "Obtener informe sobre la ejecución"
cLangSecDefUpd = "Obtener definiciones actualización de seguridad"
cLangLimitnStop = "Limitar y detener los pedidos"
cLangTicker = "Ticker"
cLangFindMatch = "Buscar Símbolos de teletipo se pongan en venta"
cLangListAllTickers = "Una lista de todos los Símbolos de teletipo"
cLangPrice = "Precio"
cLangQuantity = "Cantidad"
cLangLimitStop = "Límite / Stop para ID"
' The Spanish prompt keeps the count of six trade types, matching the six trade-type fields
' assigned right after it.
cLangSelectorder = "Seleccione el tipo de orden (Límite o parada) y luego uno de los seis tipos de comercio en efectivo comprar, comprar margen etc."
cLangLimitOrder = "Límite para"
cLangStopOrder = "Detener la Orden"
cLangCashBuy = "Comprar en efectivo"
cLangCashSell = "Vender en efectivo"
cLangMarginBuy = "Margen Comprar"
cLangMarginSell = "Margen Venta"
cLangShortsell = "Breve vender"
cLangShortCover = "Breve Portada"

cLangSubmitNew = "Enviar Nueva orden"
cLangDeleteexist = "Eliminar orden existente"
cLangModifyexist = "Modificar el orden existente"
cLangDeleteall = "Suprimir todos los órdenes"
cLangDoubleclick = "Haga doble clic para modificar o borrar una existente órdenes"

cLangRetOrder = "Recuperar pedidos"
cLangLastRetOrder = "Última recuperados pedidos"
cLangOrderID = "Orden Id"
cLangOrdertype = "Orden tipo"
cLangQuantity = "Cantidad "
cLangEdit = "Editar"
cLangCopySel = "Copia de selección"
clangCopyAll = "Copiar todos"
cLangOptions = "Opción"
cLangAlwaysVis = "Siempre visible"
cLangHelp = "Ayuda"
cLangTradesLeft = "Mostrar oficios izquierda"
cLangAnnounce = "Novedades"
cLangRThelp = "Tiempo Real Trader Ayuda"
cLangAbout = "Sobre"
cLangCashPurchase = "Compra en efectivo"
cLangQtyBuy = "Cantidad a Comprar"
cLangCashSale = "Venta en efectivo"
cLangQtySell = "Cantidad a vender"
cLangMarginPurchase = "Margen de Compra"
cLangMarginSale = "Margen Venta"
cLangBuyOnMargin = "Comprar en Margen"
cLangSellOnMargin = "Vender en Margen"
cLangQuoteSource = "Cotización de"
cLangPrevious = "Anterior"
cLangChange = "Cambiar"

End Sub
''' <summary>
''' Fills the captions with French text. changeLanguage pairs it with the suffix ending in tl=fr.
''' </summary>
Public Sub french()
cLangLoginServer = "Connexion"
cLangSelectserver = "Sélectionnez une pré-spécifié serveur"
cLangIPserver = "Adresse IP du serveur"
cLangPortNum = "Numéro de port"
cLangTradName = "Nom de commerce"
cLangPassword = "Mot de passe"
cLangLogin = "Connexion"
cLangLogout = "Déconnexion"
cLangNotConn = "Non connecté"
cLangTrade = "Commerce"
cLangAssetAlloc = "Allocation d'actifs"
cLangTickDef = "Entrez une partie de ticker nom et cliquez sur Rechercher, ou double-cliquez sur le symbole dans le Devis ou la Ticker Définition"
cLangSearchNames = "Recherche noms"
cLangSearch = "Recherche"
cLangBid = "Offre"
cLangAsk = "Demande"
cLangLast = "Derniere"
cLangSectrade = "De sécurité à faire l'objet d'échanges"
cLangOrder = "Ordre"
cLangSubmit = "Proposez-Commander"
cLangSupport = "Support Link"
cLangSelinput = "Sélectionnez Saisie de travail"
cLangRead = "Lire intrants"
cLangTest = "Prueba de Insumos"
cLangAccept = "Accepter des contributions"
cLangClear = "Clair intrants"
cLangList = "Liste des noms de domaine"
cLangCopy = "Copier les noms de champs"
cLangSecnames = "Copie security noms"
cLangLive = "Lien en direct"
cLangAutotrade = "Feuille de sélectionner autotrade"
cLangReadOrd = "Lire des commandes"
cLangTestOrd = "Commandes d'essai "
cLangEnable = "Permettre autotrade"
cLangDisable = "Désactiver autotrade"
cLangListvalid = "Liste des actions valides"
cLangCopyvalid = "Copie valable actions"
cLangCopyTicker = "Copie ticker noms"
cLangFile = "Fichier"
cLangQuit = "Quitter"
cLangToggle = "Inverse l'affichage"
cLangViewQuote = "Voir la citation fenêtre"
cLangDockQuote = "Cours Dock fenêtre"
cLangDupQuote = "...Citation en double fenêtre"
cLangViewWeb = "Voir Web citation fenêtre"
cLangDockWeb = "Dock Web citation fenêtre"
cLangSecDef = "Voir les définitions de sécurité"
cLangTickerDef = "Voir les définitions Ticker"
cLangSessionHis = "Voir session histoire"
cLangTradHis = "Obtenez des antécédents commerciaux"
cLangPeforHis = "Obtenez rapport sur l'exécution"
cLangSecDefUpd = "Obtenez la sécurité mise à jour des définitions"
cLangLimitnStop = "Et Stop Limit commandes"
cLangTicker = "Ticker"
cLangFindMatch = "Trouver des correspondants Tickers"
cLangListAllTickers = "Une liste de tous les tickers"
cLangPrice = "Prix"
cLangQuantity = "Quantité"
cLangLimitStop = "Limite / Stop afin ID"
' The French prompt also names six trade types, in line with cLangCashBuy through cLangShortCover
' below.
cLangSelectorder = "Sélectionnez l'Ordre Type (limite ou un stop), puis l'un des six types de commerce en espèces acheter, acheter marge etc"
cLangLimitOrder = "Ordre à cours limité"
cLangStopOrder = "Ordre stop"
cLangCashBuy = "Acheter en espèces"
cLangCashSell = "Vends en espèces"
cLangMarginBuy = "Marge Acheter"
cLangMarginSell = "Marge Vends"
cLangShortsell = "De vente à découvert"
cLangShortCover = "Couverture court"

cLangSubmitNew = "Envoyer-Nouvelle commande"
cLangDeleteexist = "Supprimer ordre existant"
cLangModifyexist = "Modifier l'ordre existant"
cLangDeleteall = "Supprimer toutes les commandes"
cLangDoubleclick = "Double-cliquez pour modifier ou supprimer une commande existante"

cLangRetOrder = "Récupérer les commandes"
cLangLastRetOrder = "Dernière retrouvé commandes"
cLangOrderID = "ID de commande"
cLangOrdertype = "Commander type"
cLangQuantity = "Quantité "
cLangEdit = "Modifier"
cLangCopySel = "Sélection de copie"
clangCopyAll = "Copier tout"
cLangOptions = "Options"
cLangAlwaysVis = "Toujours visible"
cLangHelp = "Aider"
cLangTradesLeft = "Voir métiers gauche"
cLangAnnounce = "Annonces"
cLangRThelp = "Real Time Trader Aide"
cLangAbout = "À propos de"
cLangCashPurchase = "D'achat en espèces"
cLangQtyBuy = "Quantité Acheter"
cLangCashSale = "Vente de trésorerie"
cLangQtySell = "Quantité de vente"
cLangMarginPurchase = "Marge d'achat"
cLangMarginSale = "Marge de vente"
cLangBuyOnMargin = "Acheter sur marge"
cLangSellOnMargin = "Vends sur marge"
cLangQuoteSource = "Cours de"
cLangPrevious = "Précédent "
cLangChange = "Changer"
End Sub
''' <summary>
''' Fills the captions with Hindi text in Devanagari script. The source file must stay saved in a
''' Unicode encoding for these literals to compile unchanged. This sub also assigns the three extra
''' captions near its end.
''' </summary>
Public Sub hindi()
cLangLoginServer = "	लॉगइन करने के लिए सर्वर"
cLangSelectserver = "पूर्व specifed सर्वर चुनें"
cLangIPserver = "सर्वर के IP पता"
cLangPortNum = "पोर्ट संख्या"
cLangTradName = "व्यापार का नाम"
cLangPassword = "पासवर्ड"
cLangLogin = "लॉग इन"
cLangLogout = "लॉगआउट"
cLangNotConn = "कनेक्ट न हो"
cLangTrade = "प्रतिभूति व्यापार"
cLangAssetAlloc = "संपत्ति का आबंटन"
cLangTickDef = "एक टिकर दर्ज करें भाग के नाम और खोज पर क्लिक करें , या डबल पर क्लिक करें टिकर में उद्धरण या परिभाषा के टिकर"
cLangSearchNames = "खोज नाम"
cLangSearch = "खोज"
cLangBid = "बोली"
cLangAsk = "पूछना"
cLangLast = "अंतिम"
cLangSectrade = "सुरक्षा के लिए कारोबार"
cLangOrder = "प्रविष्टि आदेश"
cLangSubmit = "आदेश भेजें"
cLangSupport = "सहायता लिंक"
cLangSelinput = "वर्कशीट इनपुट चुनें"
cLangRead = "आदानों पढ़ें"
cLangTest = "टेस्ट आदानों"
cLangAccept = "आदानों स्वीकारें"
cLangClear = "साफ़ आदानों"
cLangList = "फील्ड नामों की सूची"
cLangCopy = "क्षेत्र के नाम की प्रतिलिपि बनाएँ"
cLangSecnames = "security नाम की प्रतिलिपि बनाएँ"
cLangLive = "लाइव कड़ी"
cLangAutotrade = "वर्कशीट autotrade चुनें"
cLangReadOrd = "आदेश पढ़ें"
cLangTestOrd = "टेस्ट आदेश"
cLangEnable = "autotrade सक्षम करें"
cLangDisable = "निष्क्रिय autotrade"
cLangListvalid = "वैध कार्यों की सूची"
cLangCopyvalid = "वैध कार्रवाई की प्रतिलिपि बनाएँ"
cLangCopyTicker = "टिकर नाम की प्रतिलिपि बनाएँ"
cLangFile = "फ़ाइल"
cLangQuit = "छोड़ो"
cLangToggle = "टॉगल प्रदर्शन"
cLangViewQuote = "उद्धरण विंडो देखें"
cLangDockQuote = "डॉक विंडो उद्धरण"
cLangDupQuote = "... दोहरा विंडो उद्धरण"
cLangViewWeb = "देखें वेब विंडो उद्धरण"
cLangDockWeb = "डॉक वेब विंडो उद्धरण"
cLangSecDef = "देखें सुरक्षा परिभाषाओं"
cLangTickerDef = "देखें टिकर Defintions"
cLangSessionHis = "इतिहास देखें सत्र"
cLangTradHis = "प्राप्त रिपोर्टों के व्यापार और इतिहास"
cLangPeforHis = "प्रदर्शन रिपोर्ट प्राप्त करें"
cLangSecDefUpd = "परिभाषाओं सुरक्षा अद्यतन प्राप्त करें"
cLangLimitnStop = "और सीमा बंद आदेश"
cLangTicker = "टिकर"
cLangFindMatch = "खोजें मिलान Tickers"
cLangListAllTickers = "सभी Tickers सूची"
cLangPrice = "मूल्य"
cLangQuantity = "मात्रा"
cLangLimitStop = "सीमा / बंद आदेश क्रमांक"
cLangSelectorder = "आदेश का प्रकार चुनें ( सीमा या बन्द ) और फिर से एक छह प्रकार के व्यापार कैश खरीदें , etc मार्जिन खरीदें"
cLangLimitOrder = "सीमा आदेश"
cLangStopOrder = "बंद आदेश"
cLangCashBuy = "कैश खरीदें"
cLangCashSell = "कैश बेचना"
cLangMarginBuy = "मार्जिन खरीदें"
cLangMarginSell = "मार्जिन बेचना"
cLangShortsell = "लघु बेचना"
cLangShortCover = "लघु आवरण"

cLangSubmitNew = "नई व्यवस्था भेजें"
cLangDeleteexist = "मौजूदा व्यवस्था को हटाएँ"
cLangModifyexist = "संशोधित मौजूदा आदेश"
cLangDeleteall = "मिटाएँ सभी मौजूदा आदेश"
cLangDoubleclick = "डबल क्लिक करें को संशोधित करने या हटाने के एक मौजूदा आदेश"

cLangRetOrder = "कूटशब्द आदेश"
cLangLastRetOrder = "पिछले प्राप्त में"
cLangOrderID = "आदेश क्रमांक"
cLangOrdertype = "आदेश के प्रकार"
cLangQuantity = "मात्रा"
cLangEdit = "संपादित करें"
cLangCopySel = "चयन की प्रतिलिपि बनाएँ"
clangCopyAll = "सभी की प्रतिलिपि बनाएँ"
cLangOptions = "विकल्प"
cLangAlwaysVis = "हमेशा दर्शनीय"
cLangHelp = "मदद"
cLangTradesLeft = "व्यापार बाएँ दिखाएँ"
cLangAnnounce = "घोषणाएँ"
cLangRThelp = "वास्तविक समय व्यापारी सहायता"
cLangAbout = "के बारे में"
' Hindi is the first sub in the file to assign cLangQuotes, cLangReport and cLangParam. Switching
' afterwards to English, Spanish, French or Russian keeps these three Hindi strings.
cLangQuotes = "उद्धरण"
cLangReport = "रिपोर्टें"
cLangParam = "पैरामीटर"
cLangCashPurchase = "नकद खरीद"
cLangQtyBuy = "मात्रा को खरीदें"
cLangCashSale = "नकद बिक्री"
cLangQtySell = "मात्रा को बेचने के लिए"
cLangMarginPurchase = "मार्जिन खरीद"
cLangMarginSale = "सेल मार्जिन"
cLangBuyOnMargin = "मार्जिन पर खरीदें"
cLangSellOnMargin = "मार्जिन पर बेचना"
cLangQuoteSource = "उद्धरण से"
cLangPrevious = "पिछला"
cLangChange = "बदलना"
End Sub
''' <summary>
''' Fills the captions with German text and also assigns the three extra captions. Some captions,
''' such as cLangTrade and cLangToggle, carry the English wording unchanged.
''' </summary>
Public Sub german()
cLangLoginServer = "Login zum Server"
cLangSelectserver = "Wählen Sie eine Pre-specifed Server"
cLangIPserver = "IP-Adresse des Servers"
cLangPortNum = "Port-Nummer"
cLangTradName = "Handelsname"
cLangPassword = "Passwort"
cLangLogin = "Anmeldung"
cLangLogout = "Logout"
cLangNotConn = "Nicht angeschlossen"
cLangTrade = "Trade Securities"
cLangAssetAlloc = "Asset Allocation"
cLangTickDef = "Geben Sie Teil eines Ticker-Namen und klicken Sie auf Suchen, oder machen Sie einen Doppelklick auf den Ticker in die Quote oder die Definition Ticker"
cLangSearchNames = "Suche nach Namen"
cLangSearch = "Suche"
cLangBid = "Bieten"
cLangAsk = "Fragen"
cLangLast = "Dauern"
cLangSectrade = "Security gehandelt werden"
cLangOrder = "Order Entry"
cLangSubmit = "Abschicken"
cLangSupport = "Verbindungsstück"
cLangSelinput = "Wählen Sie Eingang Arbeitsblatt"
cLangRead = "Lesen Sie Eingänge"
cLangTest = "Sonst Eingänge"
cLangAccept = "Nehmen Sie Eingänge"
cLangClear = "Frei-Eingänge"
cLangList = "US-Feldnamen"
cLangCopy = "Kopieren Feldnamen"
cLangSecnames = "Kopieren security Namen"
cLangLive = "Live link"
cLangAutotrade = "Wählen Sie Autohandel Arbeitsblatt"
cLangReadOrd = "Lesen Sie Bestellungen"
cLangTestOrd = "Test-Bestellungen"
cLangEnable = "Aktivieren Autohandel"
cLangDisable = "Deaktivieren Autohandel"
cLangListvalid = "Liste gültiger Aktionen"
cLangCopyvalid = "Kopieren Sie gültige Aktionen"
cLangCopyTicker = "Kopieren Ticker Namen"
cLangFile = "Datei"
cLangQuit = "Beenden"
cLangToggle = "Toggle Display"
cLangViewQuote = "Zitat Fenster anzeigen"
cLangDockQuote = "Dock Zitat Fenster"
cLangDupQuote = "Duplicate Zitat Fenster"
cLangViewWeb = "View Web zitieren Fenster"
cLangDockWeb = "Dock Web zitieren Fenster"
cLangSecDef = "Anzeigen Sicherheit Definitionen"
cLangTickerDef = "Sehen Ticker Definitionen"
cLangSessionHis = "View Session History"
cLangTradHis = "Holen Sie sich Trading-Geschichte"
cLangPeforHis = "Performance-Historie"
cLangSecDefUpd = "Holen Sie sich Sicherheit Definitionen aktualisieren"
cLangLimitnStop = "Limit-und Stop-Orders"
cLangTicker = "Ticker"
cLangFindMatch = "Finden passender Tickers"
cLangListAllTickers = "Alle US-Tickers"
cLangPrice = "Preis"
cLangQuantity = "Menge"
cLangLimitStop = "Limit / Stop-Order-ID"
cLangSelectorder = "Wählen Sie die Bestell-Typ (Limit-oder Stop) und dann eine von sechs Arten Cash Handel kaufen, kaufen ETC-Marge"
cLangLimitOrder = "Limit-Order"
cLangStopOrder = "Stop-Order"
cLangCashBuy = "Cash-Kaufen"
cLangCashSell = "Cash verkaufen"
cLangMarginBuy = "Margin-Kaufen"
cLangMarginSell = "Margin verkaufen"
cLangShortsell = "Kurze verkaufen"
cLangShortCover = "Kurze Cover"

cLangSubmitNew = "Vorlage neuer Ordnung"
cLangDeleteexist = "Löschen Sie bestehende Ordnung"
cLangModifyexist = "Modifizierung bestehender bestellen"
cLangDeleteall = "Löschen Sie alle vorhandenen Aufträge"
cLangDoubleclick = "Doppelklicken Sie auf zu ändern oder zu löschen, um eine bestehende 200 Bestellungen erlaubt"

cLangRetOrder = "Bestellungen abrufen"
cLangLastRetOrder = "Letzte Bestellungen abgerufen"
cLangOrderID = "Order-ID"
cLangOrdertype = "Bestell-Typ"
cLangQuantity = "Menge"
cLangEdit = "Bearbeiten"
cLangCopySel = "Kopieren Auswahl"
clangCopyAll = "Kopieren Sie alle"
cLangOptions = "Options"
cLangAlwaysVis = "immer sichtbar"
cLangHelp = "Hilfe"
cLangTradesLeft = "Zeige Trades links"
cLangAnnounce = "Ankündigungen"
cLangRThelp = "Real-Time-Trader Hilfe"
cLangAbout = "Über"
' German overwrites cLangQuotes, cLangReport and cLangParam. Any values left by an earlier Hindi,
' Dutch, Japanese or Chinese selection are replaced here.
cLangQuotes = "Zitate"
cLangReport = "Berichte"
cLangParam = "Parameter"
cLangCashPurchase = "Barkaufpreis"
cLangQtyBuy = "Menge Kaufen"
cLangCashSale = "Barverkauf"
cLangQtySell = "Menge zu verkaufen"
cLangMarginPurchase = "Margin-Kauf"
cLangMarginSale = "Margin-Verkauf"
cLangBuyOnMargin = "Buy on Margin"
cLangSellOnMargin = "Verkaufen auf Margin"
cLangQuoteSource = "Zitat aus"
cLangPrevious = "Zurück"
cLangChange = "Ändern"
End Sub

''' <summary>
''' Fills the captions with Dutch text and also assigns the three extra captions. cLangLoginServer,
''' cLangTrade and cLangAssetAlloc keep the English wording.
''' </summary>
Public Sub dutch()
cLangLoginServer = "Login to Server"
cLangSelectserver = "Selecteer een pre-specifed server"
cLangIPserver = "IP-adres van de server"
cLangPortNum = "Poortnummer"
cLangTradName = "Trading Naam"
cLangPassword = "Wachtwoord"
cLangLogin = "Inloggen"
cLangLogout = "Afmelden"
cLangNotConn = "Geen verbinding"
cLangTrade = "Trade Securities"
cLangAssetAlloc = "Asset Allocation"
cLangTickDef = "Geef een deel van een ticker naam en klik op Zoeken, of dubbelklik op de ticker in de Quote of de Ticker Definitie"
cLangSearchNames = "Zoeken Namen"
cLangSearch = "Zoeken"
cLangBid = "Bod"
cLangAsk = "Vragen"
cLangLast = "Laatste"
cLangSectrade = "Veiligheidsraad te worden verhandeld"
cLangOrder = "Order Entry"
cLangSubmit = "Order verzenden"
cLangSupport = "Ondersteuning Link"
cLangSelinput = "Selecteer input werkblad"
cLangRead = "Lees ingangen"
cLangTest = "Rest ingangen"
cLangAccept = "Accepteren ingangen"
cLangClear = "Duidelijke ingangen"
cLangList = "Lijst Veld namen"
cLangCopy = "Kopieer veldnamen"
cLangSecnames = "Kopieer security namen"
cLangLive = "Live link"
cLangAutotrade = "Selecteer autotrade werkblad"
cLangReadOrd = "Lees orders"
cLangTestOrd = "Test orders"
cLangEnable = "Schakel autotrade"
cLangDisable = "Schakel autotrade"
cLangListvalid = "Lijst geldig acties"
cLangCopyvalid = "Kopie geldig acties"
cLangCopyTicker = "Kopieer ticker namen"
cLangFile = "Bestand"
cLangQuit = "Afsluiten"
cLangToggle = "Toggle Display"
cLangViewQuote = "Kijk Quote venster"
cLangDockQuote = "Dock Quote venster"
cLangDupQuote = "- Venster Duplicaat Quote"
cLangViewWeb = "View Web Quote venster"
cLangDockWeb = "Dock Web Quote venster"
cLangSecDef = "Kijk veiligheid definities"
cLangTickerDef = "Kijk Ticker Defintions"
cLangSessionHis = "Kijk sessie geschiedenis"
cLangTradHis = "Haal de handel geschiedenis"
cLangPeforHis = "Get prestaties in het verleden"
cLangSecDefUpd = "Get definities Security Update"
cLangLimitnStop = "Limiet en stop orders"
cLangTicker = "Ticker"
cLangFindMatch = "Zoek Gevonden tickers"
cLangListAllTickers = "Lijst alle tickers"
cLangPrice = "Prijs"
cLangQuantity = "Hoeveelheid"
cLangLimitStop = "Limiet / Stop om ID"
cLangSelectorder = "Selecteer de Orde Type (Limit of Stop) en vervolgens een van de zes soorten handel Cash kopen, kopen Marge ETC"
cLangLimitOrder = "Limietorder"
cLangStopOrder = "Stop Order"
cLangCashBuy = "Cash kopen"
cLangCashSell = "Cash Verkopen"
cLangMarginBuy = "Marge kopen"
cLangMarginSell = "Marge Verkopen"
cLangShortsell = "Korte verkopen"
cLangShortCover = "Korte Cover"
cLangSubmitNew = "Submit New bestelling"
cLangDeleteexist = "Wilt u de bestaande orde"
cLangModifyexist = "Bestaande bestelling"
cLangDeleteall = "Verwijder alle bestaande orders"
cLangDoubleclick = "Dubbelklik op te wijzigen of te verwijderen om een bestaande 200 orders toegestaan"
cLangRetOrder = "Ophalen orders"
cLangLastRetOrder = "Laatste opgehaald orders"
cLangOrderID = "Order-id"
cLangOrdertype = "Bestel type"
cLangQuantity = "Hoeveelheid"
cLangEdit = "Edit"
cLangCopySel = "Kopieer Selectie"
clangCopyAll = "Kopieer Alle"
cLangOptions = "Optie"
cLangAlwaysVis = "altijd zichtbaar"
cLangHelp = "Help"
cLangTradesLeft = "Toon trades links"
cLangAnnounce = "aankondigingen"
cLangRThelp = "Real Time handelaar Help"
cLangAbout = "Over"
' Dutch sets its own cLangQuotes, cLangReport and cLangParam, replacing whatever an earlier
' language left there.
cLangQuotes = "Koersen"
cLangReport = "Verslagen"
cLangParam = "Parameters"
cLangCashPurchase = "Cash Aankoop"
cLangQtyBuy = "Hoeveelheid te kopen"
cLangCashSale = "Cash Verkoop"
cLangQtySell = "Hoeveelheid te Verkopen"
cLangMarginPurchase = "Marge Aankoop"
cLangMarginSale = "Marge Verkoop"
cLangBuyOnMargin = "Kopen op Marge"
cLangSellOnMargin = "Verkopen op Marge"
cLangQuoteSource = "Quote Van"
cLangPrevious = "Vorige "
cLangChange = "Veranderen"
End Sub
''' <summary>
''' Fills the captions with Japanese text, including full-width punctuation inside some strings.
''' Like hindi, german, dutch and chinese, it also assigns the three extra captions near its end.
''' </summary>
Public Sub japanese()
cLangLoginServer = "サーバーにログインして"
cLangSelectserver = "事前に指定したサーバーを選択する"
cLangIPserver = "サーバーのIPアドレスを"
cLangPortNum = "ポート番号"
cLangTradName = "トレーディング名"
cLangPassword = "パスワード"
cLangLogin = "ログイン"
cLangLogout = "ログアウト"
cLangNotConn = "接続されていません"
cLangTrade = "貿易有価証券"
cLangAssetAlloc = "アセットアロケーション"
cLangTickDef = "ティッカー部分の名前と入力し[検索]をクリックするか、またはをダブルクリックして、ティッカーのティッカーで定義されて、見積書又は"
cLangSearchNames = "検索の名前"
cLangSearch = "探す"
cLangBid = "入札価格"
cLangAsk = "尋ねる"
cLangLast = "最後の"
cLangSectrade = "安全保障で取引される"
cLangOrder = "オーダーエントリ"
cLangSubmit = "提出命令"
cLangSupport = "サポートリンク"
cLangSelinput = "ワークシートを選択入力"
cLangRead = "読み取り入力"
cLangTest = "テスト入力"
cLangAccept = "受入入力"
cLangClear = "クリア入力"
cLangList = "リストのフィールド名"
cLangCopy = "フィールドの名前をコピー"
cLangSecnames = "コピーsecurity名"
cLangLive = "ライブリンク"
cLangAutotrade = "ワークシートを選択しautotrade"
cLangReadOrd = "受注を読む"
cLangTestOrd = "テスト命令"
cLangEnable = "有効autotrade"
cLangDisable = "無効にautotrade"
cLangListvalid = "リストに有効な行動"
cLangCopyvalid = "コピーの有効な行動"
cLangCopyTicker = "ティッカーの名前をコピー"
cLangFile = "ファイル"
cLangQuit = "終了"
cLangToggle = " toggleディスプレイ"
cLangViewQuote = "引用符ウィンドウで表示"
cLangDockQuote = "ドック引用ウィンドウ"
cLangDupQuote = "二重引用符ウィンドウ..."
cLangViewWeb = "ウェブ見積もりウィンドウで表示"
cLangDockWeb = "ウェブ見積もりウィンドウドック"
cLangSecDef = "対象安全保障の定義"
cLangTickerDef = "対象ティッカー定義"
cLangSessionHis = "対象セッションの履歴"
cLangTradHis = "取得取引の歴史や報告書"
cLangPeforHis = "掲載結果の報告書"
cLangSecDefUpd = "セキュリティ更新プログラムの定義を取得"
cLangLimitnStop = "制限および停止命令"
cLangTicker = "ティッカー"
cLangFindMatch = "検索マッチングティッカー"
cLangListAllTickers = "リストのすべてのティッカー"
cLangPrice = "価格"
cLangQuantity = "数量"
cLangLimitStop = "リミット/ストップオーダー番号"
cLangSelectorder = "注文のタイプを選択して（制限または停止）と入力し、現金購入する1つの6つの貿易の種類、余白購入する等"
cLangLimitOrder = "リミット注文"
cLangStopOrder = "停止命令"
cLangCashBuy = "現金購入する"
cLangCashSell = "現金販売"
cLangMarginBuy = "マージン購入する"
cLangMarginSell = "マージンを売る"
cLangShortsell = "短い売る"
cLangShortCover = "ショートカバー"
cLangSubmitNew = "新しい秩序を提出"
cLangDeleteexist = "既存の秩序を削除する"
cLangModifyexist = "既存の秩序を変更する"
cLangDeleteall = "既存の受注をすべて削除する"
cLangDoubleclick = "をダブルクリックして既存の秩序を変更または削除する"
cLangRetOrder = "受注を取得"
cLangLastRetOrder = "最終更新ウィクショナリーの他の項目で"
cLangOrderID = "注文番号"
cLangOrdertype = "オーダータイプ"
cLangQuantity = "数量"
cLangEdit = "編集"
cLangCopySel = "コピーの選択"
clangCopyAll = "すべてコピー"
cLangOptions = "オプション"
cLangAlwaysVis = "常に次の"
cLangHelp = "ヘルプ"
cLangTradesLeft = "詳細取引左"
cLangAnnounce = "アナウンス"
cLangRThelp = "リアルタイムのトレーダーヘルプ"
cLangAbout = " 〜について"
' Japanese sets cLangQuotes, cLangReport and cLangParam. These values remain in place if the user
' later picks English, Spanish, French or Russian.
cLangQuotes = "引用符"
cLangReport = "報告書"
cLangParam = "パラメータ"
cLangCashPurchase = "現金購入"
cLangQtyBuy = "数量を購入する"
cLangCashSale = "現金販売"
cLangQtySell = "数量を販売する"
cLangMarginPurchase = "マージン購入依頼"
cLangMarginSale = "マージンセール"
cLangBuyOnMargin = "信用買い"
cLangSellOnMargin = "マージンで売る"
cLangQuoteSource = "引用"
cLangPrevious = "前"
cLangChange = "変化"
End Sub
''' <summary>
''' Fills the captions with Chinese text. It is the last of the nine subs that changeLanguage
''' dispatches to, and it also assigns the three extra captions.
''' </summary>
Public Sub chinese()
cLangLoginServer = "登錄到服務器"
cLangSelectserver = "選擇一個前specifed服務器"
cLangIPserver = " IP地址的服務器"
cLangPortNum = "連接埠號碼"
cLangTradName = "交易名稱"
cLangPassword = "密碼"
cLangLogin = "註冊"
cLangLogout = "註銷"
cLangNotConn = "未連接"
cLangTrade = "貿易證券"
cLangAssetAlloc = "資產分配"
cLangTickDef = "輸入的一個組成部分的股票名稱，然後點擊搜索，或請雙擊該股票在報價單或該股票的定義"
cLangSearchNames = "搜索姓名"
cLangSearch = "搜索"

cLangBid = "出價"
cLangAsk = "詢問"
cLangLast = "最後的"
cLangSectrade = "安全交易"
cLangOrder = "為了入境"
cLangSubmit = "提交訂單"
cLangSupport = "支持鏈接"
cLangSelinput = "選擇輸入工作"
cLangRead = "讀投入"
cLangTest = "測試的投入"
cLangAccept = "接受投入"
cLangClear = "明確投入"
cLangList = "名單上的欄位名稱"
cLangCopy = "複製的欄位名稱"
cLangSecnames = "複製security名稱"
cLangLive = "現場鏈接"
cLangAutotrade = "選擇autotrade工作"
cLangReadOrd = "閱讀訂單"
cLangTestOrd = "測試訂單"
cLangEnable = "使autotrade"
cLangDisable = "禁用autotrade"
cLangListvalid = "名單有效的行動"
cLangCopyvalid = "複製有效的行動"
cLangCopyTicker = "複製代號名稱"
cLangFile = "文件"
cLangQuit = "退出"
cLangToggle = "切換顯示"
cLangViewQuote = "鑑於引述窗口"
cLangDockQuote = "船塢引述窗口"
cLangDupQuote = " ...重複引述窗口"
cLangViewWeb = "查看Web引述窗口"
cLangDockWeb = "將Web引述窗口"
cLangSecDef = "鑑於安全的定義"
cLangTickerDef = "鑑於股票defintions"
cLangSessionHis = "鑑於會議的歷史"
cLangTradHis = "獲得貿易的歷史和報告"
cLangPeforHis = "獲得執行情況報告"
cLangSecDefUpd = "得到安全的定義更新"
cLangLimitnStop = "限制和停止的命令"
cLangTicker = "股票"
cLangFindMatch = "找到匹配代號"
cLangListAllTickers = "列出所有代號"
cLangPrice = "價格"
cLangQuantity = "數量"
cLangLimitStop = "極限/停止訂單ID"
' The Chinese prompt writes the count of six trade types as a digit. The prompt still refers to
' the same six trade-type fields assigned after it.
cLangSelectorder = "選擇訂單類型（限制或停止） ，然後其中一個6貿易類型的現金購買，購買保證金等"
cLangLimitOrder = "限價訂單"
cLangStopOrder = "停止秩序"
cLangCashBuy = "現金購買"
cLangCashSell = "現金出售"
cLangMarginBuy = "保證金購買"
cLangMarginSell = "保證金出售"
cLangShortsell = "沽空"
cLangShortCover = "短期封面"
cLangSubmitNew = "提交新秩序"
cLangDeleteexist = "刪除現有的秩序"
cLangModifyexist = "修改現有的秩序"
cLangDeleteall = "刪除所有現有訂單"
cLangDoubleclick = "雙擊以修改或刪除現存秩序"
cLangRetOrder = "檢索命令"
cLangLastRetOrder = "去年在文字"
cLangOrderID = "訂單ID"
cLangOrdertype = "訂單類型"
cLangQuantity = "數量"
cLangEdit = "編輯"
cLangCopySel = "複製的選擇"
clangCopyAll = "全部複製"
cLangOptions = "選項"
cLangAlwaysVis = "始終可見"
cLangHelp = "幫助"
cLangTradesLeft = "顯示行業的左"
cLangAnnounce = "公告"
cLangRThelp = "實時性交易幫助"
cLangAbout = "大約"
' Chinese sets cLangQuotes, cLangReport and cLangParam, which otherwise keep the values from
' whichever language last assigned them.
cLangQuotes = "行情"
cLangReport = "報告"
cLangParam = "參數"
cLangCashPurchase = "現金購買"
cLangQtyBuy = "數量購買"
cLangCashSale = "現金出售"
cLangQtySell = "數量出售"
cLangMarginPurchase = "保證金購買"
cLangMarginSale = "保證金出售"
cLangBuyOnMargin = "買對保證金"
cLangSellOnMargin = "出售對保證金"
cLangQuoteSource = "引用"
cLangPrevious = "前"
cLangChange = "更改"
End Sub
End Module
