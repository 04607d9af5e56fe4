' Models a stop-loss order and keeps a list of them addressed by reference code. StoplossOrder
' holds the same fields as a limit order, except that entry and expiry times are stored as tick
' counts and converted to and from Date in the properties. Its IsComplete property returns the
' first missing field as a message. StoplossOrders adds lookup, replacement and removal by
' ReferenceCode, each scanning for the first matching order.
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class StoplossOrder : Inherits ContractBase : Implements IComparable

    Private _Qty As Integer
    Private _BuySell As String
    Private _Price As Single
    Private _SAFEXCode As String
    Private _SlipPoints As Single
    ''' <summary>
    ''' Stored as Date.Ticks, so an unset value of 0 reads back as Date.MinValue.
    ''' </summary>
    Private _EntryDateTime As Long
    Private _ExpiryDateTime As Long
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

    ''' <summary>
    ''' New Date(ticks) gives Kind Unspecified, so a Utc or Local Kind set here is lost on the round
    ''' trip while the ticks themselves are kept.
    ''' </summary>
    Public Property ExpiryDateTime() As Date
        Get
            Return New Date(_ExpiryDateTime)
        End Get
        Set(ByVal Value As Date)
            _ExpiryDateTime = Value.Ticks
        End Set
    End Property

    Public Property EntryDateTime() As Date
        Get
            Return New Date(_EntryDateTime)
        End Get
        Set(ByVal Value As Date)
            _EntryDateTime = Value.Ticks
        End Set
    End Property

    ''' <summary>
    ''' Orders by ReferenceCode with culture-sensitive String.CompareTo. A non-StoplossOrder
    ''' argument throws InvalidCastException. A Nothing obj, or a Nothing ReferenceCode on this
    ''' order, throws NullReferenceException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim Stoploss As StoplossOrder

        Stoploss = CType(obj, StoplossOrder)
        Return Me.ReferenceCode.CompareTo(Stoploss.ReferenceCode)
    End Function

    ''' <summary>
    ''' Empty string means complete; otherwise the message of the first failed check. Nothing is 0
    ''' for the Integer Qty and Chr(0) for the Char bid type, so those defaults are what the first
    ''' and fourth checks catch.
    ''' </summary>
    Public ReadOnly Property IsComplete() As String
        Get
            If _Qty = Nothing Then Return "Quantity can not be zero!"
            If IsStringEmpty(_BuySell) Then Return "Buy/Sell can not be empty!"
            If IsStringEmpty(_SAFEXCode) Then Return "You must select an account!"
            If _BidType = Nothing OrElse IsStringEmpty(CStr(_BidType)) Then Return "You must select a bid type!"
            If IsStringEmpty(Contract) Then Return "You must select a contract!"
            Return ""
        End Get
    End Property
End Class

<Serializable()> Public Class StoplossOrders : Inherits ReaderWriterList

    ''' <summary>
    ''' Returns its argument so that adding and using the order can share one expression.
    ''' </summary>
    Public Function Add(ByVal value As StoplossOrder) As StoplossOrder
        MyBase.Add(value)
        Return value
    End Function

    Public Function Contains(ByVal RefCode As String) As Boolean
        Dim i As Integer
        Dim Stoploss As StoplossOrder
        For i = 0 To Count - 1
            Stoploss = CType(MyBase.Item(i), StoplossOrder)
            If Stoploss.ReferenceCode = RefCode Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shadows hides the base Remove overloads through a StoplossOrders reference, leaving removal
    ''' by code only. The first match is removed, and an unknown code is ignored.
    ''' </summary>
    Public Shadows Sub Remove(ByVal RefCode As String)
        Dim i As Integer
        Dim Stoploss As StoplossOrder
        For i = 0 To Count - 1
            Stoploss = CType(MyBase.Item(i), StoplossOrder)
            If Stoploss.ReferenceCode = RefCode Then
                MyBase.Remove(Stoploss)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Get returns Nothing when no order has the code. Set overwrites the first match at its index
    ''' and drops the value when none matches.
    ''' </summary>
    Public Default Property Item(ByVal RefCode As String) As StoplossOrder
        Get
            Dim i As Integer
            Dim Stoploss As StoplossOrder
            For i = 0 To Count - 1
                Stoploss = CType(MyBase.Item(i), StoplossOrder)
                If Stoploss.ReferenceCode = RefCode Then Return Stoploss
            Next
            Return Nothing
        End Get
        Set(ByVal Value As StoplossOrder)
            Dim i As Integer
            Dim Stoploss As StoplossOrder
            For i = 0 To Count - 1
                Stoploss = CType(MyBase.Item(i), StoplossOrder)
                If Stoploss.ReferenceCode = RefCode Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property
End Class
