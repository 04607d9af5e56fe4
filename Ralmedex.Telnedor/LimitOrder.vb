' Models a pending limit order and keeps a list of them addressed by reference code. LimitOrder
' carries the quantity, side, price, account code, slip points, entry and expiry times, bid type
' and dealer on top of the contract details it inherits. Its IsComplete property reports the first
' missing field as a message for the user. LimitOrders wraps the base list and adds lookup,
' replacement and removal by ReferenceCode, each a linear scan that acts on the first order whose
' code matches.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class LimitOrder : Inherits ContractBase : Implements IComparable

    Private _Qty As Integer
    Private _BuySell As String
    Private _Price As Single
    Private _SAFEXCode As String
    Private _SlipPoints As Single
    Private _EntryDateTime As Date
    Private _ExpiryDateTime As Date
    Private _ReferenceCode As String
    Private _BidType As Char
    Private _Dealer As TelnedorDealer


    Public Property Dealer() As TelnedorDealer
        Get
            Return _Dealer
        End Get
        Set(ByVal value As TelnedorDealer)
            _Dealer = value
        End Set
    End Property

    Public Property ReferenceCode() As String
        Get
            Return _ReferenceCode
        End Get
        Set(ByVal value As String)
            _ReferenceCode = value
        End Set
    End Property

    Public Property BidType() As Char
        Get
            Return _BidType
        End Get
        Set(ByVal Value As Char)
            _BidType = Value
        End Set
    End Property

    Public Property Qty() As Integer
        Get
            Return _Qty
        End Get
        Set(ByVal Value As Integer)
            _Qty = Value
        End Set
    End Property

    Public Property BuySell() As String
        Get
            Return _BuySell
        End Get
        Set(ByVal Value As String)
            _BuySell = Value
        End Set
    End Property

    Public Property Price() As Single
        Get
            Return _Price
        End Get
        Set(ByVal Value As Single)
            _Price = Value
        End Set
    End Property

    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal Value As String)
            _SAFEXCode = Value
        End Set
    End Property

    Public Property SlipPoints() As Single
        Get
            Return _SlipPoints
        End Get
        Set(ByVal Value As Single)
            _SlipPoints = Value
        End Set
    End Property

    Public Property ExpiryDateTime() As Date
        Get
            Return _ExpiryDateTime
        End Get
        Set(ByVal Value As Date)
            _ExpiryDateTime = Value
        End Set
    End Property

    Public Property EntryDateTime() As Date
        Get
            Return _EntryDateTime
        End Get
        Set(ByVal Value As Date)
            _EntryDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Orders by ReferenceCode using String.CompareTo, so sorting is culture-sensitive on the code.
    ''' obj must be a LimitOrder or the cast throws InvalidCastException. A Nothing obj, or a
    ''' Nothing ReferenceCode on this order, ends in NullReferenceException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim Limit As LimitOrder

        Limit = CType(obj, LimitOrder)
        Return Me.ReferenceCode.CompareTo(Limit.ReferenceCode)
    End Function

    ''' <summary>
    ''' Returns an empty string when the order can be placed. Otherwise it returns the message for
    ''' the first failed check in the order listed, so fixing one field may reveal the next message.
    ''' </summary>
    Public ReadOnly Property IsComplete() As String
        Get
            ' Nothing for an Integer is 0, so only a zero quantity is caught here; a negative
            ' quantity passes.
            If _Qty = Nothing Then Return "Quantity can not be zero!"
            If IsStringEmpty(_BuySell) Then Return "Buy/Sell can not be empty!"
            If IsStringEmpty(_SAFEXCode) Then Return "You must select an account!"
            ' Nothing for a Char is Chr(0), the default of an unset bid type. Any other character
            ' is turned into a one-character string for IsStringEmpty to judge.
            If _BidType = Nothing OrElse IsStringEmpty(CStr(_BidType)) Then Return "You must select a bid type!"
            If IsStringEmpty(Contract) Then Return "You must select a contract!"
            Return ""
        End Get
    End Property
End Class

<Serializable()> Public Class LimitOrders : Inherits ReaderWriterList

    ''' <summary>
    ''' Returns the same instance it was given, so a caller can add an order and keep using it in
    ''' one expression.
    ''' </summary>
    Public Function Add(ByVal value As LimitOrder) As LimitOrder
        MyBase.Add(value)
        Return value
    End Function

    ''' <summary>
    ''' A RefCode of Nothing matches an order whose ReferenceCode is empty, since VB's string =
    ''' treats Nothing and "" as equal.
    ''' </summary>
    Public Function Contains(ByVal RefCode As String) As Boolean
        Dim i As Integer
        Dim Limit As LimitOrder
        For i = 0 To Count - 1
            Limit = CType(MyBase.Item(i), LimitOrder)
            If Limit.ReferenceCode = RefCode Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shadows hides every base Remove overload when called through a LimitOrders reference, so
    ''' removal here is by reference code only. Just the first matching order is removed, Exit Sub
    ''' stops the scan before the shortened list is indexed, and an unknown code does nothing.
    ''' </summary>
    Public Shadows Sub Remove(ByVal RefCode As String)
        Dim i As Integer
        Dim Limit As LimitOrder
        For i = 0 To Count - 1
            Limit = CType(MyBase.Item(i), LimitOrder)
            If Limit.ReferenceCode = RefCode Then
                MyBase.Remove(Limit)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Get returns Nothing when no order has the code. Set replaces the first matching entry in
    ''' place, keeping its position; when no order matches, the value is silently dropped rather
    ''' than added.
    ''' </summary>
    Public Default Property Item(ByVal RefCode As String) As LimitOrder
        Get
            Dim i As Integer
            Dim Limit As LimitOrder
            For i = 0 To Count - 1
                Limit = CType(MyBase.Item(i), LimitOrder)
                If Limit.ReferenceCode = RefCode Then Return Limit
            Next
            Return Nothing
        End Get
        Set(ByVal Value As LimitOrder)
            Dim i As Integer
            Dim Limit As LimitOrder
            For i = 0 To Count - 1
                Limit = CType(MyBase.Item(i), LimitOrder)
                If Limit.ReferenceCode = RefCode Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property
End Class
