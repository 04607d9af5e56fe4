''' <summary>
''' Holds a new-order request on a contract: a 32-bit quantity, side and bid type as single
''' characters, a Single price, an account code and a reference code. It keeps PlaceOrder's data but
''' has no volatility, dealer routing, comparison or IsComplete check, so nothing here rejects a
''' zero quantity or blank fields. The contract fields come from ContractBase.
''' </summary>
<Serializable()> Public Class PlaceOrderNew
	Inherits ContractBase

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

    Private _ReferenceCode As String
    Public Property ReferenceCode() As String
        Get
            Return _ReferenceCode
        End Get
        Set(ByVal value As String)
            _ReferenceCode = value
        End Set
    End Property

End Class
