''' <summary>
''' Describes an order on a contract: quantity, side and bid type as characters, price, volatility,
''' account code, reference code and dealer routing state. IsComplete checks the required fields in
''' a fixed order and returns the first failure as a message, or an empty string when all of them
''' pass. CompareTo orders instances by ReferenceCode. Dealer and PreviousDealer hold two
''' TelnedorDealer references, and HasBeenRoutedToDealer starts False until a caller sets it.
''' </summary>
<Serializable()> Public Class PlaceOrder
	Inherits ContractBase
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

    ''' <summary>
    ''' A Char left unset holds ChrW(0), not a space or a letter.
    ''' </summary>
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

    Private _Volatility As Single
    Public Property Volatility() As Single
        Get
            Return _Volatility
        End Get
        Set(ByVal value As Single)
            _Volatility = value
        End Set
    End Property

    Private _BidType As Char
    Public Property BidType() As Char
        Get
            Return _BidType
        End Get
        Set(ByVal value As Char)
            _BidType = value
        End Set
    End Property

    Private _SAFEXCode As String
    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal value As String)
            _SAFEXCode = value
        End Set
    End Property

    Private _Dealer As TelnedorDealer
    Public Property Dealer() As TelnedorDealer
        Get
            Return _Dealer
        End Get
        Set(ByVal value As TelnedorDealer)
            _Dealer = value
        End Set
    End Property

    Private _PreviousDealer As TelnedorDealer
    Public Property PreviousDealer() As TelnedorDealer
        Get
            Return _PreviousDealer
        End Get
        Set(ByVal value As TelnedorDealer)
            _PreviousDealer = value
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

    ''' <summary>
    ''' Starts False for every new instance; nothing in this class changes it.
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
    ''' Throws InvalidCastException for an argument that is not a PlaceOrder. It fails when this
    ''' instance's ReferenceCode is Nothing, and it returns a positive value when only the
    ''' argument's ReferenceCode is Nothing.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim TelnedorPO As PlaceOrder = CType(obj, PlaceOrder)
        Return ReferenceCode.CompareTo(TelnedorPO.ReferenceCode)
    End Function

    ' ensure that all the properties are instantiated
    Public ReadOnly Property IsComplete() As String
        Get
            ' The property returns a String, not a Boolean, so callers test for an empty result.
            ' The checks stop at the first failure, so with several fields missing only the
            ' contract message appears.
            If IsStringEmpty(Contract) Then Return "You must select a contract!"
            ' Only zero is rejected; a negative quantity passes. Price, Volatility, Dealer and
            ' ReferenceCode are not checked at all.
            If _Qty = 0 Then Return "Quantity can not be zero!"
            If IsStringEmpty(_BS) Then Return "Buy/Sell can not be empty!"
            If IsStringEmpty(_SAFEXCode) Then Return "You must select an account!"
            If IsStringEmpty(_BidType) Then Return "You must select a bid type!"

            Return ""
        End Get
    End Property

End Class
