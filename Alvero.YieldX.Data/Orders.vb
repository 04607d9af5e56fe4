''' <summary>
''' A screen order (a new order or an added strike), tag 224.
''' </summary>
Public Class TelnedorOrder
    Inherits YieldXMessage

    Public Account As String
    Public Symbol As String
    Public UserCode As String
    Public BidType As TelnedorBidType
    Public ContractType As Ralmedex.Telnedor.ContractTypes
    Public Side As Side
    Public Price As Single
    Public Qty As Integer

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteText(w, Account)
        WriteText(w, Symbol)
        WriteText(w, UserCode)
        w.Write(CByte(BidType))
        w.Write(CByte(ContractType))
        w.Write(CByte(Side))
        w.Write(Price)
        w.Write(Qty)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Account = r.ReadString
        Symbol = r.ReadString
        UserCode = r.ReadString
        BidType = CType(r.ReadByte, TelnedorBidType)
        ContractType = CType(r.ReadByte, Ralmedex.Telnedor.ContractTypes)
        Side = CType(r.ReadByte, Side)
        Price = r.ReadSingle
        Qty = r.ReadInt32
    End Sub

End Class

''' <summary>
''' A wholesale currency future order, tag 218.
''' </summary>
Public Class SingleOrder
    Inherits YieldXMessage

    Public ID As String
    Public Account As String
    Public CounterParty As String
    Public Exchange As String
    Public Name As String
    Public Symbol As String
    Public ExpiryDate As Date
    Public TransactTime As Date
    Public Price As Double
    Public Quantity As Integer
    Public Side As Side
    Public OrderType As OrderType
    Public SecurityType As SecurityType
    Public TimeInForce As TimeInForce

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteText(w, ID)
        WriteText(w, Account)
        WriteText(w, CounterParty)
        WriteText(w, Exchange)
        WriteText(w, Name)
        WriteText(w, Symbol)
        WriteDate(w, ExpiryDate)
        WriteDate(w, TransactTime)
        w.Write(Price)
        w.Write(Quantity)
        w.Write(CByte(Side))
        w.Write(CByte(OrderType))
        w.Write(CByte(SecurityType))
        w.Write(CByte(TimeInForce))
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        ID = r.ReadString
        Account = r.ReadString
        CounterParty = r.ReadString
        Exchange = r.ReadString
        Name = r.ReadString
        Symbol = r.ReadString
        ExpiryDate = ReadDate(r)
        TransactTime = ReadDate(r)
        Price = r.ReadDouble
        Quantity = r.ReadInt32
        Side = CType(r.ReadByte, Side)
        OrderType = CType(r.ReadByte, OrderType)
        SecurityType = CType(r.ReadByte, SecurityType)
        TimeInForce = CType(r.ReadByte, TimeInForce)
    End Sub

End Class

''' <summary>
''' Replaces (IsReplace) or cancels an order, tag 234.
''' </summary>
Public Class CancelReplaceOrder
    Inherits YieldXMessage

    Public Account As String
    Public Broker As String
    Public ClientID As String
    Public ClientOrderID As String
    Public OrderId As String
    Public OriginalClientOrderID As String
    Public Symbol As String
    Public TransactTime As String
    Public IsReplace As Boolean
    Public OrderPrice As Double
    Public OrderQuantity As Integer
    Public TriggerPrice As Integer
    Public SecurityType As SecurityType
    Public Side As Side

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        For Each s As String In New String() {Account, Broker, ClientID, ClientOrderID, OrderId, OriginalClientOrderID, Symbol, TransactTime}
            WriteText(w, s)
        Next
        w.Write(IsReplace)
        w.Write(OrderPrice)
        w.Write(OrderQuantity)
        w.Write(TriggerPrice)
        w.Write(CByte(SecurityType))
        w.Write(CByte(Side))
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Account = r.ReadString
        Broker = r.ReadString
        ClientID = r.ReadString
        ClientOrderID = r.ReadString
        OrderId = r.ReadString
        OriginalClientOrderID = r.ReadString
        Symbol = r.ReadString
        TransactTime = r.ReadString
        IsReplace = r.ReadBoolean
        OrderPrice = r.ReadDouble
        OrderQuantity = r.ReadInt32
        TriggerPrice = r.ReadInt32
        SecurityType = CType(r.ReadByte, SecurityType)
        Side = CType(r.ReadByte, Side)
    End Sub

End Class

Public Class SubscribeGroup
End Class

''' <summary>
''' The symbols whose quotes the client wants, tag 230.
''' </summary>
Public Class Subscribe
    Inherits YieldXMessage

    Public Subscriptions As List(Of String)
    Public SubscriptionGroups As Dictionary(Of SubscribeGroup, SubscribeGroup)

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        Dim symbols As New List(Of String)
        If Not Subscriptions Is Nothing Then symbols.AddRange(Subscriptions)
        w.Write(symbols.Count)
        For Each s As String In symbols
            WriteText(w, s)
        Next
        w.Write(If(SubscriptionGroups Is Nothing, 0, SubscriptionGroups.Count))
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Subscriptions = New List(Of String)
        For i As Integer = 1 To r.ReadInt32
            Subscriptions.Add(r.ReadString)
        Next
        SubscriptionGroups = New Dictionary(Of SubscribeGroup, SubscribeGroup)
        For i As Integer = 1 To r.ReadInt32
            Dim g As New SubscribeGroup
            SubscriptionGroups.Add(g, g)
        Next
    End Sub

End Class

''' <summary>
''' Asks for the silo auction files; it travels as XML.
''' </summary>
Public Class RequestSiloFiles
End Class

''' <summary>
''' A CFD account of a user.
''' </summary>
Public Class Account
    Public AccountNumber As String
    Public UserName As String

    Public Overrides Function ToString() As String
        Return AccountNumber
    End Function
End Class
