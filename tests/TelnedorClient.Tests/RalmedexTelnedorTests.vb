Imports Ralmedex.Telnedor

Public Class MarginTests

    Private Shared ReadOnly Settlement As Date = Date.Today.AddMonths(3)

    <Fact>
    Public Sub OneFutureIsMarginedAtItsInitialMarginPerContract()
        Dim calc As New MarginCalculator
        calc.AddItem("MAR26 ALSI", 0, 0, 10, 2, 100, 400, Settlement, 60, 50, 30)
        ' A long of 2 loses 2 x 400 in the full down move.
        Assert.Equal(800, calc.Calculate(Date.Today, True))
        ' A future with a word that starts with C in its name is not taken for an option.
        Dim copper As New MarginCalculator
        copper.AddItem("MAR26 COPPER", 0, 0, 10, 2, 100, 400, Settlement, 60, 50, 30)
        Assert.Equal(800, copper.Calculate(Date.Today, True))
    End Sub

    <Fact>
    Public Sub ASpreadInOneGroupIsMarginedOnItsNetMovePlusSpreadCharges()
        Dim calc As New MarginCalculator
        calc.AddItem("MAR26 ALSI", 0, 0, 10, 2, 100, 400, Settlement, 60, 50, 30)
        calc.AddItem("JUN26 ALSI", 0, 0, 10, -1, 110, 400, Settlement, 60, 50, 30)
        ' Worst move: -800 on the long two, +400 on the short one = 400. Spread charges:
        ' delta 2 x CSMR 50 + delta 1 x CSMR 50 = 150. Total 550.
        Assert.Equal(550, calc.Calculate(Date.Today, True))
    End Sub

    <Fact>
    Public Sub AGroupsSpreadChargeIsReadOverTheLowestInitialMarginOfItsContracts()
        Dim margin = Function(marchImr As Double, marchPos As Integer, juneImr As Double, junePos As Integer)
                         Dim calc As New MarginCalculator
                         calc.AddItem("MAR26 ALSI", 0, 0, 10, marchPos, 100, marchImr, Settlement, 60, 50, 30)
                         calc.AddItem("JUN26 ALSI", 0, 0, 10, junePos, 100, juneImr, Settlement, 60, 50, 30)
                         calc.AddItem("MAR26 DTOP", 0, 0, 10, -1, 100, 300, Settlement, 60, 50, 30)
                         Return calc.Calculate(Date.Today, True)
                     End Function
        ' The two ALSI months swap their IMR and position, so the margin may not depend on which
        ' month the group meets first.
        Assert.Equal(margin(400, 2, 200, -1), margin(200, -1, 400, 2))
    End Sub

    <Fact>
    Public Sub GroupsWithoutSpreadMarginPayTheirWholeWorstLoss()
        Dim calc As New MarginCalculator
        calc.AddItem("MAR26 ALSI", 0, 0, 10, 2, 100, 400, Settlement, 60, 50, 0)
        calc.AddItem("JUN26 ALSI", 0, 0, 10, -1, 110, 400, Settlement, 60, 50, 0)
        ' SSMR 0: no offset between the two contracts, CDM 800 + 400.
        Assert.Equal(1200, calc.Calculate(Date.Today, True))
    End Sub

    Private Shared Function NewContracts() As Contracts
        Dim c As New Contract
        c.ContractName = "MAR26 ALSI"
        c.FutureType = ContractTypes.Future
        c.Nominal = 10
        c.IMR = 400
        c.CSMR = 50
        c.SSMR = 30
        c.SettlementDate = Settlement
        c.Depth.Last = 105
        Dim list As New Contracts
        list.Add(c)
        Return list
    End Function

    Private Shared Function NewAccount() As Account
        Dim acc As New Account
        acc.SAFEXCode = "CLI01"
        acc.CommsPoints = 0.5
        acc.MarginPercentage = 1
        Dim bal As New Balance
        bal.CashBalance = 100000
        bal.MarginBalance = 20000
        acc.LatestBalance = bal
        Dim d As New Deal
        d.DealSeq = 1
        d.Contract = "MAR26 ALSI"
        d.ContractType = ContractTypes.Future
        d.BuySell = "B"c
        d.Qty = 2
        d.Price = 100
        d.Principle = "CLI01"
        acc.TodaysDeals.Add(d)
        Return acc
    End Function

    <Fact>
    Public Sub ProfitLossAndMarginOfAnAccount()
        Dim acc As Account = NewAccount()
        Dim total As Double = acc.CalcProfitLossAndMargin(False, False, NewContracts())
        ' Long 2 bought at 100, last 105, nominal 10: profit 100. Costs 2 x 10 x 0.5 = 10.
        Assert.Equal(100.0, acc.ProfitLoss)
        Assert.Equal(10.0, acc.Costs)
        Assert.Equal(90.0, acc.NetProfitLoss)
        Assert.Equal(800.0, acc.CurrentMargin)
        Assert.Equal(100000 + 20000 + 90, total)
        Assert.Equal(total - 800, acc.CurrentCash)
    End Sub

    Private Shared Function NewOrder(ByVal bs As Char, ByVal qty As Integer) As PlaceOrder
        Dim o As New PlaceOrder
        o.Contract = "MAR26 ALSI"
        o.ContractType = ContractTypes.Future
        o.SAFEXName = "FHQ20 ALSI"
        o.SAFEXCode = "CLI01"
        o.BS = bs
        o.Qty = qty
        Return o
    End Function

    <Fact>
    Public Sub AnOrderIsAllowedWhileItsMarginStaysWithinThePercentageOfTheTotal()
        Dim contracts As Contracts = NewContracts()
        ' Limit 1% of about 120090: one more contract (margin 1200) fits, four more (2400) do not.
        Assert.True(NewAccount().IsMarginEnoughForThisOrder(NewOrder("B"c, 1), contracts))
        Assert.False(NewAccount().IsMarginEnoughForThisOrder(NewOrder("B"c, 4), contracts))
        ' Selling lowers the margin, which is always allowed.
        Dim acc As Account = NewAccount()
        acc.MarginPercentage = 0
        Assert.True(acc.IsMarginEnoughForThisOrder(NewOrder("S"c, 1), contracts))
    End Sub

End Class

Public Class GraphsTests

    Private Shared Function Bar(ByVal minute As Integer, ByVal open As Single, ByVal high As Single, ByVal low As Single, ByVal close As Single, ByVal volume As Integer) As Graph
        Dim g As New Graph
        g.Contract = "MAR26 ALSI"
        g.Interval = 5
        g.GraphDate = New Date(2026, 12, 15, 9, 0, 0).AddMinutes(minute)
        g.Open = open
        g.High = high
        g.Low = low
        g.Close = close
        g.Volume = volume
        Return g
    End Function

    <Fact>
    Public Sub FiveMinuteBarsRollIntoCandles()
        Dim bars As New Graphs
        ' Out of order on purpose, with one bar of another contract and one of another interval.
        bars.Add(Bar(10, 102, 104, 101, 103, 2))
        bars.Add(Bar(5, 100, 101, 99, 102, 1))
        bars.Add(Bar(15, 103, 106, 103, 105, 3))
        bars.Add(Bar(20, 105, 105, 100, 101, 4))
        bars.Add(Bar(25, 101, 102, 98, 99, 5))
        Dim other As Graph = Bar(5, 1, 1, 1, 1, 1)
        other.Contract = "JUN26 ALSI"
        bars.Add(other)
        Dim hourly As Graph = Bar(30, 1, 1, 1, 1, 1)
        hourly.Interval = 60
        bars.Add(hourly)

        Dim candles As Graphs = bars.CalcIntervalData("MAR26 ALSI", 15, 9, 0)

        Assert.Equal(1, candles.Count)
        Dim first As Graph = CType(candles(0), Graph)
        Assert.Equal(New Date(2026, 12, 15, 9, 15, 0), first.GraphDate)
        Assert.Equal(100.0F, first.Open)
        Assert.Equal(106.0F, first.High)
        Assert.Equal(99.0F, first.Low)
        Assert.Equal(105.0F, first.Close)
        Assert.Equal(6, first.Volume)
        Assert.Equal(CShort(15), first.Interval)
    End Sub

    <Fact>
    Public Sub AGraphSelectionBufferDecodesToTheBarsItWasMadeFrom()
        Dim keys As New Hashtable
        keys("MAR26 ALSI") = 1
        keys(1) = "MAR26 ALSI"
        TelnedorClient.BufferFactory.SetContractKeys(keys)
        TelnedorClient.BufferFactory.SetDecimalPlaces(2)
        Dim bars As New Graphs
        bars.Add(Bar(5, 100.25F, 101.5F, 99.75F, 101.0F, 7))
        bars.Add(Bar(10, 101.0F, 102.0F, 100.5F, 100.75F, 3))

        Dim buffer As Byte() = TelnedorClient.BufferFactory.GetGraphRequestBuffer(bars)
        ' The tag byte and the length come before the payload.
        Dim decoded As Graphs = CType(TelnedorClient.BufferFactory.GetObject(buffer.Skip(5).ToArray(), buffer(0)), Graphs)

        Assert.Equal({"MAR26 ALSI 5 09:05 100.25 101.5 99.75 101 7", "MAR26 ALSI 5 09:10 101 102 100.5 100.75 3"},
            decoded.Cast(Of Graph)().Select(Function(g) String.Join(" ", g.Contract, g.Interval, g.GraphDate.ToString("HH:mm"), g.Open, g.High, g.Low, g.Close, g.Volume)))
    End Sub

    <Fact>
    Public Sub TheTradesOfOneWeekMakeOneWeeklyBar()
        Dim days As New Alvero.Telnedor.Client.Object.TradeDataList
        ' Tuesday's trades are filed before Monday's.
        For Each day As Object() In {New Object() {15, 104.0, 101.0}, New Object() {14, 100.0, 103.0}}
            Dim data As New Alvero.Telnedor.Client.Object.TradeData
            data.Date = New Date(2026, 12, CInt(day(0)))
            data.Trades = New Alvero.Telnedor.Client.Object.TradeList
            For Each price As Double In {CDbl(day(1)), CDbl(day(2))}
                Dim trade As New Alvero.Telnedor.Client.Object.Tradex
                trade.TradeData = data
                trade.Time = data.Date.AddHours(10 + data.Trades.Count)
                trade.Price = price
                trade.Volume = 2
                data.Trades.Add(trade)
            Next
            days.Add(data)
        Next

        Dim bars As Alvero.Telnedor.Client.Object.BarList = days.BuildBars(-100, New Date(2026, 12, 14, 9, 0, 0), New Date(2026, 12, 14, 17, 0, 0))

        Dim week = bars.Cast(Of Alvero.Telnedor.Client.Object.Bar)().Single()
        Assert.Equal({100.0, 104.0, 100.0, 101.0}, {week.Open, week.High, week.Low, week.Close})
        Assert.Equal(8, week.Volume)
    End Sub

End Class

Public Class TradingDayTests

    <Fact>
    Public Sub GoodFridayAndFamilyDayAreNoTradingDays()
        ' Easter Sunday 2027 falls on 28 March, so the Thursday before it is followed by Tuesday 30 March.
        Assert.Equal(New Date(2027, 3, 30), New TradingDay().GetNextTradingDay(New Date(2027, 3, 25)))
        Assert.Equal(New Date(2027, 4, 1), New TradingDay().GetNextTradingDay(New Date(2027, 3, 31)))
    End Sub

End Class
