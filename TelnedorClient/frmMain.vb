' Holds the state of the client's main window: a network client, settings, receive counters, the
' login reply, the latest orders, deals and positions, child window references, two ticker windows
' with their queues, a command endpoint, and the menu, toolbar and status bar controls. Fields
' declared WithEvents can be wired to methods through Handles clauses. Assigning a new object to
' such a field moves those handlers to it, and setting it to Nothing detaches them. Reference
' fields start as Nothing and numeric fields start at zero until assigned.
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports Alvero.Telnedor
Imports Ralmedex.Telnedor
Imports Alvero.InstrumentData
Imports Alvero.NewsData
Imports Ralmedex.Bases
Imports Alvero.Safex
Imports Alvero.Safex.API
Imports Alvero.Messaging.Compression
Imports Alvero.Plugins
Imports Alvero.YieldX.Data
Imports DevExpress.Utils

Partial Public Class frmMain
    Inherits BaseForm

    ''' <summary>
    ''' Starts as Nothing, so code that reaches the client before it is assigned has no object to
    ''' call.
    ''' </summary>
    Private m_Client As Alvero.IP.Client
    Private m_MarketTimeString As String
    Private m_Settings As Settings
    Private m_PacketsReceived As Integer
    ''' <summary>
    ''' Kept as Double, so the total can pass the Integer ceiling of 2,147,483,647 that bounds the
    ''' packet count above. Past 2^53 it loses whole-byte precision.
    ''' </summary>
    Private m_BytesReceived As Double

    ' data structures
    Private m_LoginReply As LoginReplyNew
    ''' <summary>
    ''' These three hold the most recently assigned orders, deals and positions. Each stays Nothing
    ''' until a value is stored.
    ''' </summary>
    Private m_RefreshOrders As Orders
    Private m_RefreshDeals As Deals
    Private m_RefreshPositions As Positions

    Private _CurrentPassword As String
    ''' <summary>
    ''' An array field that is Nothing until assigned, so reading its length or items before then
    ''' fails.
    ''' </summary>
    Private m_ReportDeals() As Deals

#Region " Forms "
    Private m_ShowUsersForm As UserAccount.frmUsers
    Private m_ShowDealersForm As UserAccount.frmDealers
    ''' <summary>
    ''' Declared WithEvents, so storing a new deals form here moves any Handles-clause handlers to
    ''' that form.
    ''' </summary>
    Private WithEvents m_DealsForm As frmNewDeals
    ''' <summary>
    ''' Three fields share the frmOrders type. A handler listing several of them in one Handles
    ''' clause must tell them apart by its sender argument.
    ''' </summary>
    Private WithEvents m_ActiveOrders As frmOrders
    Private WithEvents m_SuspendedOrders As frmOrders
    Private WithEvents m_CompletedOrders As frmOrders
    Private WithEvents m_StoplossOrders As frmStoplossOrders
    Private WithEvents m_LimitOrders As frmLimitOrders

    'SILOS
    Private WithEvents m_SiloAuctionForm As frmSiloAuctions
    'SILO END

    Private WithEvents m_PositionsForm As frmNewPositions
    Private WithEvents m_UnmatchedDealForm As frmUnmatchedDeals
    Private WithEvents m_MarginCash As frmMarginCash
    Private WithEvents m_ChgPasswordForm As frmChangePassword
#End Region
    Private WithEvents m_MTMForm As frmMTM
    Private WithEvents m_ClientConn As UserAccount.frmTCPConnections
    Private _MarketTickerForm As frmTicker
    Private _DealTickerForm As frmTicker
    ''' <summary>
    ''' Each ticker window has its own XQueue field. Deal and market data are kept in separate
    ''' queue/form pairs.
    ''' </summary>
    Private _DealTicker As XQueue
    Private _MarketTicker As XQueue
    ''' <summary>
    ''' The command endpoint is split into host text, an Integer port and a company string. The port
    ''' is 0 until set.
    ''' </summary>
    Private _commandIP As String
    Private _commandPort As Integer
    Private _commandCompany As String
    Private _userName As String
    Friend WithEvents mnuCurrencyFuturesWholesale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCurrencyFuturesWholesaleDeals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCurrenciesWeb As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendMessage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpotTrading As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpots As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpotOrders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpotDeals As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
#Region " Windows Forms Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Toolbar buttons and status bar panels below are separate controls from the menu items that
    ''' share their names.
    ''' </summary>
    Friend WithEvents btnDisconnect As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnConnect As System.Windows.Forms.ToolBarButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents general As System.Windows.Forms.StatusBarPanel
    Friend WithEvents TCP_connection As System.Windows.Forms.StatusBarPanel
    Friend WithEvents net_connection As System.Windows.Forms.StatusBarPanel
    Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
    Friend WithEvents mnuConnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScreens As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFutures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOrders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBalances As System.Windows.Forms.MenuItem
    Friend WithEvents bntSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCascade As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuseps1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuseps2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnusep1 As System.Windows.Forms.MenuItem
    Friend WithEvents tlbMainToolbar As System.Windows.Forms.ToolBar
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents mnuDisconnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActiveOrders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStoplossOrders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpreads As System.Windows.Forms.MenuItem
    Friend WithEvents marketstatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeltas As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEquity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEquityFutures As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEquityOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEquitySpreads As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEquityDeltas As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErrors As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPositions As System.Windows.Forms.MenuItem
#End Region

    Private clientpath As String
    Private upgradefiles As String
    ''' <summary>
    ''' Keeps an Exception as state, so a failure can be examined after the code that caught it has
    ''' returned. It is Nothing until assigned.
    ''' </summary>
    Private upgradeException As Exception

    ''' <summary>
    ''' Not declared WithEvents, so this form's events cannot be handled through Handles clauses on
    ''' this field.
    ''' </summary>
    Private m_CurrencyReportForm As frmCurrencyFuturesWholesaleReports


    ''' <summary>
    ''' A System.Messaging formatter, the object that converts message bodies to and from objects
    ''' when reading or writing queue messages.
    ''' </summary>
    Private formatter As System.Messaging.IMessageFormatter
    Private m_CurrencyReportForm1 As frmCurrencyFuturesWholesaleReports1
    Private m_CurrencyReportForm2 As frmCurrencyFuturesWholesaleReports2
    ''' <summary>
    ''' Spot order and deal windows are also plain fields, without the WithEvents wiring used by the
    ''' futures order forms.
    ''' </summary>
    Private m_SpotActiveOrders As frmSpotOrders
    Private m_SpotDeals As frmSpotDeals
End Class
