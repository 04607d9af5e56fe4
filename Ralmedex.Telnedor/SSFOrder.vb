''' <summary>
''' Holds an order with quantity, side character, price, contract, account and reference codes, a
''' sequence number, a stock name and price, a time string, a dealer and a routing flag. Unlike
''' PlaceOrder, it does not inherit ContractBase, so Contract is a plain public field. CompareTo
''' sorts by ReferenceCode in the same way as PlaceOrder.
''' </summary>
<Serializable()> Public Class SSFOrder
    Implements IComparable

    Private _Qty As Int32
    Public Property Qty() As Int32
        Get
            Return _Qty
        End Get
        Set(ByVal value As Int32)
            _Qty = value
        End Set
    End Property

    Private _BS As Char
    Public Property BS() As Char
        Get
            Return _BS
        End Get
        Set(ByVal value As Char)
            _BS = value
        End Set
    End Property

    Private _Price As Single
    Public Property Price() As Single
        Get
            Return _Price
        End Get
        Set(ByVal value As Single)
            _Price = value
        End Set
    End Property

    ''' <summary>
    ''' A public field with no property wrapper, so it can be read or written directly and no setter
    ''' logic can run.
    ''' </summary>
    Public Contract As String

    Private _SAFEXCode As String
    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal value As String)
            _SAFEXCode = value
        End Set
    End Property

    Private _ReferenceCode As String
    Public Property ReferenceCode() As String
        Get
            Return _ReferenceCode
        End Get
        Set(ByVal value As String)
            _ReferenceCode = value
        End Set
    End Property

    'Seq INT3 Sequence No.
    ' Integer - Three bytes
    Public Seq As Int32
    ''' <summary>
    ''' Stock, StockPrice and Time are unchecked public fields, and Time is kept as text rather than
    ''' as a parsed time.
    ''' </summary>
    Public Stock As String
    Public StockPrice As Single
    Public Time As String

    Private _Dealer As TelnedorDealer
    Public Property Dealer() As TelnedorDealer
        Get
            Return _Dealer
        End Get
        Set(ByVal Value As TelnedorDealer)
            _Dealer = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False for every new instance; this class never changes it.
    ''' </summary>
    Private _HasBeenRoutedToDealer As Boolean = False
    Public Property HasBeenRoutedToDealer() As Boolean
        Get
            Return _HasBeenRoutedToDealer
        End Get
        Set(ByVal Value As Boolean)
            _HasBeenRoutedToDealer = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws InvalidCastException for an argument that is not an SSFOrder, and fails on a Nothing
    ''' argument or on a Nothing ReferenceCode in this instance.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim TelnedorPO As SSFOrder = CType(obj, SSFOrder)
        Return ReferenceCode.CompareTo(TelnedorPO.ReferenceCode)
    End Function
End Class
