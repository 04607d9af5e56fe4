Imports Alvero.YieldX.Data

Public Class YieldXDataTests

    <Fact>
    Public Sub MessagesDecodeToWhatWasEncoded()
        Dim order As New TelnedorOrder With {.Account = "CLI01", .Symbol = "MAR26 ALSI 1500 C", .UserCode = "GYN",
            .BidType = TelnedorBidType.FOK, .ContractType = Ralmedex.Telnedor.ContractTypes.Option, .Side = Side.Sell, .Price = 12.5F, .Qty = 3}
        Dim order2 As New TelnedorOrder
        order2.Decode(order.Encode)
        Assert.Equal(order.Encode, order2.Encode)
        Assert.Equal("MAR26 ALSI 1500 C", order2.Symbol)
        Assert.Equal(TelnedorBidType.FOK, order2.BidType)
        Assert.Equal(Ralmedex.Telnedor.ContractTypes.Option, order2.ContractType)
        Assert.Equal(12.5F, order2.Price)

        Dim single1 As New SingleOrder With {.ID = "CLI01-BRO/1", .Account = "CLI01", .Name = "USDZAR DEC26", .Symbol = "USDZ",
            .ExpiryDate = New Date(2026, 12, 17), .TransactTime = New Date(2026, 12, 15, 10, 1, 2, 345), .Price = 18.125, .Quantity = 7,
            .Side = Side.Buy, .OrderType = OrderType.Limit, .SecurityType = SecurityType.Future, .TimeInForce = TimeInForce.Day}
        Dim single2 As New SingleOrder
        single2.Decode(single1.Encode)
        Assert.Equal(single1.Encode, single2.Encode)
        Assert.Equal(New Date(2026, 12, 15, 10, 1, 2, 345), single2.TransactTime)

        Dim replace1 As New CancelReplaceOrder With {.Account = "CLI01", .OrderId = "R1", .Symbol = "MAR26 ALSI", .TransactTime = "10:01:02",
            .IsReplace = True, .OrderPrice = 101.5, .OrderQuantity = 4, .Side = Side.Sell}
        Dim replace2 As New CancelReplaceOrder
        replace2.Decode(replace1.Encode)
        Assert.Equal(replace1.Encode, replace2.Encode)
        Assert.True(replace2.IsReplace)
        Assert.Equal(4, replace2.OrderQuantity)

        Dim quotes As New CurrencyFutureQuotes
        quotes.Quotes.Add("USDZAR DEC26", New CurrencyFutureQuote With {.Name = "USDZAR DEC26", .BuyPrice = 18.1, .SellPrice = 18.2, .BuyQty = 5})
        quotes.Quotes.Add("EURZAR DEC26", New CurrencyFutureQuote With {.Name = "EURZAR DEC26", .LastPrice = 19.75, .Time = New Date(2026, 12, 15, 9, 0, 0)})
        Dim quotes2 As New CurrencyFutureQuotes
        quotes2.Decode(quotes.Encode)
        Assert.Equal(2, quotes2.Quotes.Count)
        Assert.Equal(18.2, quotes2.Quotes("USDZAR DEC26").SellPrice)
        Assert.Equal(19.75, quotes2.Quotes("EURZAR DEC26").LastPrice)

        Dim reports As New ExecutionReports With {.Reports = New Dictionary(Of String, ExecutionReport)}
        reports.Reports.Add("E1", New ExecutionReport With {.ID = "E1", .Status = OrderStatus.Rejected, .Text = "No margin", .Side = Side.Buy, .OrderQuantity = 2})
        Dim reports2 As New ExecutionReports
        reports2.Decode(reports.Encode)
        Assert.Equal(OrderStatus.Rejected, reports2.Reports("E1").Status)
        Assert.Equal("No margin", reports2.Reports("E1").Text)
        Assert.Equal(reports.Encode, reports2.Encode)

        Dim files As New SiloAuctionFiles
        files.SiloAuctions.Add(New SiloAuction With {.Id = 3, .Symbol = "W1-2 OWN SILO ORG", .BestPremium = 12.5, .QuantityOnOffer = 40})
        files.SiloAuctionOrders = New List(Of SiloAuctionOrder) From {New SiloAuctionOrder With {.OrderSequence = 9, .Quantity = 10, .EnteredDate = New Date(2026, 12, 14)}}
        Dim files2 As New SiloAuctionFiles
        files2.Decode(files.Encode)
        Assert.Equal(files.Encode, files2.Encode)
        Assert.Equal(3, files2.SiloAuctions(0).Id)
        Assert.Equal(9, files2.SiloAuctionOrders(0).OrderSequence)
    End Sub

    <Fact>
    Public Sub UpdateCopiesTheNewValuesIntoTheRow()
        Dim row As New SiloAuction With {.Id = 3, .BestPremium = 12.5, .QuantityBid = 1}
        Dim held As SiloAuction = row
        row.Update(New SiloAuction With {.Id = 3, .BestPremium = 13, .QuantityBid = 6, .High = 14})
        Assert.Same(held, row)
        Assert.Equal(13.0, row.BestPremium)
        Assert.Equal(6, row.QuantityBid)
        Assert.Equal(14.0, row.High)

        Dim o As New SiloAuctionOrder With {.OrderSequence = 9, .Quantity = 10}
        o.Update(New SiloAuctionOrder With {.OrderSequence = 9, .Quantity = 10, .AllocatedQuantity = 4})
        Assert.Equal(4, o.AllocatedQuantity)
    End Sub

End Class
