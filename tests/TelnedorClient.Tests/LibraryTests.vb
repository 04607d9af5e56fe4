Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Alvero.Broadcast
Imports Alvero.InstrumentData.ObjectModel
Imports Alvero.NewsData.ObjectModel

Public Class IPClientTests

    Private ReadOnly m_Received As New List(Of Alvero.IP.DataReceivedEventArgs)

    Private Sub ClientEvent(ByVal type As Alvero.IP.ClientEventType, ByVal sender As Alvero.IP.Client, ByVal e As EventArgs)
        If type = Alvero.IP.ClientEventType.DataReceived Then
            SyncLock m_Received
                m_Received.Add(CType(e, Alvero.IP.DataReceivedEventArgs))
            End SyncLock
        End If
    End Sub

    Private Shared Function NewsFrame(ByVal id As Long) As Byte()
        Dim n As New BridgeNews
        n.Headline = "Headline " & id
        n.Abstract = "Abstract"
        n.Body = New String("x"c, 300)
        n.Date = New Date(2026, 12, 15, 9, 30, 0)
        n.ID = id
        Return n.Serialize()
    End Function

    ' Sends the chunks with a pause between them, so each arrives in its own read.
    Private Function Receive(ByVal chunks As List(Of Byte()), ByVal expected As Integer) As List(Of Alvero.IP.DataReceivedEventArgs)
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim client As New Alvero.IP.Client("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, True, True, 2048)
        client.AddClientEvent(AddressOf ClientEvent)
        Using server As Socket = listener.AcceptSocket()
            For Each chunk As Byte() In chunks
                server.Send(chunk)
                Thread.Sleep(200)
            Next
            Dim deadline As Date = Now.AddSeconds(10)
            While Now < deadline AndAlso m_Received.Count < expected
                Thread.Sleep(20)
            End While
            Thread.Sleep(100)
        End Using
        client.Close()
        listener.Stop()
        Return m_Received
    End Function

    Private Shared Function ReadNews(ByVal e As Alvero.IP.DataReceivedEventArgs) As BridgeNews
        ' The client hands on the two flag bytes and the payload; the header is put back in front.
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(e.Nr)
        w.Write(e.Data.Length - 2)
        w.Write(e.Data)
        Dim n As New BridgeNews
        n.Deserialize(ms.ToArray())
        Return n
    End Function

    <Fact>
    Public Sub SeveralFramesInOnePacketYieldEachMessage()
        Dim packet As New MemoryStream
        For id As Long = 1 To 3
            Dim f As Byte() = NewsFrame(id)
            packet.Write(f, 0, f.Length)
        Next
        Dim got = Receive(New List(Of Byte()) From {packet.ToArray()}, 3)
        Assert.Equal(3, got.Count)
        Dim ids = got.Select(Function(e) ReadNews(e).ID).OrderBy(Function(i) i).ToArray()
        Assert.Equal(New Long() {1, 2, 3}, ids)
        Assert.All(got, Sub(e) Assert.Equal(CByte(204), e.Nr))
    End Sub

    <Fact>
    Public Sub FramesSplitAcrossReadsAreJoined()
        Dim a As Byte() = NewsFrame(7), b As Byte() = NewsFrame(8)
        Dim all As Byte() = a.Concat(b).ToArray()
        ' The first read ends inside the first body, the second inside the next header.
        Dim cut1 As Integer = 20, cut2 As Integer = a.Length + 3
        Dim chunks As New List(Of Byte()) From {
            all.Take(cut1).ToArray(),
            all.Skip(cut1).Take(cut2 - cut1).ToArray(),
            all.Skip(cut2).ToArray()}
        Dim got = Receive(chunks, 2)
        Assert.Equal(2, got.Count)
        Assert.Equal(New Long() {7, 8}, got.Select(Function(e) ReadNews(e).ID).OrderBy(Function(i) i).ToArray())
    End Sub

End Class

Public Class ObjectModelTests

    <Fact>
    Public Sub NewsSurvivesSerializeAndDeserialize()
        Dim n As New BridgeNews
        n.Headline = "Rand firmer"
        n.Abstract = "Short"
        n.Body = "Long body"
        n.Date = New Date(2026, 12, 15, 10, 15, 30)
        n.ID = 42
        Dim buf As Byte() = n.Serialize()
        Assert.Equal(CByte(204), buf(0))
        Dim back As New BridgeNews
        back.Deserialize(buf)
        Assert.Equal(n.Headline, back.Headline)
        Assert.Equal(n.Abstract, back.Abstract)
        Assert.Equal(n.Body, back.Body)
        Assert.Equal(n.Date, back.Date)
        Assert.Equal(42L, back.ID)
    End Sub

    <Fact>
    Public Sub InstrumentSurvivesSerializeAndDeserialize()
        Dim i As New CurrencyInstrument
        i.InstrumentName = "USDZAR"
        i.Symbol = "USD"
        i.Bid = 18.25F
        i.Offer = 18.3F
        i.Last = 18.27F
        i.LastTradeTime = New Date(2026, 12, 15, 11, 0, 5)
        i.ID = 9
        Dim buf As Byte() = i.Serialize()
        Assert.Equal(CByte(203), buf(0))
        Dim back As New CurrencyInstrument
        back.Deserialize(buf)
        Assert.Equal("USDZAR", back.InstrumentName)
        Assert.Equal("USD", back.Symbol)
        Assert.Equal(18.25F, back.Bid)
        Assert.Equal(18.3F, back.Offer)
        Assert.Equal(i.LastTradeTime, back.LastTradeTime)
        Assert.Equal(9L, back.ID)
        Assert.Equal(InstrumentType.Currency, CType(back, Instrument).Type)
    End Sub

    <Fact>
    Public Sub DeserializeRejectsALengthPastTheBuffer()
        Dim i As New CBOTInstrument With {.InstrumentName = "C", .Symbol = "C"}
        Dim buf As Byte() = i.Serialize()
        Array.Resize(buf, 12)
        Assert.Throws(Of EndOfStreamException)(Sub() i.Deserialize(buf))
    End Sub

End Class

Public Class CompressFormatterTests

    Public Class Quote
        Public Symbol As String
        Public Price As Decimal
    End Class

    <Fact>
    Public Sub WritesAndReadsAMessageBack()
        Dim f As New Alvero.Messaging.Compression.CompressFormatter(New System.Messaging.XmlMessageFormatter(New Type() {GetType(Quote)}))
        Dim m As New System.Messaging.Message
        f.Write(m, New Quote With {.Symbol = New String("R"c, 2000), .Price = 18.25D})
        Assert.True(m.BodyStream.Length < 2000)
        Dim back = CType(f.Read(m), Quote)
        Assert.Equal(New String("R"c, 2000), back.Symbol)
        Assert.Equal(18.25D, back.Price)
    End Sub

End Class

Public Class BroadcasterTests

    Private Class Receiver
        Implements IReceiver
        Public Got As New List(Of IBroadcast)
        Private _codes As New Codes
        Public Property Receivers As Codes Implements IReceiver.Receivers
            Get
                Return _codes
            End Get
            Set(ByVal value As Codes)
                _codes = value
            End Set
        End Property
        Public Sub OnMsg(ByVal obj As IBroadcast)
            Got.Add(obj)
        End Sub
    End Class

    <Fact>
    Public Sub DeliversOnlyToReceiversOfTheCode()
        Dim news As New Receiver, stock As New Receiver
        news.Receivers.Add(204)
        stock.Receivers.Add(BroadcastCode.Stock)
        stock.Receivers.Add(BroadcastCode.StockFastFeed)
        Broadcaster.AddListener(AddressOf news.OnMsg)
        Broadcaster.AddListener(AddressOf stock.OnMsg)
        Try
            Broadcaster.SendMsg(New BridgeNews)
            Broadcaster.SendMsg(New CurrencyInstrument)
            Broadcaster.SendMsg(New CBOTInstrument)
        Finally
            Broadcaster.RemoveListener(AddressOf news.OnMsg)
            Broadcaster.RemoveListener(AddressOf stock.OnMsg)
        End Try
        Assert.Equal(1, news.Got.Count)
        Assert.IsType(Of BridgeNews)(news.Got(0))
        Assert.Equal(New Byte() {203, 202}, stock.Got.Select(Function(m) m.Code).ToArray())
    End Sub

End Class
