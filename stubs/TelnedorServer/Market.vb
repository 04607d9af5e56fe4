' Part of the stand-in for the trading server (which cannot be had here): the market it keeps,
' read from its plain data file (TelnedorServer.txt), and the depth it builds from that.

''' <summary>The users, contracts and resting orders of the stand-in server.</summary>
Public Class Market
    Public ReadOnly Users As New Users
    Public ReadOnly Passwords As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Replies As New Dictionary(Of String, LoginReplyNew)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Dealers As New TelnedorDealers
    ''' <summary>The key the program's user and dealer passwords are encrypted with.</summary>
    Public Key As String
    ''' <summary>The days a password runs when the data file gives none, for a new user and after a change.</summary>
    Public Const PasswordDays As Integer = 90
    Public ReadOnly Contracts As New Contracts
    Public ReadOnly ContractTypes As New Dictionary(Of String, ContractTypes)
    Public ReadOnly DecimalPlaces As New Dictionary(Of String, Short)
    Public ReadOnly Members As New MemberKeys
    ''' <summary>The active orders, resting on the market.</summary>
    Public ReadOnly Book As New List(Of Order)
    Public ReadOnly Deals As New List(Of Deal)
    ''' <summary>The deals of earlier days, for reports only.</summary>
    Public ReadOnly History As New List(Of Deal)
    ''' <summary>The bars of the contracts' price graphs.</summary>
    Public ReadOnly Graphs As New Graphs
    Public ReadOnly Positions As New List(Of Position)
    Public ReadOnly MarkToMarkets As New MarkToMarkets
    Public ReadOnly StoplossOrders As New List(Of StoplossOrder)
    Public ReadOnly LimitOrders As New List(Of LimitOrder)
    ''' <summary>Deals reported by one member that the other has not confirmed, by number.</summary>
    Public ReadOnly UnmatchedDeals As New Hashtable
    ''' <summary>Each contract's number, by name, as BufferFactory writes contract keys.</summary>
    Public ReadOnly ContractKeys As New Hashtable
    ''' <summary>The news and the instrument quotes that the add-ins show (204, 202 and 203).</summary>
    Public ReadOnly Feed As New List(Of Alvero.Broadcast.IBroadcast)
    ''' <summary>The wholesale currency futures quotes, by name.</summary>
    Public ReadOnly Quotes As New Alvero.YieldX.Data.CurrencyFutureQuotes
    ''' <summary>The spot file: the active spot orders and the spot deals.</summary>
    Public ReadOnly Spot As New Alvero.Safex.API.SpotFileMessage
    ''' <summary>The silo auctions and the members' auction orders.</summary>
    Public ReadOnly Auctions As New Alvero.YieldX.Data.SiloAuctionFiles With {.SiloAuctionOrders = New List(Of Alvero.YieldX.Data.SiloAuctionOrder)}
    Private _seq As Integer
    Private _dealSeq As Integer

    Public Shared Function Load(ByVal file As String) As Market
        Dim m As New Market
        For Each line As String In IO.File.ReadAllLines(file)
            If line.Trim() <> "" AndAlso Not line.StartsWith("#") Then
                Dim o As Order = TryCast(m.Apply(line), Order)
                If o IsNot Nothing Then m.Accept(o) : m.Match(o)
            End If
        Next
        ' Each dealer deals for the other users of his broker.
        For Each d As TelnedorDealer In m.Dealers
            For Each u As User In m.Users
                If Not m.Replies(u.UserName).IsDealer AndAlso m.Replies(u.UserName).Broker = m.Replies(d.UserName).Broker Then d.DealerUsers.Add(New DealerUser With {.UserName = u.UserName})
            Next
        Next
        Return m
    End Function

    ''' <summary>Takes one record of the data file; an order it returns, still to be accepted and matched, or one routed to the dealers.</summary>
    Public Function Apply(ByVal line As String) As Object
        Dim f() As String = line.Split("|"c)
        Select Case f(0)
            Case "user"
                Dim u As New User
                u.UserName = f(1) : u.FirstName = f(3) : u.LastName = f(4)
                u.PasswordExpiryDate = Date.Today.AddDays(If(f.Length > 9, CInt(f(9)), PasswordDays))
                For Each code As String In f(8).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim a As New Account
                    a.SAFEXCode = code : a.UserName = u.UserName
                    ' Each account may order up to 100 of a kind at once.
                    a.FutureLimit = 100 : a.OptionLimit = 100 : a.DeltaLimit = 100 : a.SpreadLimit = 100
                    u.Accounts.Add(a)
                    Members(code) = Members.Count + 1
                Next
                Users.Add(u)
                Passwords(u.UserName) = f(2)
                Replies(u.UserName) = New LoginReplyNew With {.UserName = u.UserName, .FirstName = u.FirstName, .LastName = u.LastName, .IsDealer = f(5) = "1", .SystemType = CType(CInt(f(6)), SystemType), .Broker = f(7)}
                If f(5) = "1" Then Dealers.Add(New TelnedorDealer With {.UserName = u.UserName, .FirstName = u.FirstName, .LastName = u.LastName, .PasswordExpiryDate = u.PasswordExpiryDate})
                SetPassword(u.UserName, f(2))
            Case "key"
                Key = f(1)
            Case "contract"
                Dim c As New Contract
                c.ContractName = f(1) : c.Description = f(2) : c.DivContracts = CShort(f(3))
                c.Nominal = Val(f(6)) : c.BookingFee = Val(f(7)) : c.IMR = Val(f(8)) : c.CSMR = Val(f(9)) : c.SSMR = Val(f(10))
                c.VSR = Val(f(11)) : c.NE = Val(f(12)) : c.StrikeInterval = Val(f(13))
                c.SettlementDate = Date.Parse(f(14), Globalization.CultureInfo.InvariantCulture)
                Contracts.Add(c)
                ContractTypes(c.ContractName) = CType(CByte(f(4)), ContractTypes)
                ContractKeys(c.ContractName) = CInt(c.DivContracts)
                DecimalPlaces(c.ContractName) = CShort(f(5))
            Case "mtm"
                MarkToMarkets.Add(New MarkToMarket With {.Contract = f(1), .MarkTo = Val(f(2)), .PreviousClose = Val(f(3)), .Volatility = Val(f(4)), .OpenInterest = Val(f(5))})
            Case "stoploss", "limit"
                ' The two kinds of order have the same fields, in classes of their own.
                Dim list As IList = If(f(0) = "limit", CType(LimitOrders, IList), StoplossOrders)
                Dim o As Object = If(f(0) = "limit", New LimitOrder, CObj(New StoplossOrder))
                o.BuySell = f(2) : o.SAFEXCode = f(3) : o.Qty = CInt(f(4)) : o.Price = CSng(Val(f(5))) : o.SlipPoints = CSng(Val(f(6)))
                o.ReferenceCode = If(f(0) = "limit", "LO", "SL") & (list.Count + 1) : o.EntryDateTime = Date.Now : o.ExpiryDateTime = Date.Today.AddDays(1)
                o.ContractType = ContractTypes(f(1)) : o.Contract = f(1)
                list.Add(o)
            Case "unmatched"
                Dim u As New UnmatchedDeal With {.Seq = UnmatchedDeals.Count + 1, .BuySell = CChar(f(2)), .Principle = f(3), .Qty = CInt(f(4)), .Price = Val(f(5)), .ReportingMember = f(6), .CounterMember = f(7), .Time = Date.Now}
                u.ContractType = ContractTypes(f(1)) : u.Contract = f(1)
                UnmatchedDeals(u.Seq) = u
            Case "deal"
                Dim d As New Deal With {.BuySell = CChar(f(2)), .Principle = f(3), .Qty = CInt(f(4)), .Price = Val(f(5)), .Time = Date.Parse(f(6), Globalization.CultureInfo.InvariantCulture), .SubAcc = "", .Dealer = "", .ReferenceCode = ""}
                d.ContractType = ContractTypes(f(1)) : d.Contract = f(1)
                d.Member = BrokerOf(d.Principle)
                _dealSeq += 1
                d.DealSeq = _dealSeq
                History.Add(d)
            Case "graph"
                Dim g As New Graph With {.Contract = f(1), .Interval = CShort(f(2)), .GraphDate = Date.Parse(f(3), Globalization.CultureInfo.InvariantCulture), .Open = CSng(Val(f(4))), .High = CSng(Val(f(5))), .Low = CSng(Val(f(6))), .Close = CSng(Val(f(7))), .Volume = CInt(f(8))}
                Graphs.Add(g)
            Case "news"
                Dim n As New Alvero.NewsData.ObjectModel.BridgeNews With {.Headline = f(1), .Abstract = f(2), .Body = f(3), .Date = Date.Parse(f(4), Globalization.CultureInfo.InvariantCulture), .ID = Feed.Count + 1}
                Feed.Add(n)
                Return n
            Case "instrument"
                Dim i As Alvero.InstrumentData.ObjectModel.Instrument = If(f(1) = "1", New Alvero.InstrumentData.ObjectModel.CBOTInstrument, CType(New Alvero.InstrumentData.ObjectModel.CurrencyInstrument, Alvero.InstrumentData.ObjectModel.Instrument))
                i.InstrumentName = f(2) : i.Symbol = f(3) : i.Bid = CSng(Val(f(4))) : i.Offer = CSng(Val(f(5))) : i.Last = CSng(Val(f(6))) : i.Hi = CSng(Val(f(7))) : i.Low = CSng(Val(f(8)))
                i.LastTradeTime = Date.Parse(f(9), Globalization.CultureInfo.InvariantCulture)
                ' A quote of a symbol already listed updates it.
                Dim earlier As Alvero.InstrumentData.ObjectModel.Instrument = Feed.OfType(Of Alvero.InstrumentData.ObjectModel.Instrument)().FirstOrDefault(Function(x) x.Symbol = i.Symbol)
                i.ID = If(earlier Is Nothing, Feed.Count + 1, earlier.ID)
                Feed.Remove(CType(earlier, Alvero.Broadcast.IBroadcast))
                Feed.Add(CType(i, Alvero.Broadcast.IBroadcast))
                Return i
            Case "quote"
                ' A wholesale currency future quote; one of a name already quoted replaces it.
                Dim q As New Alvero.YieldX.Data.CurrencyFutureQuote With {.Name = f(1), .Symbol = f(2), .Exchange = "SAFEX", .CounterParty = f(3), .ExpiryDate = Date.Parse(f(4), Globalization.CultureInfo.InvariantCulture), .Time = Date.Now,
                    .BuyQty = CInt(f(5)), .BuyPrice = Val(f(6)), .SellPrice = Val(f(7)), .SellQty = CInt(f(8)), .LastPrice = Val(f(9)), .Spot = Val(f(10))}
                Quotes.Quotes(q.Name) = q
                Return q
            Case "spotorder"
                Spot.ActiveSpotOrders.Add(New Alvero.Safex.API.SiloCertificateActiveSpotOrder With {.SequenceNumber = CInt(f(1)), .Principal = f(2)})
            Case "spotdeal"
                Spot.SpotDeals.Add(New Alvero.Safex.API.SiloCertificateSpotDeal With {.SequenceNumber = CInt(f(1)), .SpotContractName = f(2), .BuySell = f(3), .Principal = f(4), .Quantity = CInt(f(5)), .DealtPremium = Val(f(6)),
                    .SiloReceiptNumber = f(7), .Symbol = f(8), .GradeCode = f(8).Split(" "c)(0), .SiloLocationCode = f(8).Split(" "c)(2), .CountryOfOrigin = f(8).Split(" "c)(3), .SubAccount = "", .Dealer = "", .ExchangeReference = f(1), .TradeDateTime = Date.Now})
            Case "auction"
                ' A silo auction; one of an id already listed updates it.
                Dim a As New Alvero.YieldX.Data.SiloAuction With {.Id = CInt(f(1)), .Symbol = f(2), .Grade = f(3), .GradeDescription = f(4), .Origin = f(5), .SiloLocation = f(6),
                    .QuantityOnOffer = CInt(f(7)), .QuantityBid = CInt(f(8)), .BestPremium = Val(f(9)), .High = Val(f(10)), .Low = Val(f(11)), .VolumeTraded = Val(f(12))}
                Dim known As Boolean = Auctions.SiloAuctions.RemoveAll(Function(x) x.Id = a.Id) > 0
                Auctions.SiloAuctions.Add(a)
                Return New Alvero.YieldX.Data.SiloAuctionAction With {.MyAction = If(known, Alvero.YieldX.Data.Action.Update, Alvero.YieldX.Data.Action.Create), .AuctionData = a}
            Case "auctionorder"
                Dim o As New Alvero.YieldX.Data.SiloAuctionOrder With {.OrderSequence = CInt(f(1)), .Symbol = f(2), .Grade = f(3), .GradeDescription = f(4), .Origin = f(5), .Location = f(6),
                    .ClientCode = f(7), .SubAccount = "", .Quantity = CInt(f(8)), .AllocatedQuantity = CInt(f(9)), .Premium = Val(f(10)), .EnteredDate = Date.Now}
                Dim known As Boolean = Auctions.SiloAuctionOrders.RemoveAll(Function(x) x.OrderSequence = o.OrderSequence) > 0
                Auctions.SiloAuctionOrders.Add(o)
                Return New Alvero.YieldX.Data.SiloAuctionOrderAction With {.MyAction = If(known, Alvero.YieldX.Data.Action.Update, Alvero.YieldX.Data.Action.Create), .OrderData = o}
            Case "updates"
                Updates.Folder = f(1)
            Case "warning"
                Return New MarketWarningData With {.Warning = f(1)}
            Case "route"
                ' An order routed to the dealers for approval.
                Dim p As New PlaceOrder With {.BS = CChar(f(2)), .SAFEXCode = f(3), .Qty = CInt(f(4)), .Price = CSng(Val(f(5)))}
                p.ContractType = ContractTypes(f(1)) : p.Contract = f(1)
                Return p
            Case "order"
                Dim o As New Order With {.BuySell = CChar(f(2)), .Principle = f(3), .Qty = CInt(f(4)), .Price = Double.Parse(f(5), Globalization.CultureInfo.InvariantCulture)}
                o.Contract = f(1)
                Return o
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The strike an order names that the market lacks (add strike): "future strike C|P" an option of that
    ''' future, "future D strike C|P" a delta, with the future's terms. False when there is nothing to add.
    ''' </summary>
    Public Function AddStrike(ByVal name As String) As Boolean
        Dim parts() As String = name.Split(" "c)
        Dim delta As Boolean = parts.Contains("D")
        Dim future As String = String.Join(" ", parts.Take(Math.Max(0, parts.Length - If(delta, 3, 2))))
        If ContractTypes.ContainsKey(name) OrElse Not ContractTypes.ContainsKey(future) Then Return False
        Dim f As Contract = Contracts.Cast(Of Contract)().First(Function(c) c.ContractName = future)
        Apply(String.Join("|", "contract", name, f.Description, Contracts.Count + 1, CInt(ContractTypes(future)) + If(delta, 3, 1), DecimalPlaces(future), f.Nominal, f.BookingFee, f.IMR, f.CSMR, f.SSMR, f.VSR, f.NE, f.StrikeInterval, f.SettlementDate.ToString("yyyy-MM-dd")))
        Return True
    End Function

    ''' <summary>
    ''' A wholesale order is filled at the quote of its name when its price meets the quote's price on the
    ''' other side (a buy at the offer or above, a sell at the bid or below), and rejected otherwise.
    ''' </summary>
    Public Function Execute(ByVal o As Alvero.YieldX.Data.SingleOrder) As Alvero.YieldX.Data.ExecutionReport
        Dim r As New Alvero.YieldX.Data.ExecutionReport With {.ID = o.ID, .OrderID = o.ID, .Account = o.Account, .Broker = BrokerOf(o.Account), .CounterParty = o.CounterParty, .Trader = o.Account, .Name = o.Name,
            .Side = o.Side, .OrderPrice = o.Price, .OrderQuantity = o.Quantity, .TransactTime = Date.Now, .Status = Alvero.YieldX.Data.OrderStatus.Rejected}
        Dim q As Alvero.YieldX.Data.CurrencyFutureQuote = Nothing
        If Not Quotes.Quotes.TryGetValue(o.Name, q) Then
            r.Text = "No quote for " & o.Name
        ElseIf If(o.Side = Alvero.YieldX.Data.Side.Buy, o.Price < q.SellPrice, o.Price > q.BuyPrice) Then
            r.Text = "The price is off the quote"
        Else
            r.Status = Alvero.YieldX.Data.OrderStatus.Filled
            r.TradePrice = If(o.Side = Alvero.YieldX.Data.Side.Buy, q.SellPrice, q.BuyPrice) : r.TradeQuantity = o.Quantity
        End If
        Return r
    End Function

    ''' <summary>
    ''' A spot deal split: the quantity given goes to a new deal for the principal given (the same one
    ''' when none is), and the deal keeps the rest. Both, as they are now.
    ''' </summary>
    Public Function Split(ByVal s As Alvero.Safex.API.SpotSplitDeal) As List(Of Alvero.Safex.API.SiloCertificateSpotDeal)
        Dim d As Alvero.Safex.API.SiloCertificateSpotDeal = Spot.SpotDeals.First(Function(x) x.SequenceNumber = s.SequenceNumber)
        Dim part As New Alvero.Safex.API.SiloCertificateSpotDeal With {.SequenceNumber = Spot.SpotDeals.Max(Function(x) x.SequenceNumber) + 1, .SpotContractName = d.SpotContractName, .BuySell = d.BuySell,
            .DealtPremium = d.DealtPremium, .SiloReceiptNumber = d.SiloReceiptNumber, .Symbol = d.Symbol, .GradeCode = d.GradeCode, .SiloLocationCode = d.SiloLocationCode, .CountryOfOrigin = d.CountryOfOrigin, .TradeDateTime = d.TradeDateTime, .Quantity = s.Quantity, .Principal = If(s.Principal = "", d.Principal, s.Principal),
            .SubAccount = s.SubAccount, .Dealer = s.Dealer, .UserReference = s.UserReference}
        part.ExchangeReference = CStr(part.SequenceNumber)
        d.Quantity -= s.Quantity
        Spot.SpotDeals.Add(part)
        Return New List(Of Alvero.Safex.API.SiloCertificateSpotDeal) From {d, part}
    End Function

    ''' <summary>A user's or dealer's password, kept plain for the login and encrypted in his record as the program reads it.</summary>
    Public Sub SetPassword(ByVal name As String, ByVal password As String)
        Passwords(name) = password
        Dim encrypted As String = New Ralmedex.Bases.Encryption64().Encrypt(password, Key)
        If Users.Contains(name) Then Users(name).Password = encrypted
        If Dealers.Contains(name) Then Dealers(name).Password = encrypted
    End Sub

    ''' <summary>A user a dealer saved: a new one logs in with the password he was given, through the dealer's broker.</summary>
    Public Sub Save(ByVal u As User, ByVal dealer As String)
        Dim earlier As User = Users(u.UserName)
        If earlier IsNot Nothing Then Users.Remove(u.UserName)
        Users.Add(u)
        For Each a As Account In u.Accounts
            If Not Members.ContainsKey(a.SAFEXCode) Then Members(a.SAFEXCode) = Members.Count + 1
        Next
        If earlier Is Nothing Then
            Replies(u.UserName) = New LoginReplyNew With {.UserName = u.UserName, .FirstName = u.FirstName, .LastName = u.LastName, .SystemType = Replies(dealer).SystemType, .Broker = Replies(dealer).Broker}
            u.PasswordExpiryDate = Date.Today.AddDays(PasswordDays)
            SetPassword(u.UserName, u.Password)
        Else
            u.Password = earlier.Password
        End If
    End Sub

    ''' <summary>The depth of a contract: its resting bids best first, then its offers best first.</summary>
    Public Function GetDepth(ByVal contract As String) As Depth
        Dim d As New Depth
        d.ContractType = ContractTypes(contract)
        d.Contract = contract
        d.DecimalPlaces = DecimalPlaces(contract)
        d.LastTime = "00:00"
        ' The last trade and the day's volume (each trade counted once, on its buying side).
        Dim traded As List(Of Deal) = Deals.Where(Function(x) x.Contract = contract AndAlso x.BuySell = "B"c).ToList()
        If traded.Any() Then
            d.Last = CSng(traded.Last().Price) : d.LastTime = traded.Last().Time.ToString("HH:mm") : d.Volume = traded.Sum(Function(x) x.Qty)
        End If
        Dim bids = Book.Where(Function(o) o.Contract = contract AndAlso o.BuySell = "B"c).OrderByDescending(Function(o) o.Price).ToList()
        Dim offers = Book.Where(Function(o) o.Contract = contract AndAlso o.BuySell = "S"c).OrderBy(Function(o) o.Price).ToList()
        For Each o As Order In bids
            d.BidPrices.Add(o.Price) : d.BidQtys.Add(o.Qty) : d.BidPrinciples.Add(o.Principle)
        Next
        For Each o As Order In offers
            d.OfferPrices.Add(o.Price) : d.OfferQtys.Add(o.Qty) : d.OfferPrinciples.Add(o.Principle)
        Next
        If bids.Any() Then
            d.Bid = CSng(bids(0).Price)
            d.BidQty = CShort(bids.Where(Function(o) o.Price = bids(0).Price).Sum(Function(o) o.Qty))
        End If
        If offers.Any() Then
            d.Offer = CSng(offers(0).Price)
            d.OfferQty = CShort(offers.Where(Function(o) o.Price = offers(0).Price).Sum(Function(o) o.Qty))
        End If
        Return d
    End Function

    ''' <summary>Numbers a new order and makes it active, with its reference the number and its member the account's broker.</summary>
    Public Sub Accept(ByVal o As Order)
        _seq += 1
        o.ContractType = ContractTypes(o.Contract)
        o.Member = BrokerOf(o.Principle)
        o.Seq = _seq : o.ReferenceCode = CStr(_seq) : o.State = "A"c
        o.OrigQty = o.Qty : o.OrderPrice = o.Price
        o.OrderDate = Date.Today.ToString("yyyy-MM-dd") : o.OrderTime = Date.Now.ToString("HH:mm:ss")
    End Sub

    ''' <summary>
    ''' Trades an accepted order against the opposite orders its price meets, best price first, at
    ''' their prices; what is left of it rests. Each trade gives a deal to both sides.
    ''' </summary>
    Public Function Match(ByVal o As Order) As List(Of Deal)
        Dim done As New List(Of Deal)
        Dim opposite = Book.Where(Function(r) r.Contract = o.Contract AndAlso r.BuySell <> o.BuySell AndAlso If(o.BuySell = "B"c, r.Price <= o.Price, r.Price >= o.Price))
        For Each r As Order In If(o.BuySell = "B"c, opposite.OrderBy(Function(x) x.Price), opposite.OrderByDescending(Function(x) x.Price)).ToList()
            If o.Qty = 0 Then Exit For
            Dim qty As Integer = Math.Min(o.Qty, r.Qty)
            done.Add(Trade(o, qty, r.Price))
            done.Add(Trade(r, qty, r.Price))
            If r.Qty = 0 Then Book.Remove(r) : r.State = "D"c
        Next
        If o.Qty > 0 Then Book.Add(o) Else o.State = "D"c
        Return done
    End Function

    Private Function Trade(ByVal o As Order, ByVal qty As Integer, ByVal price As Double) As Deal
        o.Qty -= qty
        Dim d As New Deal With {.Seq = o.Seq, .SubAcc = "", .Dealer = "", .Principle = o.Principle, .Member = o.Member, .BuySell = o.BuySell, .Qty = qty, .Price = price, .Time = Date.Now, .ReferenceCode = o.ReferenceCode}
        d.ContractType = o.ContractType : d.Contract = o.Contract
        Record(d)
        Return d
    End Function

    ''' <summary>Numbers a new deal, keeps it and counts it in its account's position.</summary>
    Private Sub Record(ByVal d As Deal)
        _dealSeq += 1
        d.DealSeq = _dealSeq
        Deals.Add(d)
        Count(d, d.Qty)
    End Sub

    ''' <summary>Counts a quantity of a deal (less when negative) as bought or sold in its account's position.</summary>
    Private Sub Count(ByVal d As Deal, ByVal qty As Integer)
        Count(GetPosition(d.Principle, d.Contract), d.BuySell, qty)
    End Sub

    Private Sub Count(ByVal p As Position, ByVal buySell As Char, ByVal qty As Integer)
        If buySell = "B"c Then p.Bought += qty Else p.Sold += qty
        p.ClosePos = p.OpenPos + p.Bought - p.Sold
    End Sub

    ''' <summary>Exercises options of a position: they leave it as if sold (bought back when short). Nothing for more than it holds.</summary>
    Public Function Exercise(ByVal principle As String, ByVal contract As String, ByVal qty As Integer) As Position
        Dim p As Position = GetPosition(principle, contract)
        If qty <= 0 OrElse qty > Math.Abs(p.ClosePos) Then Return Nothing
        Count(p, If(p.ClosePos > 0, "S"c, "B"c), qty)
        Return p
    End Function

    ''' <summary>
    ''' Assigns a deal to the account, sub-account and price asked for. Less than its quantity is
    ''' split off into a new deal; the whole of it changes in place. Returns the deal assigned.
    ''' </summary>
    Public Function Assign(ByVal d As Deal, ByVal a As AssignDeal) As Deal
        Count(d, -a.Qty)
        If a.Qty = d.Qty Then
            d.Principle = a.Principle : d.SubAcc = a.SubAccount : d.Price = a.Price
            Count(d, a.Qty)
            Return d
        End If
        d.Qty -= a.Qty
        Dim part As New Deal With {.Seq = d.Seq, .Dealer = d.Dealer, .Member = d.Member, .BuySell = d.BuySell, .Time = Date.Now, .ReferenceCode = d.ReferenceCode, .ExchangeRef = d.ExchangeRef, .Principle = a.Principle, .SubAcc = a.SubAccount, .Qty = a.Qty, .Price = a.Price}
        part.ContractType = d.ContractType : part.Contract = d.Contract
        Record(part)
        Return part
    End Function

    ''' <summary>
    ''' Adds deals of one account into the first: it takes their whole quantity at their average
    ''' price and the others go. Nothing when fewer than two are given.
    ''' </summary>
    Public Function Add(ByVal added As List(Of Deal)) As AddDeals
        If added.Count < 2 Then Return Nothing
        Dim total As Integer = added.Sum(Function(d) d.Qty)
        Dim reply As New AddDeals With {.Price = added.Sum(Function(d) d.Qty * d.Price) / total}
        reply.SeqNrs.AddRange(added.Select(Function(d) d.DealSeq))
        added(0).Qty = total : added(0).Price = reply.Price
        For Each d As Deal In added.Skip(1)
            Deals.Remove(d)
        Next
        Return reply
    End Function

    Public Function GetPosition(ByVal principle As String, ByVal contract As String) As Position
        Dim p As Position = Positions.FirstOrDefault(Function(x) x.Principle = principle AndAlso x.Contract = contract)
        If p Is Nothing Then
            p = New Position With {.Principle = principle}
            p.ContractType = ContractTypes(contract) : p.Contract = contract
            Positions.Add(p)
        End If
        Return p
    End Function

    ''' <summary>The broker of the user who holds an account: the member of its orders and deals.</summary>
    Private Function BrokerOf(ByVal account As String) As String
        Return Replies(Users.GetUserForSAFEX(account).UserName).Broker
    End Function

    ''' <summary>Whether a user sees an account: his own, or any for a dealer.</summary>
    Public Function Sees(ByVal user As String, ByVal account As String) As Boolean
        Return Replies(user).IsDealer OrElse Users.GetUserForSAFEX(account) Is Users(user)
    End Function

    ''' <summary>The mark-to-market prices, with today's best bid and offer and the volume traded.</summary>
    Public Function GetMarkToMarkets() As MarkToMarkets
        For Each m As MarkToMarket In MarkToMarkets
            Dim d As Depth = GetDepth(m.Contract)
            m.LastBid = d.Bid : m.LastOffer = d.Offer
            m.DaysVolume = d.Volume
        Next
        Return MarkToMarkets
    End Function

    Public Function GetDepths() As Dictionary(Of String, Depth)
        Dim all As New Dictionary(Of String, Depth)
        For Each c As Contract In Contracts
            all(c.ContractName) = GetDepth(c.ContractName)
        Next
        Return all
    End Function

End Class
