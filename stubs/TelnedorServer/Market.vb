' Part of the stand-in for the trading server (which cannot be had here): the market it keeps,
' read from its plain data file (TelnedorServer.txt), and the depth it builds from that.

''' <summary>An order resting on the market, as its data file or a typed line gives it.</summary>
Public Class RestingOrder
    Public Contract As String
    Public Side As String
    Public Account As String
    Public Qty As Integer
    Public Price As Decimal
End Class

''' <summary>The users, contracts and resting orders of the stand-in server.</summary>
Public Class Market
    Public ReadOnly Users As New Users
    Public ReadOnly Passwords As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Replies As New Dictionary(Of String, LoginReplyNew)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Contracts As New Contracts
    Public ReadOnly ContractTypes As New Dictionary(Of String, ContractTypes)
    Public ReadOnly DecimalPlaces As New Dictionary(Of String, Short)
    Public ReadOnly Members As New MemberKeys
    Public ReadOnly Book As New List(Of RestingOrder)

    Public Shared Function Load(ByVal file As String) As Market
        Dim m As New Market
        For Each line As String In IO.File.ReadAllLines(file)
            If line.Trim() <> "" AndAlso Not line.StartsWith("#") Then m.Apply(line)
        Next
        Return m
    End Function

    ''' <summary>Takes one record of the data file; returns the contract whose depth it changed.</summary>
    Public Function Apply(ByVal line As String) As String
        Dim f() As String = line.Split("|"c)
        Select Case f(0)
            Case "user"
                Dim u As New User
                u.UserName = f(1) : u.FirstName = f(3) : u.LastName = f(4)
                u.PasswordExpiryDate = Date.Today.AddDays(90)
                For Each code As String In f(8).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim a As New Account
                    a.SAFEXCode = code : a.UserName = u.UserName
                    u.Accounts.Add(a)
                    Members(code) = Members.Count + 1
                Next
                Users.Add(u)
                Passwords(u.UserName) = f(2)
                Replies(u.UserName) = New LoginReplyNew With {.UserName = u.UserName, .FirstName = u.FirstName, .LastName = u.LastName, .IsDealer = f(5) = "1", .SystemType = CType(CInt(f(6)), SystemType), .Broker = f(7)}
            Case "contract"
                Dim c As New Contract
                c.ContractName = f(1) : c.Description = f(2) : c.DivContracts = CShort(f(3))
                c.Nominal = Val(f(6)) : c.BookingFee = Val(f(7)) : c.IMR = Val(f(8)) : c.CSMR = Val(f(9)) : c.SSMR = Val(f(10))
                c.VSR = Val(f(11)) : c.NE = Val(f(12)) : c.StrikeInterval = Val(f(13))
                c.SettlementDate = Date.Parse(f(14), Globalization.CultureInfo.InvariantCulture)
                Contracts.Add(c)
                ContractTypes(c.ContractName) = CType(CByte(f(4)), ContractTypes)
                DecimalPlaces(c.ContractName) = CShort(f(5))
            Case "order"
                Book.Add(New RestingOrder With {.Contract = f(1), .Side = f(2), .Account = f(3), .Qty = CInt(f(4)), .Price = Decimal.Parse(f(5), Globalization.CultureInfo.InvariantCulture)})
                Return f(1)
        End Select
        Return Nothing
    End Function

    ''' <summary>The depth of a contract: its resting bids best first, then its offers best first.</summary>
    Public Function GetDepth(ByVal contract As String) As Depth
        Dim d As New Depth
        d.ContractType = ContractTypes(contract)
        d.Contract = contract
        d.DecimalPlaces = DecimalPlaces(contract)
        d.LastTime = "00:00"
        Dim bids = Book.Where(Function(o) o.Contract = contract AndAlso o.Side = "B").OrderByDescending(Function(o) o.Price)
        Dim offers = Book.Where(Function(o) o.Contract = contract AndAlso o.Side = "S").OrderBy(Function(o) o.Price)
        For Each o As RestingOrder In bids
            d.BidPrices.Add(CDbl(o.Price)) : d.BidQtys.Add(o.Qty) : d.BidPrinciples.Add(o.Account)
        Next
        For Each o As RestingOrder In offers
            d.OfferPrices.Add(CDbl(o.Price)) : d.OfferQtys.Add(o.Qty) : d.OfferPrinciples.Add(o.Account)
        Next
        If bids.Any() Then
            d.Bid = CSng(bids.First().Price)
            d.BidQty = CShort(bids.Where(Function(o) o.Price = bids.First().Price).Sum(Function(o) o.Qty))
        End If
        If offers.Any() Then
            d.Offer = CSng(offers.First().Price)
            d.OfferQty = CShort(offers.Where(Function(o) o.Price = offers.First().Price).Sum(Function(o) o.Qty))
        End If
        Return d
    End Function

    Public Function GetDepths() As Dictionary(Of String, Depth)
        Dim all As New Dictionary(Of String, Depth)
        For Each c As Contract In Contracts
            all(c.ContractName) = GetDepth(c.ContractName)
        Next
        Return all
    End Function

End Class
