' Builds the main MDI trading window and runs its startup sequence. InitializeComponent creates
' the menu tree, toolbar, four-panel status bar and file dialogs. frmMain_Load then hooks global
' exception handlers, reads optional command-line connection values and adds an Addins menu entry
' for each discovered plugin. It also loads settings and sets the title and status panels. When
' values came from the command line, it connects last, after the UI state is in place.
Imports System.Reflection
Imports System.IO
Imports System.IO.IsolatedStorage
Imports Alvero.IP
Imports Alvero.InstrumentData.ObjectModel
Imports Alvero.Plugins.Interfaces
Imports Alvero.Safex.API
Imports Alvero.Compression
Imports Bamboo.Prevalence.Collections
Imports CyvoTo.cObjects
Imports XceedZipLib

Partial Public Class frmMain
  Inherits Ralmedex.Bases.BaseForm

#Region " Windows Form Designer generated code "
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
    Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
    Me.mnuFile = New System.Windows.Forms.MenuItem
    Me.mnuConnect = New System.Windows.Forms.MenuItem
    Me.mnuDisconnect = New System.Windows.Forms.MenuItem
    Me.mnuScreens = New System.Windows.Forms.MenuItem
    Me.mnuFutures = New System.Windows.Forms.MenuItem
    Me.mnuOptions = New System.Windows.Forms.MenuItem
    Me.mnuSpreads = New System.Windows.Forms.MenuItem
    Me.mnuSplits = New System.Windows.Forms.MenuItem
    Me.mnuDeltas = New System.Windows.Forms.MenuItem
    Me.mnuEquity = New System.Windows.Forms.MenuItem
    Me.mnuEquityFutures = New System.Windows.Forms.MenuItem
    Me.mnuEquityOptions = New System.Windows.Forms.MenuItem
    Me.mnuEquitySpreads = New System.Windows.Forms.MenuItem
    Me.mnuEquityDeltas = New System.Windows.Forms.MenuItem
    Me.mnuCurrencyFuturesWholesale = New System.Windows.Forms.MenuItem()
    Me.MenuItem7 = New System.Windows.Forms.MenuItem()
    Me.mnuSpotTrading = New System.Windows.Forms.MenuItem
    Me.mnuSpots = New System.Windows.Forms.MenuItem
    Me.mnuSpotOrders = New System.Windows.Forms.MenuItem
    Me.mnuSpotDeals = New System.Windows.Forms.MenuItem
    Me.mnuseps1 = New System.Windows.Forms.MenuItem
    Me.mnuOrders = New System.Windows.Forms.MenuItem
    Me.mnuActiveOrders = New System.Windows.Forms.MenuItem
    Me.mnuStoplossOrders = New System.Windows.Forms.MenuItem
    Me.mnuDeals = New System.Windows.Forms.MenuItem
    Me.mnuPositions = New System.Windows.Forms.MenuItem
    Me.mnuUnmatchedDeals = New System.Windows.Forms.MenuItem
    Me.mnuCurrencyFuturesWholesaleDeals = New System.Windows.Forms.MenuItem()
    Me.mnuseps2 = New System.Windows.Forms.MenuItem
    Me.mnuNewGraphs = New System.Windows.Forms.MenuItem
    Me.mnuBalances = New System.Windows.Forms.MenuItem
    Me.mnuMTM = New System.Windows.Forms.MenuItem
    Me.MenuItem5 = New System.Windows.Forms.MenuItem
    Me.mnuMarketTicker = New System.Windows.Forms.MenuItem
    Me.mnuDealTicker = New System.Windows.Forms.MenuItem
    Me.MenuItem3 = New System.Windows.Forms.MenuItem
    Me.mnuSaveSettings = New System.Windows.Forms.MenuItem
    Me.mnuLoadSettings = New System.Windows.Forms.MenuItem
    Me.mnuDeleteAllSettings = New System.Windows.Forms.MenuItem
    Me.MenuItem9 = New System.Windows.Forms.MenuItem
    Me.mnuSaveTemplate = New System.Windows.Forms.MenuItem
    Me.mnuLoadTemplate = New System.Windows.Forms.MenuItem
    Me.mnusep1 = New System.Windows.Forms.MenuItem
    Me.mnuExit = New System.Windows.Forms.MenuItem
    Me.mnuPlugins = New System.Windows.Forms.MenuItem
    Me.mnuCurrenciesWeb = New System.Windows.Forms.MenuItem
    Me.mnuProperties = New System.Windows.Forms.MenuItem
    Me.mnuIP = New System.Windows.Forms.MenuItem
    Me.mnuCheckForUpgrades = New System.Windows.Forms.MenuItem
    Me.MenuItem1 = New System.Windows.Forms.MenuItem
    Me.mnuChangePassword = New System.Windows.Forms.MenuItem
    Me.mnuErrors = New System.Windows.Forms.MenuItem
    Me.mnuVersion = New System.Windows.Forms.MenuItem
    Me.mnuShowPopups = New System.Windows.Forms.MenuItem
    Me.MenuItem6 = New System.Windows.Forms.MenuItem
    Me.mnuMaintenance = New System.Windows.Forms.MenuItem
    Me.mnuClients = New System.Windows.Forms.MenuItem
    Me.mnuViewClients = New System.Windows.Forms.MenuItem
    Me.mnuViewDealers = New System.Windows.Forms.MenuItem
    Me.MenuItem4 = New System.Windows.Forms.MenuItem
    Me.mnuConnections = New System.Windows.Forms.MenuItem
    Me.mnuPrintReports = New System.Windows.Forms.MenuItem
    Me.mnuPrintDeals = New System.Windows.Forms.MenuItem
    Me.mnuPrintMTM = New System.Windows.Forms.MenuItem
    Me.mnuPrintFutures = New System.Windows.Forms.MenuItem
    Me.mnuPrintOptions = New System.Windows.Forms.MenuItem
    Me.mnuPrintDeltas = New System.Windows.Forms.MenuItem
    Me.mnuPrintSpreads = New System.Windows.Forms.MenuItem
    Me.mnuViewReports = New System.Windows.Forms.MenuItem
    Me.mnuViewDeals = New System.Windows.Forms.MenuItem
    Me.mnuViewMTM = New System.Windows.Forms.MenuItem
    Me.mnuViewFutures = New System.Windows.Forms.MenuItem
    Me.mnuViewOptions = New System.Windows.Forms.MenuItem
    Me.mnuViewDeltas = New System.Windows.Forms.MenuItem
    Me.mnuViewSpreads = New System.Windows.Forms.MenuItem
    Me.mnuImportBalances = New System.Windows.Forms.MenuItem
    Me.mnuSelectDeals = New System.Windows.Forms.MenuItem
    Me.mnuHelp = New System.Windows.Forms.MenuItem
    Me.mnuWindow = New System.Windows.Forms.MenuItem
    Me.mnuCascade = New System.Windows.Forms.MenuItem
    Me.mnuTile = New System.Windows.Forms.MenuItem
    Me.MenuItem2 = New System.Windows.Forms.MenuItem
    Me.mnuSendMessage = New System.Windows.Forms.MenuItem
    Me.tlbMainToolbar = New System.Windows.Forms.ToolBar
    Me.btnConnect = New System.Windows.Forms.ToolBarButton
    Me.btnDisconnect = New System.Windows.Forms.ToolBarButton
    Me.bntSep1 = New System.Windows.Forms.ToolBarButton
    Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
    Me.sbMain = New System.Windows.Forms.StatusBar
    Me.general = New System.Windows.Forms.StatusBarPanel
    Me.marketstatus = New System.Windows.Forms.StatusBarPanel
    Me.TCP_connection = New System.Windows.Forms.StatusBarPanel
    Me.net_connection = New System.Windows.Forms.StatusBarPanel
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
    Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
    CType(Me.general, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.marketstatus, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TCP_connection, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.net_connection, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'MainMenu1
    '
    Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuPlugins, Me.mnuProperties, Me.mnuClients, Me.mnuPrintReports, Me.mnuViewReports, Me.mnuImportBalances, Me.mnuSelectDeals, Me.mnuHelp, Me.mnuWindow, Me.MenuItem2, Me.mnuSendMessage})
    '
    'mnuFile
    '
    Me.mnuFile.Index = 0
    Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConnect, Me.mnuDisconnect, Me.mnuScreens, Me.MenuItem3, Me.mnuSaveSettings, Me.mnuLoadSettings, Me.mnuDeleteAllSettings, Me.MenuItem9, Me.mnuSaveTemplate, Me.mnuLoadTemplate, Me.mnusep1, Me.mnuExit})
    Me.mnuFile.Text = "&File"
    '
    'mnuConnect
    '
    Me.mnuConnect.Index = 0
    Me.mnuConnect.Text = "&Connect"
    '
    'mnuDisconnect
    '
    Me.mnuDisconnect.Index = 1
    Me.mnuDisconnect.Text = "&Disconnect"
    '
    'mnuScreens
    '
    Me.mnuScreens.Index = 2
    Me.mnuScreens.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFutures, Me.mnuOptions, Me.mnuSpreads, Me.mnuSplits, Me.mnuDeltas, Me.mnuEquity, Me.mnuCurrencyFuturesWholesale, Me.MenuItem7, Me.mnuSpotTrading, Me.mnuseps1, Me.mnuOrders, Me.mnuDeals, Me.mnuPositions, Me.mnuUnmatchedDeals, Me.mnuCurrencyFuturesWholesaleDeals, Me.mnuSiloAuctions, Me.mnuSiloAuctionReports, Me.mnuSiloAuctionOrders, Me.mnuseps2, Me.mnuNewGraphs, Me.mnuBalances, Me.mnuMTM, Me.MenuItem5, Me.mnuMarketTicker, Me.mnuDealTicker})
    Me.mnuScreens.Text = "&Screens"
    '
    'mnuFutures
    '
    Me.mnuFutures.Index = 0
    Me.mnuFutures.Text = "&Futures"
    '
    'mnuOptions
    '
    Me.mnuOptions.Index = 1
    Me.mnuOptions.Text = "&Options"
    '
    'mnuSpreads
    '
    Me.mnuSpreads.Index = 2
    Me.mnuSpreads.Text = "&Spreads"
    '
    'mnuSplits
    '
    Me.mnuSplits.Index = 3
    Me.mnuSplits.Text = "Spli&ts"
    '
    'mnuDeltas
    '
    Me.mnuDeltas.Index = 4
    Me.mnuDeltas.Text = "D&eltas"
    '
    'mnuEquity
    '
    Me.mnuEquity.Index = 5
    Me.mnuEquity.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEquityFutures, Me.mnuEquityOptions, Me.mnuEquitySpreads, Me.mnuEquityDeltas})
    Me.mnuEquity.Text = "&Equities"
    '
    'mnuEquityFutures
    '
    Me.mnuEquityFutures.Index = 0
    Me.mnuEquityFutures.Text = "&Futures"
    '
    'mnuEquityOptions
    '
    Me.mnuEquityOptions.Index = 1
    Me.mnuEquityOptions.Text = "&Options"
    '
    'mnuEquitySpreads
    '
    Me.mnuEquitySpreads.Index = 2
    Me.mnuEquitySpreads.Text = "&Spreads"
    '
    'mnuEquityDeltas
    '
    Me.mnuEquityDeltas.Index = 3
    Me.mnuEquityDeltas.Text = "&Deltas"
    '
    'mnuCurrencyFuturesWholesale
    '
    Me.mnuCurrencyFuturesWholesale.Index = 6
    Me.mnuCurrencyFuturesWholesale.Text = "Wholesale Currency Futures"
    '
    'MenuItem7
    '
    Me.MenuItem7.Index = 7
    Me.MenuItem7.Text = "-"
    '
    'mnuSpotTrading
    '
    Me.mnuSpotTrading.Index = 8
    Me.mnuSpotTrading.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSpots, Me.mnuSpotOrders, Me.mnuSpotDeals})
    Me.mnuSpotTrading.Text = "Spot Trading"
    '
    'mnuSpots
    '
    Me.mnuSpots.Index = 0
    Me.mnuSpots.Text = "Spots"
    '
    'mnuSpotOrders
    '
    Me.mnuSpotOrders.Index = 1
    Me.mnuSpotOrders.Text = "Active Orders"
    '
    'mnuSpotDeals
    '
    Me.mnuSpotDeals.Index = 2
    Me.mnuSpotDeals.Text = "Deals"
    '
    'mnuseps1
    '
    Me.mnuseps1.Index = 9
    Me.mnuseps1.Text = "-"
    '
    'mnuOrders
    '
    Me.mnuOrders.Index = 10
    Me.mnuOrders.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuActiveOrders, Me.mnuSuspendedOrders, Me.mnuCompletedOrders, Me.mnuStoplossOrders, Me.mnuLimitOrders})
    Me.mnuOrders.Text = "O&rders"
    '
    'mnuActiveOrders
    '
    Me.mnuActiveOrders.Index = 0
    Me.mnuActiveOrders.Text = "&Active"
    '
    'mnuStoplossOrders
    '
    Me.mnuStoplossOrders.Index = 1
    Me.mnuStoplossOrders.Text = "&Stoploss"
    '
    'mnuDeals
    '
    Me.mnuDeals.Index = 11
    Me.mnuDeals.Text = "&Deals"
    '
    'mnuPositions
    '
    Me.mnuPositions.Index = 12
    Me.mnuPositions.Text = "&Positions"
    '
    'mnuUnmatchedDeals
    '
    Me.mnuUnmatchedDeals.Index = 13
    Me.mnuUnmatchedDeals.Text = "Unmatched Deals"
    Me.mnuUnmatchedDeals.Visible = False
    '
    'mnuCurrencyFuturesWholesaleDeals
    '
    Me.mnuCurrencyFuturesWholesaleDeals.Index = 14
    Me.mnuCurrencyFuturesWholesaleDeals.Text = "Currency Futures Wholesale Deals"
    '
    'mnuseps2
    '
    Me.mnuseps2.Index = 15
    Me.mnuseps2.Text = "-"
    '
    'mnuNewGraphs
    '
    Me.mnuNewGraphs.Index = 16
    Me.mnuNewGraphs.Text = "Graphs"
    '
    'mnuBalances
    '
    Me.mnuBalances.Index = 17
    Me.mnuBalances.Text = "&Balances"
    '
    'mnuMTM
    '
    Me.mnuMTM.Index = 18
    Me.mnuMTM.Text = "&MTM"
    '
    'MenuItem5
    '
    Me.MenuItem5.Index = 19
    Me.MenuItem5.Text = "-"
    '
    'mnuMarketTicker
    '
    Me.mnuMarketTicker.Index = 20
    Me.mnuMarketTicker.Text = "Market Ticker"
    '
    'mnuDealTicker
    '
    Me.mnuDealTicker.Index = 21
    Me.mnuDealTicker.Text = "Deal Ticker"
    '
    'MenuItem3
    '
    Me.MenuItem3.Index = 3
    Me.MenuItem3.Text = "-"
    '
    'mnuSaveSettings
    '
    Me.mnuSaveSettings.Index = 4
    Me.mnuSaveSettings.Text = "Save S&ettings"
    '
    'mnuLoadSettings
    '
    Me.mnuLoadSettings.Index = 5
    Me.mnuLoadSettings.Text = "L&oad Settings"
    '
    'mnuDeleteAllSettings
    '
    Me.mnuDeleteAllSettings.Index = 6
    Me.mnuDeleteAllSettings.Text = "Delete All Settings"
    '
    'MenuItem9
    '
    Me.MenuItem9.Index = 7
    Me.MenuItem9.Text = "-"
    '
    'mnuSaveTemplate
    '
    Me.mnuSaveTemplate.Index = 8
    Me.mnuSaveTemplate.Text = "Save Template"
    '
    'mnuLoadTemplate
    '
    Me.mnuLoadTemplate.Index = 9
    Me.mnuLoadTemplate.Text = "Load Template"
    '
    'mnusep1
    '
    Me.mnusep1.Index = 10
    Me.mnusep1.Text = "-"
    '
    'mnuExit
    '
    Me.mnuExit.Index = 11
    Me.mnuExit.Text = "Exit"
    '
    'mnuPlugins
    '
    Me.mnuPlugins.Index = 1
    Me.mnuPlugins.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCurrenciesWeb})
    Me.mnuPlugins.Text = "&Addins"
    '
    'mnuCurrenciesWeb
    '
    Me.mnuCurrenciesWeb.Index = 0
    Me.mnuCurrenciesWeb.Text = "Currencies"
    '
    'mnuProperties
    '
    Me.mnuProperties.Index = 2
    Me.mnuProperties.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIP, Me.mnuCheckForUpgrades, Me.MenuItem1, Me.mnuChangePassword, Me.mnuErrors, Me.mnuVersion, Me.mnuShowPopups, Me.MenuItem6, Me.mnuMaintenance})
    Me.mnuProperties.Text = "&Properties"
    '
    'mnuIP
    '
    Me.mnuIP.Index = 0
    Me.mnuIP.Text = "&Settings"
    '
    'mnuCheckForUpgrades
    '
    Me.mnuCheckForUpgrades.Index = 1
    Me.mnuCheckForUpgrades.Text = "Check for Upgrades"
    '
    'MenuItem1
    '
    Me.MenuItem1.Index = 2
    Me.MenuItem1.Text = "-"
    '
    'mnuChangePassword
    '
    Me.mnuChangePassword.Index = 3
    Me.mnuChangePassword.Text = "&Change Password"
    Me.mnuChangePassword.Visible = False
    '
    'mnuErrors
    '
    Me.mnuErrors.Index = 4
    Me.mnuErrors.Text = "Show &Errors"
    '
    'mnuVersion
    '
    Me.mnuVersion.Index = 5
    Me.mnuVersion.Text = "&Version"
    '
    'mnuShowPopups
    '
    Me.mnuShowPopups.Checked = True
    Me.mnuShowPopups.Index = 6
    Me.mnuShowPopups.Text = "Show &Popups"
    '
    'MenuItem6
    '
    Me.MenuItem6.Index = 7
    Me.MenuItem6.Text = "-"
    '
    'mnuMaintenance
    '
    Me.mnuMaintenance.Index = 8
    Me.mnuMaintenance.Text = "&Maintenance"
    '
    'mnuClients
    '
    Me.mnuClients.Index = 3
    Me.mnuClients.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewClients, Me.mnuViewDealers, Me.MenuItem4, Me.mnuConnections})
    Me.mnuClients.Text = "&Users and Dealers"
    Me.mnuClients.Visible = False
    '
    'mnuViewClients
    '
    Me.mnuViewClients.Index = 0
    Me.mnuViewClients.Text = "&View Users"
    '
    'mnuViewDealers
    '
    Me.mnuViewDealers.Index = 1
    Me.mnuViewDealers.Text = "View &Dealers"
    '
    'MenuItem4
    '
    Me.MenuItem4.Index = 2
    Me.MenuItem4.Text = "-"
    '
    'mnuConnections
    '
    Me.mnuConnections.Index = 3
    Me.mnuConnections.Text = "&User Connections"
    '
    'mnuPrintReports
    '
    Me.mnuPrintReports.Index = 4
    Me.mnuPrintReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrintDeals, Me.mnuPrintMTM, Me.mnuPrintFutures, Me.mnuPrintOptions, Me.mnuPrintDeltas, Me.mnuPrintSpreads})
    Me.mnuPrintReports.Text = "Print &Reports"
    Me.mnuPrintReports.Visible = False
    '
    'mnuPrintDeals
    '
    Me.mnuPrintDeals.Index = 0
    Me.mnuPrintDeals.Text = "&Deals"
    '
    'mnuPrintMTM
    '
    Me.mnuPrintMTM.Index = 1
    Me.mnuPrintMTM.Text = "&Mark to Market "
    '
    'mnuPrintFutures
    '
    Me.mnuPrintFutures.Index = 2
    Me.mnuPrintFutures.Text = "&Futures"
    '
    'mnuPrintOptions
    '
    Me.mnuPrintOptions.Index = 3
    Me.mnuPrintOptions.Text = "&Options"
    '
    'mnuPrintDeltas
    '
    Me.mnuPrintDeltas.Index = 4
    Me.mnuPrintDeltas.Text = "D&eltas"
    '
    'mnuPrintSpreads
    '
    Me.mnuPrintSpreads.Index = 5
    Me.mnuPrintSpreads.Text = "&Spreads"
    '
    'mnuViewReports
    '
    Me.mnuViewReports.Index = 5
    Me.mnuViewReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewDeals, Me.mnuViewMTM, Me.mnuViewFutures, Me.mnuViewOptions, Me.mnuViewDeltas, Me.mnuViewSpreads})
    Me.mnuViewReports.Text = "&View Reports"
    Me.mnuViewReports.Visible = False
    '
    'mnuViewDeals
    '
    Me.mnuViewDeals.Index = 0
    Me.mnuViewDeals.Text = "&Deals"
    '
    'mnuViewMTM
    '
    Me.mnuViewMTM.Index = 1
    Me.mnuViewMTM.Text = "&Mark to Market "
    '
    'mnuViewFutures
    '
    Me.mnuViewFutures.Index = 2
    Me.mnuViewFutures.Text = "&Futures"
    '
    'mnuViewOptions
    '
    Me.mnuViewOptions.Index = 3
    Me.mnuViewOptions.Text = "&Options"
    '
    'mnuViewDeltas
    '
    Me.mnuViewDeltas.Index = 4
    Me.mnuViewDeltas.Text = "D&eltas"
    '
    'mnuViewSpreads
    '
    Me.mnuViewSpreads.Index = 5
    Me.mnuViewSpreads.Text = "&Spreads"
    '
    'mnuImportBalances
    '
    Me.mnuImportBalances.Index = 6
    Me.mnuImportBalances.Text = "&Import Balances"
    Me.mnuImportBalances.Visible = False
    '
    'mnuSelectDeals
    '
    Me.mnuSelectDeals.Index = 7
    Me.mnuSelectDeals.Text = "&Select Deals"
    Me.mnuSelectDeals.Visible = False
    '
    'mnuHelp
    '
    Me.mnuHelp.Index = 8
    Me.mnuHelp.Text = "&Help"
    Me.mnuHelp.Visible = False
    '
    'mnuWindow
    '
    Me.mnuWindow.Index = 9
    Me.mnuWindow.MdiList = True
    Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCascade, Me.mnuTile})
    Me.mnuWindow.Text = "&Window"
    '
    'mnuCascade
    '
    Me.mnuCascade.Index = 0
    Me.mnuCascade.Text = "&Cascade"
    '
    'mnuTile
    '
    Me.mnuTile.Index = 1
    Me.mnuTile.Text = "&Tile"
    '
    'MenuItem2
    '
    Me.MenuItem2.Index = 10
    Me.MenuItem2.Text = "Test"
    Me.MenuItem2.Visible = False
    '
    'mnuSendMessage
    '
    Me.mnuSendMessage.Index = 11
    Me.mnuSendMessage.Text = "Send Message"
    Me.mnuSendMessage.Visible = False
    '
    'tlbMainToolbar
    '
    Me.tlbMainToolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tlbMainToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnConnect, Me.btnDisconnect, Me.bntSep1})
    Me.tlbMainToolbar.DropDownArrows = True
    Me.tlbMainToolbar.ImageList = Me.imlToolbar
    Me.tlbMainToolbar.Location = New System.Drawing.Point(0, 0)
    Me.tlbMainToolbar.Name = "tlbMainToolbar"
    Me.tlbMainToolbar.ShowToolTips = True
    Me.tlbMainToolbar.Size = New System.Drawing.Size(984, 28)
    Me.tlbMainToolbar.TabIndex = 4
    Me.tlbMainToolbar.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
    '
    'btnConnect
    '
    Me.btnConnect.ImageIndex = 0
    Me.btnConnect.Name = "btnConnect"
    Me.btnConnect.Text = "Connect"
    Me.btnConnect.ToolTipText = "Connect"
    '
    'btnDisconnect
    '
    Me.btnDisconnect.Enabled = False
    Me.btnDisconnect.ImageIndex = 1
    Me.btnDisconnect.Name = "btnDisconnect"
    Me.btnDisconnect.Text = "Disconnect"
    Me.btnDisconnect.ToolTipText = "Disconnect"
    '
    'bntSep1
    '
    Me.bntSep1.Name = "bntSep1"
    Me.bntSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'imlToolbar
    '
    Me.imlToolbar.ImageStream = CType(resources.GetObject("imlToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imlToolbar.TransparentColor = System.Drawing.Color.Magenta
    Me.imlToolbar.Images.SetKeyName(0, "")
    Me.imlToolbar.Images.SetKeyName(1, "")
    Me.imlToolbar.Images.SetKeyName(2, "")
    Me.imlToolbar.Images.SetKeyName(3, "")
    Me.imlToolbar.Images.SetKeyName(4, "")
    Me.imlToolbar.Images.SetKeyName(5, "")
    Me.imlToolbar.Images.SetKeyName(6, "")
    Me.imlToolbar.Images.SetKeyName(7, "")
    Me.imlToolbar.Images.SetKeyName(8, "")
    Me.imlToolbar.Images.SetKeyName(9, "")
    '
    'sbMain
    '
    Me.sbMain.Location = New System.Drawing.Point(0, 280)
    Me.sbMain.Name = "sbMain"
    Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.general, Me.marketstatus, Me.TCP_connection, Me.net_connection})
    Me.sbMain.ShowPanels = True
    Me.sbMain.Size = New System.Drawing.Size(984, 24)
    Me.sbMain.TabIndex = 11
    Me.sbMain.Text = "statusBar1"
    '
    'general
    '
    Me.general.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
    Me.general.Name = "general"
    Me.general.Text = "Ready"
    Me.general.Width = 630
    '
    'marketstatus
    '
    Me.marketstatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
    Me.marketstatus.Name = "marketstatus"
    Me.marketstatus.Text = "The market is closed"
    Me.marketstatus.Width = 118
    '
    'TCP_connection
    '
    Me.TCP_connection.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
    Me.TCP_connection.Name = "TCP_connection"
    Me.TCP_connection.Text = "No Connection"
    Me.TCP_connection.Width = 89
    '
    'net_connection
    '
    Me.net_connection.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
    Me.net_connection.Name = "net_connection"
    Me.net_connection.Text = "No Internet Connection"
    Me.net_connection.ToolTipText = "Internet connection state"
    Me.net_connection.Width = 130
    '
    'SaveFileDialog1
    '
    Me.SaveFileDialog1.DefaultExt = "csv"
    Me.SaveFileDialog1.FileName = "Deals1"
    Me.SaveFileDialog1.Filter = "CSV Files|*.csv"
    Me.SaveFileDialog1.RestoreDirectory = True
    '
    'SaveFileDialog2
    '
    Me.SaveFileDialog2.DefaultExt = "dtp"
    Me.SaveFileDialog2.FileName = "dirotemplate1"
    Me.SaveFileDialog2.Filter = "DTP Files|*.dtp"
    Me.SaveFileDialog2.RestoreDirectory = True
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.DefaultExt = "dtp"
    Me.OpenFileDialog1.Filter = "DTP Files|*.dtp"
    Me.OpenFileDialog1.RestoreDirectory = True
    '
    'frmMain
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.BackColor = System.Drawing.SystemColors.InactiveBorder
    Me.ClientSize = New System.Drawing.Size(984, 304)
    Me.Controls.Add(Me.tlbMainToolbar)
    Me.Controls.Add(Me.sbMain)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.IsMdiContainer = True
    Me.Menu = Me.MainMenu1
    Me.Name = "frmMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = " Online Trading System"
    CType(Me.general, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.marketstatus, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TCP_connection, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.net_connection, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
#End Region

  Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Me.MYExceptionHandler
    AddHandler Application.ThreadException, AddressOf Me.MYThreadHandler

    Dim isoStore As IsolatedStorageFile = IsolatedStorageFile.GetStore( _
     IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or _
     IsolatedStorageScope.Assembly Or IsolatedStorageScope.Roaming, Nothing, Nothing)
    isoStore.Close()

    Try
      Try
        Dim args As String()
        args = System.Environment.GetCommandLineArgs()

        ' args(0) is the executable path, so positions 1 to 3 hold company, IP and port, and
        ' position 4 holds an optional user name. Setting _useCommandline makes load save the
        ' company and connect at the end.
        If args.Length > 1 Then
          _commandCompany = args(1)
          _commandIP = args(2)
          _commandPort = CInt(args(3))
          _useCommandline = True
          If args.Length > 4 Then
            _userName = args(4)
          End If
        End If

        Dim pluginloader As New PluginLoader

        Dim foundPlugins As ArrayList = pluginloader.FindPlugins()

        ' Each plugin instance is made only to read its name. The assembly, menu item and type
        ' name are kept in _plugins for PluginSelected.
        If foundPlugins.Count > 0 Then
          For Each ptype As Type In foundPlugins
            'this is for reflection
            Dim ass As [Assembly] = AppDomain.CurrentDomain.Load(ptype.Assembly.FullName)
            Dim pi As Plugin
            pi = ass.CreateInstance(ptype.FullName)

            Dim m As MenuItem = mnuPlugins.MenuItems.Add(pi.PluginName)
            AddHandler m.Click, AddressOf PluginSelected
            Dim pm As New PluginMenu
            pm.Asm = ass
            pm.Menu = m
            pm.FullName = ptype.FullName
            _plugins.Add(pm)

            pi = Nothing
          Next
        End If
      Catch gex As Exception
        ' Failures here are logged, and the rest of startup still runs.
        AddError("Load addins error : " & gex.ToString)
      End Try

      mnuEquity.Visible = False

      LoadSettings()

      mnuShowPopups.Checked = Not CBool(MyBase.GetSetting("DontShowPopups"))


      If _useCommandline Then
        ' This is saved before the title is read so that the command-line company appears in it.
        MyBase.SaveSetting("Company", _commandCompany)
      End If

      Me.Text = CStr(MyBase.GetSetting("Company") + " Online Trading System")

      InitializeMainToolBar()

      SetInternetConnectedState(HelperFunctions.IsConnectedToInternet())
      SetTCPConnectedState(False)

      SetMarketState()


      Try
        ' Errors while deleting old files are ignored so that startup continues.
        DeleteOldFiles()
      Catch

      End Try

      BeginCheckForSoftwareUpgrades(False)

      If _useCommandline Then
        Connect()
      End If

    Catch ex As Exception
      MessageBox.Show(Me, "frmMain_Load : " & ex.ToString)
    End Try
  End Sub
End Class
