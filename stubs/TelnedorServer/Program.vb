' Stand-in for the trading server that the program connects to (it cannot be had here). A console
' program: TelnedorServer.exe <port> [data folder]. It listens on 127.0.0.1 only, speaks the
' program's protocol with the program's own classes (framing, QuickCompression, BinaryFormatter
' objects, BufferFactory, TelnedorMessage), answers from its data file TelnedorServer.txt, and
' prints the number of each message it receives (<-) and sends (->). A line typed on its console
' in the data file's form (e.g. an order) is taken into its data and the depth it changes is sent
' to the logged-in users.
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports TelnedorClient

Public Class Program
    Public Shared Market As Market
    Private Shared ReadOnly Sessions As New List(Of Session)

    Public Shared Sub Main(ByVal args() As String)
        Dim folder As String = If(args.Length > 1, args(1), AppDomain.CurrentDomain.BaseDirectory)
        Market = Market.Load(Path.Combine(folder, "TelnedorServer.txt"))
        BufferFactory.SetMemberKeys(Market.Members)
        BufferFactory.SetContractKeys(Market.ContractKeys)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Updates.Listen(CInt(args(0)) + 1)
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Dim accept As New Threading.Thread(Sub()
                                               Do
                                                   Dim s As New Session(listener.AcceptTcpClient())
                                                   SyncLock Sessions
                                                       Sessions.Add(s)
                                                   End SyncLock
                                                   Dim t As New Threading.Thread(AddressOf s.Run)
                                                   t.IsBackground = True
                                                   t.Start()
                                               Loop
                                           End Sub)
        accept.IsBackground = True
        accept.Start()
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
            SyncLock Market
                Dim o As Object = Market.Apply(line)
                If TypeOf o Is Order Then Place(CType(o, Order))
                If TypeOf o Is PlaceOrder Then ToDealers(Session.Packed(TelnedorMessage.PlaceOrderActionTelnedorMessageType, o))
                If TypeOf o Is MarketWarningData Then Broadcast(Session.Packed(TelnedorMessage.MarketWarningTelnedorMessageType, o))
                If TypeOf o Is Alvero.YieldX.Data.SiloAuctionAction Then Broadcast(Session.Encoded(TelnedorMessage.SiloAuctionActionTelnedorMessageType, CType(o, Alvero.YieldX.Data.YieldXMessage)))
                If TypeOf o Is Alvero.YieldX.Data.SiloAuctionOrderAction Then Broadcast(Session.Encoded(TelnedorMessage.SiloAuctionOrderActionTelnedorMessage, CType(o, Alvero.YieldX.Data.YieldXMessage)), CType(o, Alvero.YieldX.Data.SiloAuctionOrderAction).OrderData.ClientCode)
                If TypeOf o Is Alvero.YieldX.Data.CurrencyFutureQuote Then Broadcast(Session.Encoded(TelnedorMessage.CurrencyFutureQuoteCompressedTelnedorMessageType, CType(o, Alvero.YieldX.Data.YieldXMessage)))
                If TypeOf o Is Alvero.Broadcast.IBroadcast Then Broadcast(Session.Fed(CType(o, Alvero.Broadcast.IBroadcast)))
            End SyncLock
        Loop
    End Sub

    ''' <summary>Sends a frame to every logged-in user, or to those who see the account given.</summary>
    Public Shared Sub Broadcast(ByVal frame() As Byte, Optional ByVal account As String = Nothing)
        SyncLock Sessions
            For Each s As Session In Sessions
                If s.User IsNot Nothing AndAlso (account Is Nothing OrElse Market.Sees(s.User, account)) Then s.Send(frame)
            Next
        End SyncLock
    End Sub

    ''' <summary>The deals of a trade and the positions they change, to those who see them.</summary>
    Public Shared Sub SendDeals(ByVal deals As List(Of Deal))
        For Each d As Deal In deals
            Broadcast(Session.Packed(TelnedorMessage.DealCompressedTelnedorMessageType, d), d.Principle)
            Broadcast(Session.Packed(TelnedorMessage.PositionCompressedTelnedorMessageType, Market.GetPosition(d.Principle, d.Contract)), d.Principle)
        Next
    End Sub

    ''' <summary>A new order: active for its users, traded against the market, and the changed depth to all.</summary>
    Public Shared Sub Place(ByVal o As Order)
        Market.Accept(o)
        SendOrder(Ralmedex.Telnedor.Action.Insert, o)
        SendDeals(Market.Match(o))
        SendDepth(o.Contract)
    End Sub

    ''' <summary>A contract's depth, to every logged-in user.</summary>
    Public Shared Sub SendDepth(ByVal contract As String)
        Broadcast(Session.Fast(BufferFactory.GetBuffer(Market.GetDepth(contract))))
    End Sub

    Public Shared Sub SendOrder(ByVal action As Ralmedex.Telnedor.Action, ByVal o As Order)
        Broadcast(Session.Packed(TelnedorMessage.OrderActionTelnedorMessageType, New OrderAction With {.MyAction = action, .OrderData = o}), o.Principle)
    End Sub

    ''' <summary>A user's connection or disconnection (158 or 159), to the dealers.</summary>
    Public Shared Sub ToDealers(ByVal frame() As Byte)
        SyncLock Sessions
            For Each s As Session In Sessions
                If s.User IsNot Nothing AndAlso Market.Replies(s.User).IsDealer Then s.Send(frame)
            Next
        End SyncLock
    End Sub

    ''' <summary>Closes the connection given, or every user's but the dealers' for 0.</summary>
    Public Shared Sub Disconnect(ByVal id As Integer)
        SyncLock Sessions
            For Each s As Session In Sessions.ToList()
                If s.User IsNot Nothing AndAlso (s.Id = id OrElse (id = 0 AndAlso Not Market.Replies(s.User).IsDealer)) Then s.Close()
            Next
        End SyncLock
    End Sub

    Public Shared Sub Closed(ByVal s As Session)
        SyncLock Sessions
            Sessions.Remove(s)
        End SyncLock
        If s.User Is Nothing Then Return
        Market.Users(s.User).IsLoggedOn = False
        If Market.Dealers.Contains(s.User) Then Market.Dealers(s.User).IsLoggedOn = False
        ToDealers(Session.Written(TelnedorMessage.UserDisconnectionEventTelnedorMessageType, s.User, s.Id))
    End Sub
End Class

''' <summary>One connected program.</summary>
Public Class Session
    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private Shared _count As Integer
    Public User As String
    ''' <summary>The connection's number, as the dealers' connections window shows it.</summary>
    Public ReadOnly Id As Integer = Threading.Interlocked.Increment(_count)

    Public Sub New(ByVal client As TcpClient)
        _client = client
        _stream = client.GetStream()
    End Sub

    ''' <summary>The frame: id, length, payload and the five trailer bytes the program skips.</summary>
    Public Shared Function Frame(ByVal id As Byte, ByVal payload() As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(id) : w.Write(payload.Length) : w.Write(payload) : w.Write(Text.Encoding.ASCII.GetBytes("#EOF#"))
        Return ms.ToArray()
    End Function

    ''' <summary>Values as BinaryWriter writes each (the overload of its own type), compressed, in a frame.</summary>
    Public Shared Function Written(ByVal id As Byte, ByVal ParamArray values() As Object) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        For Each v As Object In values
            w.Write(v)
        Next
        Return Frame(id, QuickCompression.Compress(ms.ToArray()))
    End Function

    ''' <summary>A BufferFactory message (id, length, payload) with the trailer added.</summary>
    Public Shared Function Fast(ByVal buffer() As Byte) As Byte()
        Return buffer.Concat(Text.Encoding.ASCII.GetBytes("#EOF#")).ToArray()
    End Function

    ''' <summary>An object as the program reads it: BinaryFormatter, then QuickCompression.</summary>
    Public Shared Function Packed(ByVal id As Byte, ByVal obj As Object) As Byte()
        Dim ms As New MemoryStream
        Dim formatter As New BinaryFormatter()
        formatter.TypeFormat = Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
        formatter.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        formatter.Serialize(ms, obj)
        Return Frame(id, QuickCompression.Compress(ms.ToArray()))
    End Function

    Private Shared ReadOnly SpotFormatter As New Alvero.Messaging.Compression.CompressFormatter(New Messaging.XmlMessageFormatter(New Type() {GetType(Alvero.Safex.API.SpotFileMessage),
        GetType(Alvero.Safex.API.SiloCertificateActiveSpotOrdersList), GetType(Alvero.Safex.API.SiloCertificateSpotDealsList), GetType(Alvero.Safex.API.SpotSuspendActiveOrder), GetType(Alvero.Safex.API.SpotSplitDeal)}))

    ''' <summary>A spot message: CompressFormatter's XML, not compressed again, in a frame.</summary>
    Public Shared Function Formatted(ByVal id As Byte, ByVal obj As Object) As Byte()
        Dim m As New Messaging.Message
        SpotFormatter.Write(m, obj)
        Return Frame(id, CType(m.BodyStream, MemoryStream).ToArray())
    End Function

    ''' <summary>A message of the YieldX format, compressed, in a frame.</summary>
    Public Shared Function Encoded(ByVal id As Byte, ByVal msg As Alvero.YieldX.Data.YieldXMessage) As Byte()
        Return Frame(id, QuickCompression.Compress(msg.Encode()))
    End Function

    ''' <summary>A news item or an instrument quote (204, 203, 202): the program takes its length as 2 short of its body.</summary>
    Public Shared Function Fed(ByVal item As Alvero.Broadcast.IBroadcast) As Byte()
        If TypeOf item Is Alvero.InstrumentData.ObjectModel.CBOTInstrument Then
            ' The program reads a CBOT quote whole, header and all, from the body.
            Dim body() As Byte = item.Serialize()
            Return Fast(New Byte() {item.Code}.Concat(BitConverter.GetBytes(body.Length - 2)).Concat(body).ToArray())
        End If
        Return Fast(New NewsInstrumentsSerializer().Serialize(CObj(item)))
    End Function

    ''' <summary>A spot request the program sent.</summary>
    Private Shared Function Unformat(ByVal payload() As Byte) As Object
        Return SpotFormatter.Read(New Messaging.Message With {.BodyStream = New MemoryStream(payload), .BodyType = 0})
    End Function

    Public Sub Send(ByVal frame() As Byte)
        SyncLock _stream
            Console.WriteLine("-> " & frame(0))
            Try
                _stream.Write(frame, 0, frame.Length)
            Catch ex As IOException
            End Try
        End SyncLock
        ' The program hands each frame to its own thread, so frames that depend on each other are spaced.
        Threading.Thread.Sleep(50)
    End Sub

    Public Sub Close()
        _client.Close()
    End Sub

    Public Sub Run()
        Dim reader As New BinaryReader(_stream)
        Try
            Do
                Dim id As Byte = reader.ReadByte()
                Dim payload() As Byte = reader.ReadBytes(reader.ReadInt32())
                reader.ReadBytes(5)
                Console.WriteLine("<- " & id)
                SyncLock Program.Market
                    Handle(id, payload)
                End SyncLock
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
            ' A dealer disconnected this user.
        Finally
            Program.Closed(Me)
            _client.Close()
        End Try
    End Sub

    ''' <summary>An object the program sent: QuickCompression, then BinaryFormatter.</summary>
    Private Shared Function Unpack(ByVal payload() As Byte) As Object
        Return New BinaryFormatter().Deserialize(New MemoryStream(QuickCompression.Decompress(payload)))
    End Function

    Private Sub SendAdded(ByVal added As AddDeals, ByVal account As String)
        If added IsNot Nothing Then Program.Broadcast(Packed(TelnedorMessage.AddDealsTelnedorMessageType, added), account)
    End Sub

    Private Sub Handle(ByVal id As Byte, ByVal payload() As Byte)
        Dim market As Market = Program.Market
        Select Case id
            Case Ralmedex.Telnedor.Constants.commsLogin
                Dim r As New BinaryReader(New MemoryStream(QuickCompression.Decompress(payload)))
                Dim name As String = r.ReadString()
                Dim password As String = r.ReadString()
                If Not market.Passwords.ContainsKey(name) OrElse market.Passwords(name) <> password Then
                    Send(Frame(TelnedorMessage.LoginDeniedTelnedorMessageType, New Byte() {}))
                    Return
                End If
                Dim reply As LoginReplyNew = market.Replies(name)
                Dim logged As User = market.Users(name)
                logged.IsLoggedOn = True : logged.ConnectionID = Me.Id : logged.LastLogonDateTime = Date.Now : logged.SoftwareVersion = r.ReadString()
                Send(Packed(TelnedorMessage.LoginReplyNewTelnedorMessageType, reply))
                Send(Frame(TelnedorMessage.StartInitTelnedorMessageType, New Byte() {}))
                ' A dealer sees every user, a client only himself.
                Dim users As New Users
                For Each u As User In market.Users
                    If reply.IsDealer OrElse u.UserName = reply.UserName Then users.Add(u)
                Next
                Send(Packed(TelnedorMessage.UpdateUsersTelnedorMessageType, users))
                ' His own record, with the password the program checks a change of password against.
                If reply.IsDealer Then
                    market.Dealers(name).IsLoggedOn = True : market.Dealers(name).ConnectionID = Me.Id
                    Send(Packed(TelnedorMessage.UpdateDealerTelnedorMessageType, market.Dealers(name)))
                Else
                    Send(Packed(TelnedorMessage.UpdateUserTelnedorMessageType, market.Users(name)))
                End If
                Send(Fast(BufferFactory.GetBuffer(market.Members)))
                Send(Fast(BufferFactory.GetBuffer(market.Contracts)))
                ' The depths and marks are read by the members' and contracts' keys. A program that has just started may hold the frames
                ' back a while and then read them in any order, so these wait until the keys are read.
                Threading.Thread.Sleep(1000)
                Send(Fast(BufferFactory.GetBuffer(market.GetDepths())))
                Send(Fast(BufferFactory.GetBuffer(market.GetMarkToMarkets())))
                For Each o As Order In market.Book.Where(Function(x) market.Sees(name, x.Principle))
                    Send(Packed(TelnedorMessage.OrderCompressedTelnedorMessageType, o))
                Next
                For Each d As Deal In market.Deals.Where(Function(x) market.Sees(name, x.Principle))
                    Send(Packed(TelnedorMessage.DealCompressedTelnedorMessageType, d))
                Next
                For Each p As Position In market.Positions.Where(Function(x) market.Sees(name, x.Principle))
                    Send(Packed(TelnedorMessage.PositionCompressedTelnedorMessageType, p))
                Next
                For Each o As StoplossOrder In market.StoplossOrders.Where(Function(x) market.Sees(name, x.SAFEXCode))
                    Send(Packed(TelnedorMessage.StoplossOrderCompressedTelnedorMessageType, o))
                Next
                For Each o As LimitOrder In market.LimitOrders.Where(Function(x) market.Sees(name, x.SAFEXCode))
                    Send(Packed(TelnedorMessage.LimitOrderCompressedTelnedorMessageType, o))
                Next
                Dim unmatched As New Hashtable
                For Each u As UnmatchedDeal In market.UnmatchedDeals.Values
                    If market.Sees(name, u.Principle) Then unmatched(u.Seq) = u
                Next
                If unmatched.Count > 0 Then Send(Packed(TelnedorMessage.UnmatchedDealFileTelnedorMessageType, unmatched))
                Send(Packed(TelnedorMessage.GraphsCompressedTelnedorMessageType, market.Graphs))
                Send(Encoded(TelnedorMessage.CurrencyFutureQuotesCompressedTelnedorMessageType, market.Quotes))
                Dim auctions As New Alvero.YieldX.Data.SiloAuctionFiles With {.SiloAuctions = market.Auctions.SiloAuctions}
                auctions.SiloAuctionOrders = market.Auctions.SiloAuctionOrders.Where(Function(x) market.Sees(name, x.ClientCode)).ToList()
                Send(Encoded(TelnedorMessage.SiloAuctionFilesTelnedorMessageType, auctions))
                Dim spot As New Alvero.Safex.API.SpotFileMessage
                spot.ActiveSpotOrders.AddRange(market.Spot.ActiveSpotOrders.Where(Function(x) market.Sees(name, x.Principal)))
                spot.SpotDeals.AddRange(market.Spot.SpotDeals.Where(Function(x) market.Sees(name, x.Principal)))
                Send(Formatted(TelnedorMessage.SpotFileMessageTelnedorMessageType, spot))
                For Each item As Alvero.Broadcast.IBroadcast In market.Feed
                    Send(Fed(item))
                Next
                Send(Frame(TelnedorMessage.EndInitTelnedorMessageType, New Byte() {}))
                ' The other dealers hear of the connection; his own list already holds it.
                Program.ToDealers(Written(TelnedorMessage.UserConnectionEventTelnedorMessageType, name, Me.Id, logged.LastLogonDateTime.Hour, logged.LastLogonDateTime.Minute))
                User = reply.UserName

            Case Ralmedex.Telnedor.Constants.commsTelnedorOrder
                Dim t As New Alvero.YieldX.Data.TelnedorOrder
                t.Decode(QuickCompression.Decompress(payload))
                Dim o As New Order With {.Principle = t.Account, .BuySell = If(t.Side = Alvero.YieldX.Data.Side.Buy, "B"c, "S"c), .Qty = t.Qty, .Price = t.Price, .User = User, .Dealer = t.UserCode}
                o.Contract = t.Symbol
                If market.AddStrike(t.Symbol) Then Program.Broadcast(Fast(BufferFactory.GetBuffer(market.Contracts)))
                Program.Place(o)

            Case Ralmedex.Telnedor.Constants.commsSingleOrder
                ' A wholesale currency order: its execution report to the users of its account.
                Dim w As New Alvero.YieldX.Data.SingleOrder
                w.Decode(QuickCompression.Decompress(payload))
                Program.Broadcast(Encoded(TelnedorMessage.ExecutionReportCompressedTelnedorMessageType, market.Execute(w)), w.Account)

            Case Ralmedex.Telnedor.Constants.commsDeleteSpotOrder
                ' A spot order cancelled: it leaves the lists of those who see it.
                Dim seq As Integer = CType(Unformat(payload), Alvero.Safex.API.SpotSuspendActiveOrder).SequenceNumber
                Dim o As Alvero.Safex.API.SiloCertificateActiveSpotOrder = market.Spot.ActiveSpotOrders.First(Function(x) x.SequenceNumber = seq)
                market.Spot.ActiveSpotOrders.Remove(o)
                Dim removed As New Alvero.Safex.API.SiloCertificateActiveSpotOrdersList With {.Action = Alvero.Safex.API.FileActions.Remove}
                removed.Items.Add(o)
                Program.Broadcast(Formatted(TelnedorMessage.SiloCertificateActiveOrdersListTelnedorMessageType, removed), o.Principal)

            Case Ralmedex.Telnedor.Constants.commsSplitSpotDeal
                ' A spot deal split or assigned: both parts to those who see each.
                For Each d As Alvero.Safex.API.SiloCertificateSpotDeal In market.Split(CType(Unformat(payload), Alvero.Safex.API.SpotSplitDeal))
                    Dim changed As New Alvero.Safex.API.SiloCertificateSpotDealsList With {.Action = Alvero.Safex.API.FileActions.Update}
                    changed.Items.Add(d)
                    Program.Broadcast(Formatted(TelnedorMessage.SiloCertificateSpotDealsListTelnedorMessageType, changed), d.Principal)
                Next

            Case Ralmedex.Telnedor.Constants.commsNewOrder
                ' An order of a basket.
                Dim p As PlaceOrder = CType(Unpack(payload), PlaceOrder)
                Dim o As New Order With {.Principle = p.SAFEXCode, .BuySell = p.BS, .Qty = p.Qty, .Price = p.Price, .User = User}
                o.Contract = p.SAFEXName
                Program.Place(o)

            Case Ralmedex.Telnedor.Constants.commsSuspendOrder
                Dim seq As Integer = BitConverter.ToInt32(QuickCompression.Decompress(payload), 0)
                Dim o As Order = market.Book.FirstOrDefault(Function(x) x.Seq = seq AndAlso market.Sees(User, x.Principle))
                If o Is Nothing Then Return
                market.Book.Remove(o)
                o.State = "S"c
                Program.SendOrder(Ralmedex.Telnedor.Action.Update, o)
                Program.SendDepth(o.Contract)

            Case Ralmedex.Telnedor.Constants.commsCDD
                ' Add selected deals: the deal numbers, in the order chosen.
                Dim numbers As ArrayList = CType(Unpack(payload), ArrayList)
                Dim chosen As List(Of Deal) = numbers.Cast(Of Integer)().Select(Function(n) market.Deals.FirstOrDefault(Function(d) d.DealSeq = n AndAlso market.Sees(User, d.Principle))).ToList()
                If chosen.Contains(Nothing) Then Return
                SendAdded(market.Add(chosen), chosen(0).Principle)

            Case Ralmedex.Telnedor.Constants.commsAddDeals
                ' Add deals for a client: his deals of each contract and side become one.
                Dim account As String = New BinaryReader(New MemoryStream(QuickCompression.Decompress(payload))).ReadString()
                If Not market.Sees(User, account) Then Return
                For Each same In market.Deals.Where(Function(d) d.Principle = account).GroupBy(Function(d) d.Contract & d.BuySell).ToList()
                    SendAdded(market.Add(same.ToList()), account)
                Next

            Case Ralmedex.Telnedor.Constants.commsSuspendStoplossOrder, Ralmedex.Telnedor.Constants.commsSuspendLimitOrder
                ' The reply has the request's number, with the reference and the account.
                Dim reference As String = New BinaryReader(New MemoryStream(QuickCompression.Decompress(payload))).ReadString()
                Dim list As IList = If(id = Ralmedex.Telnedor.Constants.commsSuspendLimitOrder, CType(market.LimitOrders, IList), market.StoplossOrders)
                Dim o As Object = list.Cast(Of Object).FirstOrDefault(Function(x) x.ReferenceCode = reference AndAlso market.Sees(User, x.SAFEXCode))
                If o Is Nothing Then Return
                list.Remove(o)
                Program.Broadcast(Written(id, CStr(o.ReferenceCode), CStr(o.SAFEXCode)), o.SAFEXCode)

            Case Ralmedex.Telnedor.Constants.commsAssignDeal
                ' Assign or split a deal: the reply names the deal and the one assigned, which follows with the positions.
                Dim a As AssignDeal = CType(Unpack(payload), AssignDeal)
                Dim d As Deal = market.Deals.FirstOrDefault(Function(x) x.DealSeq = a.DealSeq AndAlso market.Sees(User, x.Principle))
                If d Is Nothing OrElse a.Qty <= 0 OrElse a.Qty > d.Qty OrElse Not market.Sees(User, a.Principle) Then Return
                Dim from As String = d.Principle
                Dim assigned As Deal = market.Assign(d, a)
                a.NewSeq = assigned.DealSeq
                Program.Broadcast(Packed(TelnedorMessage.AssignDealCompressedTelnedorMessageType, a), from)
                Program.Broadcast(Packed(TelnedorMessage.PositionCompressedTelnedorMessageType, market.GetPosition(from, d.Contract)), from)
                Program.SendDeals(New List(Of Deal) From {assigned})

            Case Ralmedex.Telnedor.Constants.commsAssignDealMember
                ' The deal, or the part asked for, goes to the other member and out of this one's books.
                Dim a As AssignDealMember = CType(Unpack(payload), AssignDealMember)
                Dim d As Deal = market.Deals.FirstOrDefault(Function(x) x.DealSeq = a.DealSeq AndAlso market.Sees(User, x.Principle))
                If d Is Nothing OrElse a.Qty <= 0 OrElse a.Qty > d.Qty Then Return
                Dim from As String = d.Principle
                Dim removed() As Byte = Packed(TelnedorMessage.RemoveDealCompressedTelnedorMessageType, d)
                Dim whole As Boolean = a.Qty = d.Qty
                market.Assign(d, New AssignDeal With {.Principle = a.NewMember, .SubAccount = "", .Qty = a.Qty, .Price = a.Price})
                Program.Broadcast(If(whole, removed, Packed(TelnedorMessage.DealCompressedTelnedorMessageType, d)), from)
                Program.Broadcast(Packed(TelnedorMessage.PositionCompressedTelnedorMessageType, market.GetPosition(from, d.Contract)), from)

            Case Ralmedex.Telnedor.Constants.commsExcerciseOption
                ' The position with the quantity to exercise in ClosePos.
                Dim asked As Position = CType(Unpack(payload), Position)
                If Not market.Sees(User, asked.Principle) Then Return
                Dim p As Position = market.Exercise(asked.Principle, asked.Contract, asked.ClosePos)
                If p IsNot Nothing Then Program.Broadcast(Packed(TelnedorMessage.PositionCompressedTelnedorMessageType, p), p.Principle)

            Case Ralmedex.Telnedor.Constants.commsGraphRequest
                ' More bars of a contract and interval, between two dates.
                Dim p As ReportParams = CType(Unpack(payload), ReportParams)
                Dim chosen As New Graphs
                For Each g As Graph In market.Graphs
                    If g.Contract = CStr(p.Item("Contract").Value) AndAlso g.Interval = CShort(p.Item("Interval").Value) AndAlso g.GraphDate.Date >= CDate(p.Item("StartDate").Value).Date AndAlso g.GraphDate.Date <= CDate(p.Item("EndDate").Value).Date Then chosen.Add(g)
                Next
                Send(Packed(TelnedorMessage.GraphsSelectionCompressedTelnedorMessageType, chosen))

            Case Ralmedex.Telnedor.Constants.commsRequestReport
                ' The deals of the accounts chosen (and the dealer, when given) from the start date to the end date, or on.
                Dim p As ReportParams = CType(Unpack(payload), ReportParams)
                Dim accounts As ArrayList = CType(p.Item("Account").Value, ArrayList)
                Dim chosen As New Deals
                For Each d As Deal In market.History.Concat(market.Deals)
                    If market.Sees(User, d.Principle) AndAlso accounts.Contains(d.Principle) AndAlso (p.Item("Dealer") Is Nothing OrElse d.Dealer = CStr(p.Item("Dealer").Value)) _
                        AndAlso d.Time.Date >= CDate(p.Item("StartDate").Value).Date AndAlso (p.Item("EndDate") Is Nothing OrElse d.Time.Date <= CDate(p.Item("EndDate").Value).Date) Then chosen.Add(d)
                Next
                Send(Packed(TelnedorMessage.DealsCompressedTelnedorMessageType, chosen))

            Case Ralmedex.Telnedor.Constants.commsDealSaves
                ' The deals from the date asked for on, as deal saves.
                Dim r As RequestDealSaves = CType(Unpack(payload), RequestDealSaves)
                Dim saves As New DealSaves
                For Each d As Deal In market.History.Concat(market.Deals).Where(Function(x) market.Sees(User, x.Principle) AndAlso x.Time.Date >= New Date(r.Year, r.Month, r.Day))
                    saves.Add(New DealSave With {.Member = d.Member, .Contract = d.Contract, .Price = d.Price, .Qty = d.Qty, .Year = d.Time.Year, .Month = d.Time.Month, .Day = d.Time.Day})
                Next
                Send(Packed(TelnedorMessage.DealSavesTelnedorMessageType, saves))

            Case Ralmedex.Telnedor.Constants.commsMessage
                ' A dealer's message, to every logged-in user.
                If market.Replies(User).IsDealer Then Program.Broadcast(Packed(TelnedorMessage.ServerMessageTelnedorMessageType, CStr(Unpack(payload))))

            Case Ralmedex.Telnedor.Constants.commsChangePassword
                ' The new password, with the current one in PasswordError; the reply's PasswordError is empty when changed.
                Dim p As Password = CType(Unpack(payload), Password)
                If p.UserName <> User OrElse p.PasswordError <> market.Passwords(User) OrElse p.Password = "" Then
                    p.PasswordError = "The current password is not correct!"
                Else
                    market.SetPassword(User, p.Password)
                    market.Users(User).PasswordExpiryDate = Date.Today.AddDays(Market.PasswordDays)
                    If market.Dealers.Contains(User) Then market.Dealers(User).PasswordExpiryDate = market.Users(User).PasswordExpiryDate
                    p.PasswordError = ""
                End If
                Send(Packed(TelnedorMessage.ChangePasswordTelnedorMessageType, p))

            Case Ralmedex.Telnedor.Constants.commsUserDisConnect
                ' A dealer disconnects a user by his connection number, or all users for 0.
                If market.Replies(User).IsDealer Then Program.Disconnect(BitConverter.ToInt32(QuickCompression.Decompress(payload), 0))

            Case Ralmedex.Telnedor.Constants.commsOrderOK
                ' A dealer approved a routed order: it is placed.
                Dim p As PlaceOrder = CType(Unpack(payload), PlaceOrder)
                Dim o As New Order With {.Principle = p.SAFEXCode, .BuySell = p.BS, .Qty = p.Qty, .Price = p.Price, .User = User, .Dealer = User}
                o.Contract = p.Contract
                Program.Place(o)

            Case Ralmedex.Telnedor.Constants.commsOrderFail
                ' A dealer failed a routed order: its account's users hear why.
                Dim f As FailedOrder = CType(Unpack(payload), FailedOrder)
                Program.Broadcast(Packed(TelnedorMessage.FailedOrderCompressedTelnedorMessageType, f), f.SAFEXCode)

            Case Ralmedex.Telnedor.Constants.commsUserSave, Ralmedex.Telnedor.Constants.commsUserDelete, Ralmedex.Telnedor.Constants.commsDealerSave, Ralmedex.Telnedor.Constants.commsDealerDelete
                ' A dealer's change to the users or the dealers; every dealer's lists follow the reply.
                If Not market.Replies(User).IsDealer Then Return
                Dim changed As Object = Unpack(payload)
                Select Case id
                    Case Ralmedex.Telnedor.Constants.commsUserSave
                        market.Save(CType(changed, User), User)
                        Program.ToDealers(Packed(TelnedorMessage.SaveUserSuccessTelnedorMessageType, changed))
                    Case Ralmedex.Telnedor.Constants.commsUserDelete
                        market.Users.Remove(CStr(changed.UserName))
                        Program.ToDealers(Packed(TelnedorMessage.DeleteUserSuccessTelnedorMessageType, changed))
                    Case Ralmedex.Telnedor.Constants.commsDealerSave
                        If market.Dealers.Contains(changed.UserName) Then market.Dealers.Remove(market.Dealers(changed.UserName))
                        market.Dealers.Add(CType(changed, TelnedorDealer))
                        Program.ToDealers(Packed(TelnedorMessage.SaveDealerSuccessTelnedorMessageType, changed))
                    Case Ralmedex.Telnedor.Constants.commsDealerDelete
                        market.Dealers.Remove(market.Dealers(changed.UserName))
                        Program.ToDealers(Packed(TelnedorMessage.DeleteDealerSuccessTelnedorMessageType, changed))
                End Select

            Case Ralmedex.Telnedor.Constants.commsResetUserPassword, Ralmedex.Telnedor.Constants.commsResetDealerPassword
                Dim p As Password = CType(Unpack(payload), Password)
                If Not market.Replies(User).IsDealer Then Return
                market.SetPassword(p.UserName, p.Password)
                p.PasswordError = ""
                Send(Packed(TelnedorMessage.SaveResetPasswordSuccessTelnedorMessageType, p))

            Case Ralmedex.Telnedor.Constants.commsImportBalances
                ' A dealer's bank balances become the accounts' latest, which the users get at their next login.
                If Not market.Replies(User).IsDealer Then Return
                For Each b As Balance In CType(Unpack(payload), Balances)
                    Dim a As Account = market.Users.GetAccountForSAFEX(b.SAFEXCode)
                    If a IsNot Nothing Then a.LatestBalance = b
                Next

            Case Ralmedex.Telnedor.Constants.commsCancelReplaceOrder
                Dim c As New Alvero.YieldX.Data.CancelReplaceOrder
                c.Decode(QuickCompression.Decompress(payload))
                Dim o As Order = market.Book.FirstOrDefault(Function(x) x.ReferenceCode = c.OrderId AndAlso market.Sees(User, x.Principle))
                If o Is Nothing OrElse c.OrderQuantity <= 0 Then Return
                o.Qty = c.OrderQuantity
                Program.SendOrder(Ralmedex.Telnedor.Action.Update, o)
                Program.SendDepth(o.Contract)
        End Select
    End Sub
End Class
