Imports System.Reflection
Imports TelnedorClient

''' <summary>Trading jobs against the stand-in server: orders, their windows, deals and positions.</summary>
Public Class TradingJobTests

    Friend Shared Function Logged(ByVal server As StandInServer, ByVal answers As TestDialogs.DialogAnswers, Optional ByVal user As String = "bob", Optional ByVal password As String = "pw") As frmMain
        Dim main As frmMain = server.Connect(user, password, answers)
        Assert.True(StandInServer.WaitFor(Function() Not CBool(StandInServer.Field(main, "m_InInit"))))
        Return main
    End Function

    Friend Shared Function Screen(ByVal main As frmMain, ByVal title As String) As Form
        Return main.MdiChildren.Single(Function(f) f.Text = title)
    End Function

    ''' <summary>A click (left unless said) on a cell of a window's grid.</summary>
    Private Shared Sub ClickCell(ByVal screen As Form, ByVal contract As String, ByVal field As String, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim grid As DataGridView = StandInServer.Grid(screen)
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(0).Value) = contract)
        Dim column As DataGridViewColumn = grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) CType(c.Tag, DevExpress.XtraGrid.Columns.GridColumn).FieldName = field)
        Dim cell As System.Drawing.Rectangle = grid.GetCellDisplayRectangle(column.Index, row.Index, False)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New MouseEventArgs(button, 1, cell.X + 2, cell.Y + 2, 0)})
    End Sub

    ''' <summary>Bid on the Futures screen, then the ticket's quantity and price, and Place.</summary>
    Private Shared Sub Buy(ByVal main As frmMain, ByVal qty As Integer, ByVal price As Decimal)
        ClickCell(Screen(main, "Futures"), "MAR27 ALSI", "Bid")
        Dim ticket As Form = Screen(main, "Buy MAR27 ALSI")
        TestDialogs.Find(Of NumericUpDown)(ticket, "txtQty").Value = qty
        TestDialogs.Find(Of NumericUpDown)(ticket, "txtPrice").Value = price
        TestDialogs.Find(Of Button)(ticket, "Button1").PerformClick()
        ticket.Close()
    End Sub

    Private Shared Function Rows(ByVal main As frmMain, ByVal title As String) As List(Of String)
        Dim lv As ListView = CType(StandInServer.Field(Screen(main, title), "lv"), ListView)
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).Where(Function(t, n) n <> 4))).ToList()
    End Function

    <Fact>
    Public Sub AnOrderRestsAsActiveAndACrossingOneBecomesADealAndAPosition()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            StandInServer.Menu(main, "mnuFutures").PerformClick()
            StandInServer.Menu(main, "mnuActiveOrders").PerformClick()

            Buy(main, 2, 71260D)
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Count = 1))
            Assert.Equal("MAR27 ALSI B 2 71260 7 BOB01", Rows(main, "Active Orders").Single())
            ' The resting order is the best bid now.
            Assert.True(StandInServer.WaitFor(Function() CSng(CType(StandInServer.Field(Screen(main, "Futures"), "data"), DataTable).Rows.Find("MAR27 ALSI")(2)) = 71260.0F))

            ' Buying 3 at the offer takes the 3 offered at 71300: a deal, and a position of 3 bought.
            answers.Add("Acme Information", Sub(f) f.Close())
            Buy(main, 3, 71300D)
            Dim account As Ralmedex.Telnedor.Account = StandInServer.Account(main, "BOB01")
            Assert.True(StandInServer.WaitFor(Function() account.TodaysPositions.Count = 1 AndAlso account.TodaysDeals.Count = 1))
            Dim position As Ralmedex.Telnedor.Position = account.TodaysPositions("BOB01", "MAR27 ALSI")
            Assert.Equal({"MAR27 ALSI", "3", "3"}, {position.Contract, CStr(position.Bought), CStr(position.ClosePos)})
            Assert.Equal(71300.0, CType(account.TodaysDeals(0), Ralmedex.Telnedor.Deal).Price)
            ' The filled order went to the completed orders; the resting one is still active.
            Assert.Equal(1, account.TodaysCompletedOrders.Count)
            Assert.Single(Rows(main, "Active Orders"))
        End Using
    End Sub

    <Fact>
    Public Sub AnActiveOrderIsEditedAndSuspended()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            StandInServer.Menu(main, "mnuFutures").PerformClick()
            StandInServer.Menu(main, "mnuActiveOrders").PerformClick()
            StandInServer.Menu(main, "mnuSuspendedOrders").PerformClick()
            Buy(main, 2, 71000D)
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Count = 1))
            Dim active As Form = Screen(main, "Active Orders")
            Dim lv As ListView = CType(StandInServer.Field(active, "lv"), ListView)
            lv.Items(0).Selected = True

            answers.Add("Edit Order", Sub(f)
                                          f.Controls.OfType(Of TextBox)().Single().Text = "5"
                                          f.AcceptButton.PerformClick()
                                      End Sub)
            CType(StandInServer.Field(active, "mnuEditOrder"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Single() = "MAR27 ALSI B 5 71000 7 BOB01"))

            answers.Add("Acme Information", Sub(f) f.Close())
            lv.Items(0).Selected = True
            CType(StandInServer.Field(active, "mnuSuspendOrder"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Count = 0 AndAlso Rows(main, "Suspended Orders").Count = 1))
            Assert.Equal("MAR27 ALSI B 5 71000 7 BOB01", Rows(main, "Suspended Orders").Single())
            Assert.Contains("Acme Information", answers.Titles)
        End Using
    End Sub

    ''' <summary>Bob logged in with these windows open, then buying 3 MAR27 ALSI at 71300 on the server's market.</summary>
    Private Shared Function Traded(ByVal server As StandInServer, ByVal ParamArray windows() As String) As frmMain
        Dim answers As New TestDialogs.DialogAnswers()
        Dim main As frmMain = Logged(server, answers)
        answers.Add("Acme Information", Sub(f) f.Close())
        For Each m As String In windows
            StandInServer.Menu(main, m).PerformClick()
        Next
        server.Type("order|MAR27 ALSI|B|BOB01|3|71300")
        Dim account As Ralmedex.Telnedor.Account = StandInServer.Account(main, "BOB01")
        Assert.True(StandInServer.WaitFor(Function() account.TodaysPositions.Count = 1 AndAlso answers.Titles.Contains("Acme Information")))
        Return main
    End Function

    <Fact>
    Public Sub ThePositionsWindowShowsTheTradedPosition()
        Using server As New StandInServer()
            Dim main As frmMain = Traded(server, "mnuPositions")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(Screen(main, "Positions")).Contains("MAR27 ALSI|0|3|0|3|BOB01")))
        End Using
    End Sub

    <Fact>
    Public Sub TheBalancesWindowHoldsTheMarginOfThePosition()
        Using server As New StandInServer()
            Dim main As frmMain = Traded(server, "mnuBalances")
            ' 3 contracts at an initial margin (IMR) of 40000 each.
            Assert.True(StandInServer.WaitFor(Function() CType(StandInServer.Field(Screen(main, "Account"), "lbCurrentMargin"), Label).Text = "120000.00"))
        End Using
    End Sub

    <Fact>
    Public Sub TheMtmWindowListsTheServersPrices()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuMTM").PerformClick()
            Assert.Contains("MAR27 ALSI|71280.00|18.50|0|12000|71250.00|71300.00|71100.00", StandInServer.Shown(Screen(main, "Mark to Market Data")))
        End Using
    End Sub

    <Fact>
    Public Sub TheTickersShowTheDealAndTheNewBid()
        Using server As New StandInServer()
            Dim main As frmMain = Traded(server, "mnuDealTicker", "mnuMarketTicker")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(Screen(main, "Deal Ticker")).Any(Function(l) l.EndsWith("BOB01  B 3 MAR27 ALSI 71300.00"))))
            server.Type("order|MAR27 ALSI|B|ANN02|1|71260")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(Screen(main, "Market Ticker")).Contains("Bid: MAR27 ALSI 1 71260")))
        End Using
    End Sub

    <Fact>
    Public Sub TheUnmatchedDealsWindowShowsTheServersAndOpensAgainOnceClosed()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            Dim menu As MenuItem = StandInServer.Menu(main, "mnuUnmatchedDeals")
            Assert.True(menu.Visible)
            menu.PerformClick()
            Assert.Contains(StandInServer.Shown(Screen(main, "Unmatched Deals")), Function(l) l.StartsWith("JUN27 ALSI|B|2|72000|"))
            Screen(main, "Unmatched Deals").Close()
            menu.PerformClick()
            Assert.Single(main.MdiChildren, Function(f) f.Text = "Unmatched Deals" AndAlso f.Visible)
        End Using
    End Sub

    <Theory>
    <InlineData("mnuStoplossOrders", "Stoploss Orders", "MAR27 ALSI|S|1|70500")>
    <InlineData("mnuLimitOrders", "Limit Orders", "JUN27 ALSI|B|2|71900")>
    Public Sub StoplossAndLimitOrdersOfTheServerAreShownAndSuspended(ByVal menu As String, ByVal caption As String, ByVal order As String)
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, menu).PerformClick()
            Dim window As Form = Screen(main, caption)
            Dim lv As ListView = CType(StandInServer.Field(window, "lv"), ListView)
            Assert.Contains(StandInServer.Shown(window), Function(l) l.StartsWith(order))
            lv.Items(0).Selected = True
            CType(StandInServer.Field(window, "mnuSuspendOrder"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() lv.Items.Count = 0))
        End Using
    End Sub

    <Fact>
    Public Sub SelectedDealsAreAddedIntoOneAtTheirAveragePrice()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            For i As Integer = 1 To 3
                answers.Add("Acme Information", Sub(f) f.Close())
            Next
            StandInServer.Menu(main, "mnuDeals").PerformClick()
            ' Offers: 3 at 71300 and 2 at 71400. Bob buys 1, then 3: deals of 1 and 2 at 71300 and 1 at 71400.
            server.Type("order|MAR27 ALSI|S|ANN02|2|71400")
            server.Type("order|MAR27 ALSI|B|BOB01|1|71300")
            server.Type("order|MAR27 ALSI|B|BOB01|3|71400")
            Dim account As Ralmedex.Telnedor.Account = StandInServer.Account(main, "BOB01")
            Assert.True(StandInServer.WaitFor(Function() account.TodaysDeals.Count = 3))

            Dim window As Form = Screen(main, "Deals")
            Dim grid As DataGridView = StandInServer.Grid(window)
            For Each row As DataGridViewRow In grid.Rows
                row.Selected = True
            Next
            CType(StandInServer.Field(window, "mnuAddSelectedDeals"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() account.TodaysDeals.Count = 1))
            Dim deal As Ralmedex.Telnedor.Deal = CType(account.TodaysDeals(0), Ralmedex.Telnedor.Deal)
            ' (1 x 71300 + 2 x 71300 + 1 x 71400) / 4
            Assert.Equal({4.0, 71325.0}, {CDbl(deal.Qty), deal.Price})
        End Using
    End Sub

    <Fact>
    Public Sub ADealIsSplitToAnotherAccount()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers, "ann", "secret")
            answers.Add("Acme Information", Sub(f) f.Close())
            answers.Add("Acme Information", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuDeals").PerformClick()
            ' Bob takes 2 of Ann's 3 offered at 71300 on ANN01.
            server.Type("order|MAR27 ALSI|B|BOB01|2|71300")
            Dim ann01 As Ralmedex.Telnedor.Account = StandInServer.Account(main, "ANN01")
            Dim ann02 As Ralmedex.Telnedor.Account = StandInServer.Account(main, "ANN02")
            Assert.True(StandInServer.WaitFor(Function() ann01.TodaysDeals.Count = 1))

            CType(StandInServer.Field(Screen(main, "Deals"), "mnuAssignSplitDeals"), MenuItem).PerformClick()
            Dim split As Form = Screen(main, "Assign/Split Deal")
            TestDialogs.Find(Of ComboBox)(split, "cbPrinciple").Text = "ANN02"
            TestDialogs.Find(Of TextBox)(split, "tbQty").Text = "1"
            TestDialogs.Find(Of Button)(split, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() ann02.TodaysDeals.Count = 1 AndAlso ann02.TodaysPositions.Count = 1))
            Assert.Equal(1, CType(ann01.TodaysDeals(0), Ralmedex.Telnedor.Deal).Qty)
            Assert.Equal({1, 71300.0}, {CType(ann02.TodaysDeals(0), Ralmedex.Telnedor.Deal).Qty, CType(ann02.TodaysDeals(0), Ralmedex.Telnedor.Deal).Price})
            Assert.True(StandInServer.WaitFor(Function() ann01.TodaysPositions("ANN01", "MAR27 ALSI").ClosePos = -1))
            Assert.Equal(-1, ann02.TodaysPositions("ANN02", "MAR27 ALSI").ClosePos)
        End Using
    End Sub

    <Fact>
    Public Sub TheMembersOwnDealIsAssignedToAnotherMember()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers, "dee", "dealer")
            answers.Add("Acme Information", Sub(f) f.Close())
            answers.Add("Acme Information", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuDeals").PerformClick()
            server.Type("order|MAR27 ALSI|B|BRK|1|71300")
            Dim member As Ralmedex.Telnedor.Account = StandInServer.Account(main, "BRK")
            Assert.True(StandInServer.WaitFor(Function() member.TodaysDeals.Count = 1))

            Dim window As Form = Screen(main, "Deals")
            Dim grid As DataGridView = StandInServer.Grid(window)
            Dim principle As Integer = grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) CType(c.Tag, DevExpress.XtraGrid.Columns.GridColumn).FieldName = "Principle").Index
            For Each row As DataGridViewRow In grid.Rows
                row.Selected = CStr(row.Cells(principle).Value) = "BRK"
            Next
            CType(StandInServer.Field(window, "mnuAssingDealMember"), MenuItem).PerformClick()
            Dim assign As Form = Screen(main, "Assign Deal to Member")
            TestDialogs.Find(Of TextBox)(assign, "tbMember").Text = "OTH"
            TestDialogs.Find(Of Button)(assign, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() member.TodaysDeals.Count = 0 AndAlso member.TodaysPositions("BRK", "MAR27 ALSI").ClosePos = 0))
        End Using
    End Sub

    <Fact>
    Public Sub PartOfAnOptionPositionIsExercised()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            answers.Add("Acme Information", Sub(f) f.Close())
            answers.Add("Excercise Option", Sub(f) f.DialogResult = DialogResult.Yes)
            StandInServer.Menu(main, "mnuPositions").PerformClick()
            server.Type("order|MAR27 ALSI 72000 C|S|ANN01|5|1200")
            server.Type("order|MAR27 ALSI 72000 C|B|BOB01|2|1200")
            Dim window As Form = Screen(main, "Positions")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(window).Contains("MAR27 ALSI 72000 C|0|2|0|2|BOB01")))

            CType(StandInServer.Field(window, "mnuExcerciseOption"), MenuItem).PerformClick()
            Dim exercise As Form = Screen(main, "Excercise an Option")
            TestDialogs.Find(Of TextBox)(exercise, "tbQty").Text = "1"
            TestDialogs.Find(Of Button)(exercise, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(window).Contains("MAR27 ALSI 72000 C|0|2|1|1|BOB01")))
        End Using
    End Sub

    <Fact>
    Public Sub TheOrdersOfABasketBecomeActiveOrders()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuFutures").PerformClick()
            StandInServer.Menu(main, "mnuActiveOrders").PerformClick()
            CType(StandInServer.Field(Screen(main, "Futures"), "mnuBasketOrder"), MenuItem).PerformClick()
            Dim basket As Form = Screen(main, "New Basket Order")
            Dim data As DataTable = CType(TestDialogs.Find(Of DataGridView)(basket, "UltraGrid3").DataSource, DataTable)
            data.Rows.Add("MAR27 ALSI", "B", 1, 71000, "BOB01")
            data.Rows.Add("JUN27 ALSI", "S", 2, 72500, "BOB01")
            TestDialogs.Find(Of Button)(basket, "Button1").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Count = 2))
            Assert.Equal({"JUN27 ALSI S 2 72500", "MAR27 ALSI B 1 71000"}, Rows(main, "Active Orders").Select(Function(r) String.Join(" ", r.Split(" "c).Take(5))).OrderBy(Function(r) r))
        End Using
    End Sub

    <Fact>
    Public Sub AnAddedStrikeIsOrderedAndTheOrderBecomesActive()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            StandInServer.Menu(main, "mnuOptions").PerformClick()
            StandInServer.Menu(main, "mnuActiveOrders").PerformClick()
            CType(StandInServer.Field(Screen(main, "Options"), "mnuAddStrike"), MenuItem).PerformClick()
            Dim strike As Form = main.MdiChildren.Single(Function(f) TypeOf f Is frmAddStike)
            Dim future As ComboBox = TestDialogs.Find(Of ComboBox)(strike, "cbContractMonth")
            future.SelectedIndex = future.Items.Cast(Of Ralmedex.Telnedor.Contract)().ToList().FindIndex(Function(c) c.ContractName = "MAR27 AGLQ")
            TestDialogs.Find(Of NumericUpDown)(strike, "nudStrike").Value = 520
            TestDialogs.Find(Of RadioButton)(strike, "rbCall").Checked = True
            TestDialogs.Find(Of RadioButton)(strike, "rbBuy").Checked = True
            TestDialogs.Find(Of NumericUpDown)(strike, "txtQty").Value = 3
            TestDialogs.Find(Of NumericUpDown)(strike, "txtPrice").Value = 15
            answers.Add("Add Strike", Sub(f) f.DialogResult = DialogResult.Yes)
            TestDialogs.Find(Of Button)(strike, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() Rows(main, "Active Orders").Count = 1), String.Join(",", answers.Titles))
            Assert.StartsWith("MAR27 AGLQ 520 C B 3 15", Rows(main, "Active Orders").Single())
        End Using
    End Sub

    <Fact>
    Public Sub AWholesaleOrderAtTheQuoteIsFilledAndOneOffItFails()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = Logged(server, answers)
            StandInServer.Menu(main, "mnuCurrencyFuturesWholesale").PerformClick()
            StandInServer.Menu(main, "mnuCurrencyFuturesWholesaleDeals").PerformClick()
            Dim quotes As Form = Screen(main, "Currency Futures Wholesale")
            Assert.Equal(2, StandInServer.Grid(quotes).Rows.Count)
            ' A new quote replaces the row of its name.
            server.Type("quote|MAR27 USDZAR|USDZAR|NEDB|2027-03-15|5|17.36|17.39|6|17.37|17.2")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(quotes).Any(Function(r) r.StartsWith("MAR27 USDZAR|5|17.36|17.39|6"))))
            Dim wholesale = Sub(price As Decimal)
                                ClickCell(quotes, "MAR27 USDZAR", "Bid")
                                Dim ticket As Form = Screen(main, "Buy order for MAR27 USDZAR")
                                TestDialogs.Find(Of NumericUpDown)(ticket, "txtPrice").Value = price
                                TestDialogs.Find(Of Button)(ticket, "btnOK").PerformClick()
                            End Sub
            wholesale(17.39D)
            Dim reports As DataGridView = StandInServer.Grid(Screen(main, "Currency Futures Wholesale Reports"))
            Assert.True(StandInServer.WaitFor(Function() reports.Rows.Count = 1))
            Assert.Equal({"MAR27 USDZAR", "Filled", "Buy", "6", "17.39"}, reports.Rows(0).Cells.Cast(Of DataGridViewCell)().Take(5).Select(Function(c) CStr(c.Value)))
            ' Below the offer it is rejected, and shown as a failed order.
            answers.Add("Acme Information", Sub(f) f.Close())
            wholesale(17.3D)
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Acme Information")))
            Assert.Contains("The order from BOB01 to buy 6 MAR27 USDZAR has been failed!" & vbCrLf & "The reason is : The price is off the quote", CType(StandInServer.Field(main, "m_ErrorList"), ArrayList).Cast(Of String)().Last())
        End Using
    End Sub

    <Fact>
    Public Sub ASpotOrderIsCancelledAndASpotDealSplitThroughTheServer()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuSpotOrders").PerformClick()
            StandInServer.Menu(main, "mnuSpotDeals").PerformClick()
            Dim orders As Form = Screen(main, "Spot Active Orders")
            Assert.Equal(2, StandInServer.Grid(orders).Rows.Count)
            ClickCell(orders, "1", "SequenceNumber", MouseButtons.Right)
            CType(StandInServer.Field(orders, "mnuCancelOrder"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Grid(orders).Rows.Count = 1))
            Assert.Equal("2", CStr(StandInServer.Grid(orders).Rows(0).Cells(0).Value))
            ' The deal's split comes back as the deal with what is left and a new one with the quantity split.
            Dim deals As Form = Screen(main, "Spot Deals")
            ClickCell(deals, "1", "SequenceNumber", MouseButtons.Right)
            CType(StandInServer.Field(deals, "mnuSplitAssignDeal"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Grid(deals).Rows.Count = 2))
            Assert.Equal({"1 0", "2 50"}, StandInServer.Grid(deals).Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & " " & r.Cells(2).Value).OrderBy(Function(r) r))
        End Using
    End Sub

    <Fact>
    Public Sub TheSiloAuctionWindowsShowTheServersAuctionsAndOrdersAndTheirUpdates()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuSiloAuctions").PerformClick()
            StandInServer.Menu(main, "mnuSiloAuctionReports").PerformClick()
            StandInServer.Menu(main, "mnuSiloAuctionOrders").PerformClick()
            Dim auctions As DataGridView = StandInServer.Grid(CType(StandInServer.Field(main, "m_SiloAuctionForm"), Form))
            Dim reports As DataGridView = StandInServer.Grid(Screen(main, "Silo Auctions"))
            Dim orders As DataGridView = StandInServer.Grid(Screen(main, "Silo Auction Orders"))
            Assert.Equal({2, 2, 1}, {auctions.Rows.Count, reports.Rows.Count, orders.Rows.Count})
            Dim shows = Function(grid As DataGridView, value As String) grid.Rows.Cast(Of DataGridViewRow)().Any(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) CStr(c.Value) = value))
            ' An auction's new bid reaches both auction windows; a new order the orders window.
            server.Type("auction|2|YMAZ1 PARYS|YMAZ1|Yellow maize grade 1|RSA|PARYS|400|175|31|32|28|80")
            server.Type("auctionorder|2|YMAZ1 PARYS|YMAZ1|Yellow maize grade 1|RSA|PARYS|BOB01|20|0|31")
            Assert.True(StandInServer.WaitFor(Function() shows(auctions, "175") AndAlso shows(reports, "175") AndAlso orders.Rows.Count = 2))
            Assert.Equal(2, reports.Rows.Count)
            ' The order created after login is kept: the orders window opened again shows it.
            Screen(main, "Silo Auction Orders").Close()
            StandInServer.Menu(main, "mnuSiloAuctionOrders").PerformClick()
            Assert.Equal(2, StandInServer.Grid(Screen(main, "Silo Auction Orders")).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WindowTileStacksTheWindowsAndCascadeStaggersThem()
        Using server As New StandInServer()
            Dim main As frmMain = Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuMTM").PerformClick()
            StandInServer.Menu(main, "mnuPositions").PerformClick()
            Dim first As Form = Screen(main, "Mark to Market Data")
            Dim second As Form = Screen(main, "Positions")
            StandInServer.Menu(main, "mnuTile").PerformClick()
            Assert.False(first.Bounds.IntersectsWith(second.Bounds))
            Assert.Equal(first.Width, second.Width)
            StandInServer.Menu(main, "mnuCascade").PerformClick()
            Assert.True(first.Bounds.IntersectsWith(second.Bounds))
            Assert.NotEqual(first.Location, second.Location)
        End Using
    End Sub

End Class
