' Handles data pushed by the server and the main window's connection and order menus. Each receive
' handler keeps a local cache (unmatched deals, mark-to-market values, currency future quotes,
' execution reports, graphs) up to date and passes the same item to its child window if that
' window is open, so a window opened later can be filled from the cache. Depth, quote and graph
' updates are also rebroadcast. Errors are collected through m_ErrorList or AddError instead of
' being rethrown. Status bar panels show connection state with icons from imlToolbar. Menu
' handlers open each order, position or deal window as an MDI child, disabling its menu item so
' only one copy is open.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports DevExpress.XtraGrid
Imports Ralmedex.Command
Imports Ralmedex.Telnedor
Imports Bamboo.Prevalence.Collections
Imports DevExpress.XtraEditors
Imports System.Messaging
Imports Alvero.Broadcast
Imports Ralmedex.Bases
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports Alvero.Messaging.Compression
Imports Alvero.Serialization.Fast


Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

    ''' <summary>
    ''' Fills in the deal's contract objects from m_Contracts by name, then applies the action to
    ''' the unmatchedDeals cache keyed by Seq. The open deals window, if any, gets the same change.
    ''' </summary>
    Private Sub UnmatchedDealActionReceived(ByVal pDeal As Ralmedex.Telnedor.UnmatchedDealAction)
        Try
            ' The first underlying is looked up only when it is missing; if the lookup yields
            ' Nothing the field stays unset.
            If pDeal.DealData.Underlying Is Nothing Then
                Dim lContract As Ralmedex.Telnedor.Contract = m_Contracts.Item(pDeal.DealData.UnderlyingName)
                If Not lContract Is Nothing Then pDeal.DealData.Underlying = lContract
            End If

            ' Unlike the first underlying, the second is looked up whenever a name is present,
            ' replacing any object the deal already carried.
            If Not pDeal.DealData.SecondUnderlyingName = "" Then
                Dim lContract As Ralmedex.Telnedor.Contract = m_Contracts.Item(pDeal.DealData.SecondUnderlyingName)
                If Not lContract Is Nothing Then pDeal.DealData.SecondUnderlying = lContract
            End If

            ' Add and Update are handled the same way: a Seq already cached is overwritten, so a
            ' repeated Add for one Seq replaces the entry instead of throwing a duplicate key
            ' error.
            If pDeal.MyAction = Ralmedex.Telnedor.Action.Add Or pDeal.MyAction = Ralmedex.Telnedor.Action.Update Then
                If Not unmatchedDeals.ContainsKey(pDeal.DealData.Seq) Then
                    unmatchedDeals.Add(pDeal.DealData.Seq, pDeal.DealData)
                Else
                    unmatchedDeals.Item(pDeal.DealData.Seq) = pDeal.DealData
                End If
                ' m_UnmatchedDealForm stays Nothing until ShowUnmatchedDealsForm opens it. The
                ' cache is updated either way, so the window starts with every deal received
                ' before it was opened.
                If Not m_UnmatchedDealForm Is Nothing Then m_UnmatchedDealForm.SetData(pDeal.DealData)
            ElseIf pDeal.MyAction = Ralmedex.Telnedor.Action.Delete Then
                ' A Delete for a Seq that is not cached is ignored, and the window is not told.
                If unmatchedDeals.ContainsKey(pDeal.DealData.Seq) Then
                    unmatchedDeals.Remove(pDeal.DealData.Seq)
                    If Not m_UnmatchedDealForm Is Nothing Then m_UnmatchedDealForm.DeleteData(pDeal.DealData.Seq)
                End If
            End If


        Catch ex As Exception
            ' Logging rather than rethrowing keeps one bad message from breaking the caller's
            ' receive loop.
            m_ErrorList.Add("UnmatchedDealDataReceived : " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Mark-to-market values are keyed by contract and creation date. A second value for the same
    ''' pair replaces the first.
    ''' </summary>
    Private Sub MarkToMarketReceived(ByVal pMTM As Ralmedex.Telnedor.MarkToMarket)
        Try
            If Not m_MarkToMarkets.Contains(pMTM.Contract, pMTM.CreateDate) Then
                m_MarkToMarkets.Add(pMTM)
            Else
                m_MarkToMarkets.Item(pMTM.Contract, pMTM.CreateDate) = pMTM
            End If
            If Not m_MTMForm Is Nothing Then
                m_MTMForm.SetData(pMTM)
            End If
        Catch ex As Exception
            m_ErrorList.Add("MTMDataReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Server messages go through ShowMessageMust, while warnings below use ShowMessage.
    ''' </summary>
    Private Sub ServerMessageReceived(ByVal pMess As String)
        Try
            ShowMessageMust(pMess)
        Catch ex As Exception
            m_ErrorList.Add("MessageReceived : " & ex.ToString)
        End Try
    End Sub

    Private Sub WarningReceived(ByVal pMess As String)
        Try
            ShowMessage(pMess)
        Catch ex As Exception
            m_ErrorList.Add("WarningReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the size of each received packet to the running statistics.
    ''' </summary>
    Private Sub PacketReceived(ByVal PacketSize As Integer)
        'update for screen!
        UpdatePacketReceived(PacketSize)
    End Sub

    ''' <summary>
    ''' Depth is not cached here. It is forwarded to BroadcastDepth and to the shared
    ''' BroadcastObject tagged with BroadcastID.Depth.
    ''' </summary>
    Private Sub UpdateDepthReceived(ByVal pDepth As Depth)
        Try
            BroadcastDepth.SendMsg(pDepth)
            Alvero.Telnedor.Shared.BroadcastObject.SendMsg(pDepth, Alvero.Telnedor.Shared.BroadcastID.Depth)
        Catch ex As Exception
            AddError("Update Depth : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The quote is broadcast before it is cached. The cache is keyed by Name, so a newer quote for
    ''' the same name replaces the older one.
    ''' </summary>
    Private Sub QuoteReceived(ByVal quote As Alvero.YieldX.Data.CurrencyFutureQuote)
        Try
            BroadcastQuote.SendMsg(quote)
            If quote.Name.Length > 6 And quote.Name.Length < 12 Then
                Dim s As String = quote.Name
            End If
            If quotes.ContainsKey(quote.Name) Then
                quotes.Item(quote.Name) = quote
            Else
                quotes.Add(quote.Name, quote)
            End If
        Catch ex As Exception
            AddError("QuoteReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A full snapshot: the quotes field is replaced by the snapshot's collection, dropping
    ''' anything cached before, and each quote in it is then rebroadcast.
    ''' </summary>
    Private Sub QuotesReceived(ByVal q As Alvero.YieldX.Data.CurrencyFutureQuotes)
        Try
            quotes = q.Quotes
            For Each lQuote As Alvero.YieldX.Data.CurrencyFutureQuote In quotes.Values
                BroadcastQuote.SendMsg(lQuote)
            Next
        Catch ex As Exception
            AddError("QuotesReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A report whose ID is already known replaces the cached one and, when Filled, shows a message
    ''' such as "ACC1 bought 5 USDZAR contract(s) at a price of 17.2500". A report with a new ID is
    ''' added, and if it is Rejected it is first turned into a FailedOrder. So fill messages appear
    ''' only for updates, and reject handling happens only on first sight.
    ''' </summary>
    Private Sub ReportReceived(ByVal r As Alvero.YieldX.Data.ExecutionReport)
        Try
            If reports.ContainsKey(r.ID) Then
                reports(r.ID) = r
                If r.Status = Alvero.YieldX.Data.OrderStatus.Filled Then
                    Dim order As String = ""
                    ' A side other than Buy or Sell leaves order empty, which gives a double space
                    ' in the message.
                    If r.Side = Alvero.YieldX.Data.Side.Buy Then
                        order = "bought"
                    ElseIf r.Side = Alvero.YieldX.Data.Side.Sell Then
                        order = "sold"
                    End If

                    Dim s As String = ""

                    ' "N4" gives four decimals with the culture's group separator, e.g. 1234.5
                    ' becomes "1,234.5000" under an English culture.
                    s = r.Account & " " & order & " " & r.TradeQuantity.ToString & " " & r.Name & " contract(s) at a price of " & CStr(r.TradePrice.ToString("N4"))
                    ShowMessage(s)
                End If
            Else
                If r.Status = Alvero.YieldX.Data.OrderStatus.Rejected Then
                    Dim lOrder As New Ralmedex.Telnedor.FailedOrder
                    ' Every side other than Buy is recorded as "S".
                    If r.Side = Alvero.YieldX.Data.Side.Buy Then
                        lOrder.BS = "B"
                    Else
                        lOrder.BS = "S"
                    End If
                    lOrder.Contract = r.Name
                    lOrder.FailReason = r.Text
                    lOrder.Qty = r.OrderQuantity
                    lOrder.SAFEXCode = r.Account
                    FailedOrderReceived(lOrder)
                End If
                ' Reached only for IDs not yet in reports, so this Add cannot hit a duplicate key.
                reports.Add(r.ID, r)
            End If
            ' The report window receives every report, both new and updated.
            If Not m_CurrencyReportForm Is Nothing Then m_CurrencyReportForm.SetData(r)
        Catch ex As Exception
            AddError("ReportReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Snapshot replaces the reports cache, and the window, if open, is given the whole set at
    ''' once.
    ''' </summary>
    Private Sub ReportsReceived(ByVal r As Alvero.YieldX.Data.ExecutionReports)
        Try
            reports = r.Reports
            If Not m_CurrencyReportForm Is Nothing Then m_CurrencyReportForm.SetData(reports)
        Catch ex As Exception
            AddError("ReportsReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The graph is added to both the local m_Graphs and the shared Graphs collection. The shared
    ''' one is created on first use, and the Contains checks skip a graph already held. It is
    ''' broadcast on every call, even when already present.
    ''' </summary>
    Private Sub GraphReceived(ByVal gd As Graph)
        Try
            If Not m_Graphs.Contains(gd) Then
                m_Graphs.Add(gd)
            End If

            If Alvero.Telnedor.Shared.Objects.Graphs Is Nothing Then
                Alvero.Telnedor.Shared.Objects.Graphs = New Ralmedex.Telnedor.Graphs
            End If

            If Not Alvero.Telnedor.Shared.Objects.Graphs.Contains(gd) Then
                Alvero.Telnedor.Shared.Objects.Graphs.Add(gd)
            End If
            Alvero.Telnedor.Shared.BroadcastObject.SendMsg(gd, Alvero.Telnedor.Shared.BroadcastID.Graph)
        Catch ex As Exception
            m_ErrorList.Add("GraphReceived:" & ex.ToString)
        End Try
    End Sub

#Region " update from packetreceived and display "

    ''' <summary>
    ''' Counters are updated on the calling thread. When called off the UI thread, the label refresh
    ''' is queued onto the UI thread with BeginInvoke, so the receiver does not wait for the screen.
    ''' </summary>
    Private Sub UpdatePacketReceived(ByVal PacketSize As Integer)
        Try
            m_PacketsReceived += 1
            m_BytesReceived += PacketSize

            If InvokeRequired Then
                BeginInvoke(New EmptyInvoker(AddressOf SetPacketText), Nothing)
            End If
        Catch ex As Exception
            m_ErrorList.Add("PacketReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Worked example: 2048 bytes in 4 packets gives Size 2048/1024 = "2.0 KB" and Avg 2.0/4*1024 =
    ''' "512.0 Bytes". The "#.0" format drops the leading zero, so 512 bytes in total shows as ".5
    ''' KB".
    ''' </summary>
    Private Sub SetPacketText()
        Dim dKb As Double = m_BytesReceived / 1024
        Dim avg As Double = dKb / m_PacketsReceived * 1024
        Dim packsPerSecond As Double = CalcPacketsPerSecond(m_PacketsReceived)
        general.Text = "Packets:" & m_PacketsReceived.ToString & _
                    ",Size:" & dKb.ToString("#.0") & " KB" & _
                    ",Avg:" & avg.ToString("#0.0") & " Bytes" & _
                    ",Perf:" & packsPerSecond.ToString("#0.0#") & " Packets/s"
    End Sub
#End Region

    ''' <summary>
    ''' Posts ShowLoginDenied to the UI thread with BeginInvoke so the disconnect and the modal box
    ''' run there.
    ''' </summary>
    Private Sub LoginDenied()
        If InvokeRequired Then
            BeginInvoke(New EmptyInvoker(AddressOf ShowLoginDenied), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Disconnects before the modal box appears. The status text is written only after the user
    ''' closes the box.
    ''' </summary>
    Private Sub ShowLoginDenied()
        Disconnect()
        MessageBox.Show(Me, "Login for " + GetSetting("UserName") + " to " + GetSetting("Company") + " denied!", "Login Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        general.Text = "Login for " + GetSetting("UserName") + " denied.."
    End Sub

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' A copy of toolbar image pIndex becomes the panel's icon, and the handle made for it is destroyed.
    ''' </summary>
    Private Sub SetPanelIcon(ByVal pPanel As StatusBarPanel, ByVal pIndex As Integer)
        ' pIndex is a position in imlToolbar. The connection setters below pass 0 for connected
        ' and 1 for not connected.
        Dim hIcon As IntPtr = CType(imlToolbar.Images(pIndex), Bitmap).GetHicon
        Using lIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            pPanel.Icon = CType(lIcon.Clone, System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
    End Sub

    ''' <summary>
    ''' Connected: records the start time, enables only Disconnect on toolbar and menu, and uses
    ''' icon 0. Not connected: enables only Connect, zeroes the start time and the packet and byte
    ''' counters so statistics restart with the next session, hides connection-only menus, and uses
    ''' icon 1.
    ''' </summary>
    Private Sub SetTCPConnectedState(ByVal connected As Boolean)

        Try
            Dim index As Integer
            If connected Then
                index = 0
                TCP_connection.Text = "Connected to " + GetSetting("Company")
                btnConnect.Enabled = False
                btnDisconnect.Enabled = True
                mnuConnect.Enabled = False
                mnuDisconnect.Enabled = True

                m_StartTime = GetSeconds()
                m_Connected = True
            Else
                index = 1
                TCP_connection.Text = "Not connected to " + GetSetting("Company")
                btnConnect.Enabled = True
                btnDisconnect.Enabled = False
                mnuConnect.Enabled = True
                mnuDisconnect.Enabled = False
                m_StartTime = 0
                m_PacketsReceived = 0
                m_BytesReceived = 0

                ' Hides the change-password and clients menus while there is no connection.
                SetNotConnectedStuff()

                m_Connected = False
            End If
            ' The icon is set last. An exception here is logged, leaving the text and button
            ' states already applied.
            SetPanelIcon(TCP_connection, index)
        Catch ex As Exception
            m_ErrorList.Add("SetTCPConnectedState : " & ex.ToString)
        End Try

    End Sub

    Private Sub SetNotConnectedStuff()
        mnuChangePassword.Visible = False
        mnuClients.Visible = False
    End Sub

    ''' <summary>
    ''' Sets a fixed "open" text and image 7 from imlToolbar; nothing here reads an actual market
    ''' state.
    ''' </summary>
    Private Sub SetMarketState()
        Try
            Dim index As Integer
            index = 7
            marketstatus.Text = "The market is open. "
            marketstatus.Icon = System.Drawing.Icon.FromHandle(CType(imlToolbar.Images(index), Bitmap).GetHicon)
        Catch ex As Exception
            m_ErrorList.Add("SetMarketState : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same icon convention as the TCP panel: image 0 when connected, 1 when not.
    ''' </summary>
    Private Sub SetInternetConnectedState(ByVal connected As Boolean)
        Try
            Dim index As Integer
            If connected Then
                index = 0
                net_connection.Text = "Connected to Internet"
            Else
                index = 1
                net_connection.Text = "Not connected to Internet"
            End If
            SetPanelIcon(net_connection, index)
        Catch ex As Exception
            m_ErrorList.Add("SetInternetConnectedState : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Each call adds another handler, so this must run once, or a single click would call Connect
    ''' or Disconnect more than once.
    ''' </summary>
    Public Sub InitializeMainToolBar()
        AddHandler tlbMainToolbar.ButtonClick, AddressOf tlbMainToolbar_ButtonClick
    End Sub

    ''' <summary>
    ''' Buttons are matched by reference, and clicks on any other toolbar button do nothing here.
    ''' </summary>
    Protected Sub tlbMainToolbar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        If e.Button Is btnConnect Then
            Connect()
        End If
        If e.Button Is btnDisconnect Then
            Disconnect()
        End If

    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        CloseApp()
    End Sub

    ''' <summary>
    ''' Shutdown order: dispose the keep-alive timer so it stops firing, close every MDI child, then
    ''' disconnect. Disconnect errors are swallowed so Application.Exit is always reached.
    ''' </summary>
    Private Sub CloseApp()
        If Not m_KeepAliveTimerState.tmr Is Nothing Then
            m_KeepAliveTimerState.tmr.Dispose()
            m_KeepAliveTimerState = Nothing
        End If

        'close all children
        For Each lForm As Form In Me.MdiChildren
            lForm.Close()
        Next lForm

        Try
            Disconnect()
        Catch ex As Exception
            'dont worry about the disconnect
        End Try
        Application.Exit()
    End Sub

    Private Sub mnuConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConnect.Click
        Connect()
    End Sub

    Private Sub mnuDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDisconnect.Click
        Disconnect()
    End Sub

    ''' <summary>
    ''' Each instrument menu opens ShowInstrumentForm with the clicked menu item and a contract
    ''' type; note that Splits maps to Strategy.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        ShowInstrumentForm(CType(sender, MenuItem), Ralmedex.Telnedor.ContractTypes.Option)
    End Sub

    Private Sub mnuDeltas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeltas.Click
        ShowInstrumentForm(CType(sender, MenuItem), Ralmedex.Telnedor.ContractTypes.Deltas)
    End Sub

    Private Sub mnuSpreads_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpreads.Click
        ShowInstrumentForm(CType(sender, MenuItem), Ralmedex.Telnedor.ContractTypes.Spread)
    End Sub

    Private Sub mnuSplits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSplits.Click
        ShowInstrumentForm(CType(sender, MenuItem), Ralmedex.Telnedor.ContractTypes.Strategy)
    End Sub

    Private Sub mnuFutures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFutures.Click
        ShowInstrumentForm(CType(sender, MenuItem), Ralmedex.Telnedor.ContractTypes.Future)
    End Sub

    Private Sub mnuActiveOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuActiveOrders.Click
        ShowActiveOrdersForm()
    End Sub
    Private Sub mnuSuspendedOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSuspendedOrders.Click
        ShowSuspendedOrdersForm()
    End Sub
    Private Sub mnuCompletedOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompletedOrders.Click
        ShowCompletedOrdersForm()
    End Sub
    Private Sub mnuStoplossOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStoplossOrders.Click
        ShowStoplossOrdersForm()
    End Sub
    ''' <summary>
    ''' Disabling the menu item is what stops a second limit order window, since this handler does
    ''' not check Enabled itself. The window is filled with today's limit orders from every account
    ''' of every user before it is shown, and its layout is loaded after Show.
    ''' </summary>
    Private Sub mnuLimitOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLimitOrders.Click
        mnuLimitOrders.Enabled = False
        m_LimitOrders = New frmLimitOrders
        AddHandler m_LimitOrders.SuspendLimitOrder, AddressOf SuspendLimitOrder
        For Each lUser As Ralmedex.Telnedor.User In m_Users
            For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                For Each lOrder As Ralmedex.Telnedor.LimitOrder In lAccount.TodaysLimitOrders
                    m_LimitOrders.SetData(lOrder)
                Next lOrder
            Next lAccount
        Next lUser
        m_LimitOrders.MdiParent = Me
        m_LimitOrders.Show()
        m_LimitOrders.LoadLayoutAndSettings()
    End Sub

    Private Sub ShowActiveOrdersForm(Optional ByVal pSettings As WindowSettings = Nothing)
        ShowOrdersForm(WindowSettings.eOrderFormTypes.Active)
    End Sub


    ''' <summary>
    ''' The type selects the menu item, the caption and a letter (A, S or D) that picks which of
    ''' each account's today lists fills the window. A disabled menu item means that window is
    ''' already open, and the call returns at once.
    ''' </summary>
    Private Sub ShowOrdersForm(ByVal pType As WindowSettings.eOrderFormTypes, Optional ByVal pSettings As WindowSettings = Nothing)
        Try
            Dim lMenuItem As MenuItem
            Dim lCaption As String
            Dim lDataType As String
            Select Case pType
                Case WindowSettings.eOrderFormTypes.Active
                    lMenuItem = mnuActiveOrders : lCaption = "Active Orders" : lDataType = "A"
                Case WindowSettings.eOrderFormTypes.Suspended
                    lMenuItem = mnuSuspendedOrders : lCaption = "Suspended Orders" : lDataType = "S"
                Case WindowSettings.eOrderFormTypes.Completed
                    lMenuItem = mnuCompletedOrders : lCaption = "Completed Orders" : lDataType = "D"
            End Select

            Dim lForm As frmOrders

            ' For a type outside the three cases lMenuItem is Nothing, so this line throws and the
            ' exception is logged below.
            If lMenuItem.Enabled Then
                lMenuItem.Enabled = False
                lForm = New frmOrders(lCaption)
                ' The new window's SuspendOrder and EditOrder events are routed to this form's
                ' handlers.
                AddHandler lForm.SuspendOrder, AddressOf SuspendOrder
                AddHandler lForm.EditOrder, AddressOf EditOrder
                If lDataType = "A" Then
                    'add active orders
                    For Each lUser As Ralmedex.Telnedor.User In m_Users
                        For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                            For Each lOrder As Ralmedex.Telnedor.Order In lAccount.TodaysActiveOrders
                                lForm.SetData(lOrder)
                            Next lOrder
                        Next lAccount
                    Next lUser
                ElseIf lDataType = "S" Then
                    For Each lUser As Ralmedex.Telnedor.User In m_Users
                        For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                            For Each lOrder As Ralmedex.Telnedor.Order In lAccount.TodaysSuspendedOrders
                                lForm.SetData(lOrder)
                            Next lOrder
                        Next lAccount
                    Next lUser
                ElseIf lDataType = "D" Then
                    For Each lUser As Ralmedex.Telnedor.User In m_Users
                        For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                            For Each lOrder As Ralmedex.Telnedor.Order In lAccount.TodaysCompletedOrders
                                lForm.SetData(lOrder)
                            Next lOrder
                        Next lAccount
                    Next lUser
                End If

                lForm.MdiParent = Me
                lForm.Show()
                lForm.LoadLayoutAndSettings()
            Else
                Exit Sub
            End If

            ' The window is kept in the field for its type so later order updates can reach it.
            Select Case pType
                Case WindowSettings.eOrderFormTypes.Active
                    m_ActiveOrders = lForm
                Case WindowSettings.eOrderFormTypes.Suspended
                    m_SuspendedOrders = lForm
                Case WindowSettings.eOrderFormTypes.Completed
                    m_CompletedOrders = lForm
                Case Else

            End Select

        Catch ex As Exception
            m_ErrorList.Add("ShowOrdersForm : " & ex.ToString)
        End Try
    End Sub

    Private Sub ShowSuspendedOrdersForm(Optional ByVal pSettings As WindowSettings = Nothing)
        ShowOrdersForm(WindowSettings.eOrderFormTypes.Suspended)
    End Sub

    ''' <summary>
    ''' Like the limit order window, this relies on the disabled menu item to prevent a second copy.
    ''' It is filled with today's stoploss orders from all users and accounts.
    ''' </summary>
    Private Sub ShowStoplossOrdersForm()
        mnuStoplossOrders.Enabled = False
        m_StoplossOrders = New frmStoplossOrders
        AddHandler m_StoplossOrders.SuspendStoplossOrder, AddressOf SuspendStoplossOrder

        For Each lUser As Ralmedex.Telnedor.User In m_Users
            For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                For Each lOrder As Ralmedex.Telnedor.StoplossOrder In lAccount.TodaysStoplossOrders
                    m_StoplossOrders.SetData(lOrder)
                Next lOrder
            Next lAccount
        Next lUser

        m_StoplossOrders.MdiParent = Me
        m_StoplossOrders.Show()
        m_StoplossOrders.LoadLayoutAndSettings()
    End Sub

    Private Sub ShowCompletedOrdersForm(Optional ByVal pSettings As WindowSettings = Nothing)
        ShowOrdersForm(WindowSettings.eOrderFormTypes.Completed)
    End Sub

    ''' <summary>
    ''' Opens once while mnuPositions is enabled, filled with today's positions from every account
    ''' of every user.
    ''' </summary>
    Private Sub ShowPositionsForm(Optional ByVal pSettings As WindowSettings = Nothing)
        If mnuPositions.Enabled Then
            mnuPositions.Enabled = False
            m_PositionsForm = New frmNewPositions
            For Each lUser As Ralmedex.Telnedor.User In m_Users
                For Each lAccount As Ralmedex.Telnedor.Account In lUser.Accounts
                    For Each lPosition As Ralmedex.Telnedor.Position In lAccount.TodaysPositions
                        m_PositionsForm.SetData(lPosition)
                    Next
                Next
            Next

            m_PositionsForm.MdiParent = Me
            m_PositionsForm.Show()
            m_PositionsForm.LoadLayoutAndSettings()
        End If
    End Sub

    ''' <summary>
    ''' Filled from the unmatchedDeals cache rather than from account data. Once m_UnmatchedDealForm
    ''' is assigned, later deal actions update it live through UnmatchedDealActionReceived.
    ''' </summary>
    Private Sub ShowUnmatchedDealsForm(Optional ByVal pSettings As WindowSettings = Nothing)
        If mnuUnmatchedDeals.Enabled Then
            mnuUnmatchedDeals.Enabled = False
            m_UnmatchedDealForm = New frmUnmatchedDeals
            For Each lPosition As Ralmedex.Telnedor.UnmatchedDeal In unmatchedDeals.Values
                m_UnmatchedDealForm.SetData(lPosition)
            Next
            m_UnmatchedDealForm.MdiParent = Me
            m_UnmatchedDealForm.Show()
        End If
    End Sub



End Class
