' The partial frmMain declares delegate signatures for incoming payloads, opens the spot orders
' and spot deals MDI child windows, and sends cancel and split requests from those windows to the
' server. Each Show method disables its menu item as a single-instance guard, and the matching
' Close handler clears the form field and re-enables the item, so a window can be reopened only
' after it raises CloseForm. Outgoing requests are serialized, framed with a command constant and
' passed to SendData. Small field-only classes hold plugin menu data, a timer reference and
' upgrade options.
Option Strict Off
Option Explicit On 

Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Reflection

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

#Region "MDI child forms"

    ''' <summary>
    ''' Each delegate fixes one handler signature, mostly a single payload object, so a target
    ''' method must match that parameter list exactly to be bound.
    ''' </summary>
    Delegate Sub DealsInvoker(ByVal deals As Ralmedex.Telnedor.Deals)
    Delegate Sub DealInvoker(ByVal deal As Ralmedex.Telnedor.Deal)
    Delegate Sub AddDealsInvoker(ByVal ad As Ralmedex.Telnedor.AddDeals)
    Delegate Sub UsersInvoker(ByVal usrs As Ralmedex.Telnedor.Users)
    Delegate Sub DealersInvoker(ByVal dlrs As Ralmedex.Telnedor.TelnedorDealers)
    Delegate Sub DealerInvoker(ByVal dlr As Ralmedex.Telnedor.TelnedorDealer)
    Delegate Sub UserInvoker(ByVal usr As Ralmedex.Telnedor.User)
    Delegate Sub EchoInvoker(ByVal msg As Ralmedex.Telnedor.Echo)
    Delegate Sub SplitDealInvoker(ByVal ad As Ralmedex.Telnedor.AssignDeal)
    Delegate Sub AssignDealsInvoker(ByVal ad As Ralmedex.Telnedor.AssignDeal)
    Delegate Sub ContractInvoker(ByVal cd As Ralmedex.Telnedor.Contract)
    Delegate Sub LoginReplyInvoker(ByVal lr As Ralmedex.Telnedor.LoginReplyNew)
    Delegate Sub LoginReplyOldInvoker(ByVal lr As Ralmedex.Telnedor.LoginReply)
    Delegate Sub GraphsInvoker(ByVal gd As Ralmedex.Telnedor.Graphs)
    Delegate Sub GraphInvoker(ByVal gd As Ralmedex.Telnedor.Graph)
    Delegate Sub DepthAllInvoker(ByVal depths As Ralmedex.Telnedor.Depths)
    Delegate Sub DepthInvoker(ByVal depth As Ralmedex.Telnedor.Depth)
    Delegate Sub ChatInvoker(ByVal pChat As Ralmedex.Telnedor.ChatMessage)
    Delegate Sub MarketWarningInvoker(ByVal pWrn As Ralmedex.Telnedor.MarketWarningData)
    Delegate Sub FailedOrderInvoker(ByVal pFailedOrder As Ralmedex.Telnedor.FailedOrder)
    Delegate Sub ExchangeStatusInvoker(ByVal pStatus As Ralmedex.Telnedor.ExchangeStatus)
    Delegate Sub PlaceOrderInvoker(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder)
    Delegate Sub ChangePasswordInvoker(ByVal pass As Ralmedex.Telnedor.Password)
    Delegate Sub BroadcastInvoker(ByVal obj As Alvero.Broadcast.IBroadcast)
    Delegate Sub SuspendOrderInvoker(ByVal pMsg As Ralmedex.Telnedor.SuspendOrder)
    ''' <summary>
    ''' Unlike most delegates here, the connection signatures take plain values (a name, a
    ''' connection id and an hour and minute) rather than a payload object.
    ''' </summary>
    Delegate Sub UserConnectionInvoker(ByVal username As String, ByVal connectid As Integer, ByVal hour As Integer, ByVal min As Integer)
    Delegate Sub UserDisConnectionInvoker(ByVal username As String, ByVal connectid As Integer)
    Delegate Sub MarkToMarketInvoker(ByVal pMTM As Ralmedex.Telnedor.MarkToMarket)
    ''' <summary>
    ''' EmptyInvoker takes no arguments, the shape of parameterless methods such as
    ''' CloseSpotDealsForm and CloseSpotOrdersForm.
    ''' </summary>
    Delegate Sub EmptyInvoker()

    Delegate Sub CompletedEventInvoker(ByVal data As Alvero.Telnedor.Shared.CompletedEventID)
    Delegate Sub EventInvoker(ByVal data As Alvero.Telnedor.Shared.EventID)

    Delegate Sub QuotesInvoker(ByVal quotes As Alvero.YieldX.Data.CurrencyFutureQuotes)
    Delegate Sub QuoteInvoker(ByVal quote As Alvero.YieldX.Data.CurrencyFutureQuote)
    Delegate Sub ReportsInvoker(ByVal reports As Alvero.YieldX.Data.ExecutionReports)
    Delegate Sub ReportInvoker(ByVal report As Alvero.YieldX.Data.ExecutionReport)

    Delegate Sub LimitOrderInvoker(ByVal order As Ralmedex.Telnedor.LimitOrder)
    Delegate Sub StoplossOrderInvoker(ByVal order As Ralmedex.Telnedor.StoplossOrder)
    Delegate Sub OrderInvoker(ByVal order As Ralmedex.Telnedor.Order)
    Delegate Sub RemoveDealInvoker(ByVal deal As Ralmedex.Telnedor.Deal)
    Delegate Sub MessageInvoker(ByVal msg As String)
    Delegate Sub UnmatchedDealFileInvoker(ByVal msg As System.Collections.Hashtable)
    Delegate Sub UnmatchedDealActionInvoker(ByVal msg As Ralmedex.Telnedor.UnmatchedDealAction)
    Delegate Sub MarketTimesInvoker(ByVal pstart As String, ByVal pend As String)
    Delegate Sub DealActionInvoker(ByVal msg As Ralmedex.Telnedor.DealAction)
    Delegate Sub PositionActionInvoker(ByVal msg As Ralmedex.Telnedor.PositionAction)
    Delegate Sub OrderActionInvoker(ByVal msg As Ralmedex.Telnedor.OrderAction)
    Delegate Sub SiloAuctionActionInvoker(ByVal msg As Alvero.YieldX.Data.SiloAuctionAction)
    Delegate Sub SiloAuctionOrderActionInvoker(ByVal msg As Alvero.YieldX.Data.SiloAuctionOrderAction)
    Delegate Sub PacketReceivedInvoker(ByVal PacketSize As Integer)
    Delegate Sub PositionInvoker(ByVal poz As Ralmedex.Telnedor.Position)
    Delegate Sub SuspendStoplossOrderInvoker(ByVal refcode As String, ByVal safex As String)

#End Region


#Region "Spot"


#Region "Requests"
    ''' <summary>
    ''' Creates, wires and shows the spot active orders window, loading its saved layout and
    ''' settings and filling it from spotActiveOrders.
    ''' </summary>
    Private Sub ShowSpotOrdersForm(ByVal mnu As MenuItem)
        Try

            ' The menu item's Enabled state doubles as the open flag: if it is already disabled a
            ' window exists, so the method returns without creating a second one.
            If mnu.Enabled Then
                mnu.Enabled = False
            Else
                Exit Sub
            End If

            m_SpotActiveOrders = New frmSpotOrders
            m_SpotActiveOrders.MdiParent = Me
            ' Handlers are attached before SetData and Show, so any CancelOrder, FormError or
            ' CloseForm event raised once the form is live already reaches this form.
            AddHandler m_SpotActiveOrders.CancelOrder, AddressOf CancelSpotOrder
            AddHandler m_SpotActiveOrders.FormError, AddressOf FormError
            AddHandler m_SpotActiveOrders.CloseForm, AddressOf CloseSpotOrdersForm
            m_SpotActiveOrders.SetData(spotActiveOrders)
            ' Layout is suspended while LoadLayoutAndSettings applies the saved state and resumed
            ' afterwards, so the restored layout is applied in one pass.
            m_SpotActiveOrders.SuspendLayout()
            m_SpotActiveOrders.Show()

            m_SpotActiveOrders.LoadLayoutAndSettings()

            m_SpotActiveOrders.ResumeLayout()

        Catch ex As Exception
            ' Exceptions are not rethrown; the text, prefixed with the method name, is appended to
            ' m_ErrorList.
            m_ErrorList.Add("ShowSpotOrdersForm : " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guard, wiring and layout order as ShowSpotOrdersForm, but routes the form's
    ''' SplitAssignDeal event to SplitAssignSpotDeal and fills it from spotDeals.
    ''' </summary>
    Private Sub ShowSpotDealsForm(ByVal mnu As MenuItem)
        Try

            If mnu.Enabled Then
                mnu.Enabled = False
            Else
                Exit Sub
            End If

            m_SpotDeals = New frmSpotDeals
            m_SpotDeals.MdiParent = Me
            AddHandler m_SpotDeals.SplitAssignDeal, AddressOf SplitAssignSpotDeal
            AddHandler m_SpotDeals.FormError, AddressOf FormError
            AddHandler m_SpotDeals.CloseForm, AddressOf CloseSpotDealsForm
            m_SpotDeals.SetData(spotDeals)
            m_SpotDeals.SuspendLayout()
            m_SpotDeals.Show()

            m_SpotDeals.LoadLayoutAndSettings()

            m_SpotDeals.ResumeLayout()

        Catch ex As Exception
            m_ErrorList.Add("ShowSpotDealsForm : " + ex.ToString)
        End Try
    End Sub

#End Region

#Region "CanceledActions"
    Private Sub CancelSpotOrder(ByVal msg As Alvero.Safex.API.SpotSuspendActiveOrder)
        ' The request is serialized with GetCompressFormatterBuffer, wrapped with commsDeleteSpotOrder by
        ' GetBufferFromCFB, then sent. The split request uses commsSplitSpotDeal instead.
        Dim buff() As Byte = GetBufferFromCFB(GetCompressFormatterBuffer(msg), Ralmedex.Telnedor.Constants.commsDeleteSpotOrder)
        SendData(buff)
    End Sub
#End Region

    ''' <summary>
    ''' Invoked through the SplitAssignDeal event of the spot deals window wired in
    ''' ShowSpotDealsForm.
    ''' </summary>
    Private Sub SplitAssignSpotDeal(ByVal msg As Alvero.Safex.API.SpotSplitDeal)
        ' This uses the same send path as CancelSpotOrder but with commsSplitSpotDeal.
        Dim buff() As Byte = GetBufferFromCFB(GetCompressFormatterBuffer(msg), Ralmedex.Telnedor.Constants.commsSplitSpotDeal)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Clearing the field and re-enabling mnuSpotDeals undoes the guard in ShowSpotDealsForm, so
    ''' the next menu click builds a fresh window.
    ''' </summary>
    Private Sub CloseSpotDealsForm()
        m_SpotDeals = Nothing
        mnuSpotDeals.Enabled = True
    End Sub
    ''' <summary>
    ''' Same reset for the orders window and mnuSpotOrders, triggered by its CloseForm event.
    ''' </summary>
    Private Sub CloseSpotOrdersForm()
        m_SpotActiveOrders = Nothing
        mnuSpotOrders.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' Field-only holder pairing a menu item with an assembly and a full-name string; it has no
    ''' behaviour of its own.
    ''' </summary>
    Private Class PluginMenu
        Public Menu As System.Windows.Forms.MenuItem
        Public Asm As System.Reflection.Assembly
        Public FullName As String
    End Class

End Class ' frmMain

''' <summary>
''' Wraps a Threading.Timer field in a reference object, so anything holding this instance sees the
''' timer once it is assigned.
''' </summary>
Public Class TimerState
    Public [tmr] As Threading.Timer
End Class

''' <summary>
''' Field-only holder for a directory and two flags, one for showing a dialog and one for automatic
''' restart.
''' </summary>
Public Class UpgradeCheck
    Public Dir As String
    Public ShowDialog As Boolean
    Public AutoRestart As Boolean
End Class
