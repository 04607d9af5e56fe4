''' <summary>
''' A silo certificate auction, keyed by Id.
''' </summary>
Public Class SiloAuction
    Inherits YieldXMessage

    Public Id As Integer
    Public Symbol As String
    Public Grade As String
    Public GradeDescription As String
    Public Origin As String
    Public SiloLocation As String
    Public QuantityOnOffer As Integer
    Public QuantityBid As Integer
    Public BestPremium As Double
    Public High As Double
    Public Low As Double
    Public VolumeTraded As Double

    ''' <summary>Takes the values of a newer message about the same auction.</summary>
    Public Sub Update(ByVal auction As SiloAuction)
        Decode(auction.Encode)
    End Sub

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        w.Write(Id)
        For Each s As String In New String() {Symbol, Grade, GradeDescription, Origin, SiloLocation}
            WriteText(w, s)
        Next
        w.Write(QuantityOnOffer)
        w.Write(QuantityBid)
        w.Write(BestPremium)
        w.Write(High)
        w.Write(Low)
        w.Write(VolumeTraded)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        Id = r.ReadInt32
        Symbol = r.ReadString
        Grade = r.ReadString
        GradeDescription = r.ReadString
        Origin = r.ReadString
        SiloLocation = r.ReadString
        QuantityOnOffer = r.ReadInt32
        QuantityBid = r.ReadInt32
        BestPremium = r.ReadDouble
        High = r.ReadDouble
        Low = r.ReadDouble
        VolumeTraded = r.ReadDouble
    End Sub

End Class

''' <summary>
''' A member's order in a silo auction, keyed by OrderSequence.
''' </summary>
Public Class SiloAuctionOrder
    Inherits YieldXMessage

    Public OrderSequence As Integer
    Public Symbol As String
    Public Grade As String
    Public GradeDescription As String
    Public Origin As String
    Public Location As String
    Public ClientCode As String
    Public SubAccount As String
    Public Quantity As Integer
    Public AllocatedQuantity As Integer
    Public Premium As Double
    Public EnteredDate As Date

    ''' <summary>Takes the values of a newer message about the same order.</summary>
    Public Sub Update(ByVal order As SiloAuctionOrder)
        Decode(order.Encode)
    End Sub

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        w.Write(OrderSequence)
        For Each s As String In New String() {Symbol, Grade, GradeDescription, Origin, Location, ClientCode, SubAccount}
            WriteText(w, s)
        Next
        w.Write(Quantity)
        w.Write(AllocatedQuantity)
        w.Write(Premium)
        WriteDate(w, EnteredDate)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        OrderSequence = r.ReadInt32
        Symbol = r.ReadString
        Grade = r.ReadString
        GradeDescription = r.ReadString
        Origin = r.ReadString
        Location = r.ReadString
        ClientCode = r.ReadString
        SubAccount = r.ReadString
        Quantity = r.ReadInt32
        AllocatedQuantity = r.ReadInt32
        Premium = r.ReadDouble
        EnteredDate = ReadDate(r)
    End Sub

End Class

''' <summary>
''' An auction that was created, read, updated or removed.
''' </summary>
Public Class SiloAuctionAction
    Inherits YieldXMessage

    Public MyAction As Action
    Public AuctionData As SiloAuction

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        w.Write(CByte(MyAction))
        AuctionData.Write(w)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        MyAction = CType(r.ReadByte, Action)
        AuctionData = New SiloAuction
        AuctionData.Read(r)
    End Sub

End Class

''' <summary>
''' An auction order that was created, read, updated or removed.
''' </summary>
Public Class SiloAuctionOrderAction
    Inherits YieldXMessage

    Public MyAction As Action
    Public OrderData As SiloAuctionOrder

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        w.Write(CByte(MyAction))
        OrderData.Write(w)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        MyAction = CType(r.ReadByte, Action)
        OrderData = New SiloAuctionOrder
        OrderData.Read(r)
    End Sub

End Class

''' <summary>
''' The auctions and the member's auction orders at login.
''' </summary>
Public Class SiloAuctionFiles
    Inherits YieldXMessage

    Public SiloAuctions As New List(Of SiloAuction)
    Public SiloAuctionOrders As List(Of SiloAuctionOrder)

    Friend Overrides Sub Write(ByVal w As BinaryWriter)
        WriteList(w, SiloAuctions)
        WriteList(w, SiloAuctionOrders)
    End Sub

    Friend Overrides Sub Read(ByVal r As BinaryReader)
        SiloAuctions = ReadList(Of SiloAuction)(r)
        SiloAuctionOrders = ReadList(Of SiloAuctionOrder)(r)
    End Sub

End Class
