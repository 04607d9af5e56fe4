''' <summary>
''' Bundles a new order's symbol, exchange, price, quantity, side, order type, account and order id
''' as plain read/write properties with no checks. Nothing here stops a zero quantity or an empty
''' symbol, so any validation must happen outside this object. Unlike PlaceOrder, it does not
''' inherit ContractBase: it names the instrument by Symbol plus an Exchange value, and it gives
''' side and order type as BuySell and OrderType values rather than characters.
''' </summary>
<Serializable> Public Class InsertOrder

    Private _symbol As String
    Public Property Symbol() As String
        Get
            Return _symbol
        End Get
        Set(ByVal Value As String)
            _symbol = Value
        End Set
    End Property

    Private _exchange As Exchange
    Public Property Exchange() As Exchange
        Get
            Return _exchange
        End Get
        Set(ByVal Value As Exchange)
            _exchange = Value
        End Set
    End Property

    Private _price As Double
    Public Property Price() As Double
        Get
            Return _price
        End Get
        Set(ByVal Value As Double)
            _price = Value
        End Set
    End Property

    Private _qty As Int32
    Public Property Quantity() As Int32
        Get
            Return _qty
        End Get
        Set(ByVal Value As Int32)
            _qty = Value
        End Set
    End Property

    Private _bs As BuySell
    Public Property BuySell() As BuySell
        Get
            Return _bs
        End Get
        Set(ByVal Value As BuySell)
            _bs = Value
        End Set
    End Property

    Private _ordertype As OrderType
    Public Property OrderType() As OrderType
        Get
            Return _ordertype
        End Get
        Set(ByVal Value As OrderType)
            _ordertype = Value
        End Set
    End Property

    Private _account As String
    Public Property Account() As String
        Get
            Return _account
        End Get
        Set(ByVal Value As String)
            _account = Value
        End Set
    End Property

    Private _orderid As String
    Public Property OrderID() As String
        Get
            Return _orderid
        End Get
        Set(ByVal Value As String)
            _orderid = Value
        End Set
    End Property

End Class
