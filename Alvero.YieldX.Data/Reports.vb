''' <summary>
''' One wholesale currency future quote.
''' </summary>
Public Class CurrencyFutureQuote
    Inherits YieldXMessage

    Public Name As String
    Public Symbol As String
    Public Exchange As String
    Public CounterParty As String
    Public ExpiryDate As Date
    Public Time As Date
    Public BuyQty As Integer
    Public SellQty As Integer
    Public BuyPrice As Double
    Public SellPrice As Double
    Public LastPrice As Double
    Public Spot As Double

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteText(w, Name)
        WriteText(w, Symbol)
        WriteText(w, Exchange)
        WriteText(w, CounterParty)
        WriteDate(w, ExpiryDate)
        WriteDate(w, Time)
        w.Write(BuyQty)
        w.Write(SellQty)
        w.Write(BuyPrice)
        w.Write(SellPrice)
        w.Write(LastPrice)
        w.Write(Spot)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Name = r.ReadString
        Symbol = r.ReadString
        Exchange = r.ReadString
        CounterParty = r.ReadString
        ExpiryDate = ReadDate(r)
        Time = ReadDate(r)
        BuyQty = r.ReadInt32
        SellQty = r.ReadInt32
        BuyPrice = r.ReadDouble
        SellPrice = r.ReadDouble
        LastPrice = r.ReadDouble
        Spot = r.ReadDouble
    End Sub

End Class

''' <summary>
''' A snapshot of quotes keyed by Name.
''' </summary>
Public Class CurrencyFutureQuotes
    Inherits YieldXMessage

    Public Quotes As New Dictionary(Of String, CurrencyFutureQuote)

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteList(w, Quotes.Values)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Quotes = New Dictionary(Of String, CurrencyFutureQuote)
        For Each q As CurrencyFutureQuote In ReadList(Of CurrencyFutureQuote)(r)
            Quotes(q.Name) = q
        Next
    End Sub

End Class

''' <summary>
''' The state of an order: filled, with the trade, or rejected, with the reason in Text.
''' </summary>
Public Class ExecutionReport
    Inherits YieldXMessage

    Public ID As String
    Public OrderID As String
    Public Account As String
    Public Broker As String
    Public CounterParty As String
    Public Trader As String
    Public Name As String
    Public Text As String
    Public Side As Side
    Public Status As OrderStatus
    Public OrderPrice As Double
    Public OrderQuantity As Integer
    Public TradePrice As Double
    Public TradeQuantity As Integer
    Public TransactTime As Date

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        For Each s As String In New String() {ID, OrderID, Account, Broker, CounterParty, Trader, Name, Text}
            WriteText(w, s)
        Next
        w.Write(CByte(Side))
        w.Write(CByte(Status))
        w.Write(OrderPrice)
        w.Write(OrderQuantity)
        w.Write(TradePrice)
        w.Write(TradeQuantity)
        WriteDate(w, TransactTime)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        ID = r.ReadString
        OrderID = r.ReadString
        Account = r.ReadString
        Broker = r.ReadString
        CounterParty = r.ReadString
        Trader = r.ReadString
        Name = r.ReadString
        Text = r.ReadString
        Side = CType(r.ReadByte, Side)
        Status = CType(r.ReadByte, OrderStatus)
        OrderPrice = r.ReadDouble
        OrderQuantity = r.ReadInt32
        TradePrice = r.ReadDouble
        TradeQuantity = r.ReadInt32
        TransactTime = ReadDate(r)
    End Sub

End Class

''' <summary>
''' A snapshot of execution reports keyed by ID.
''' </summary>
Public Class ExecutionReports
    Inherits YieldXMessage

    Public Reports As Dictionary(Of String, ExecutionReport)

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteList(w, If(Reports Is Nothing, Nothing, Reports.Values))
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Reports = New Dictionary(Of String, ExecutionReport)
        For Each report As ExecutionReport In ReadList(Of ExecutionReport)(r)
            Reports(report.ID) = report
        Next
    End Sub

End Class
