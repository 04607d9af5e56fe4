' Represents an exchange order record decoded from a binary stream and keeps a collection of them
' keyed by sequence number. Order.Read fills every field from a BinaryReader in one fixed order,
' turning the packed date and time values into strings through CalcDate and CalcTime. Clone builds
' a field-by-field copy that includes the inherited contract details. Orders wraps the base list
' with add, lookup, replace and remove operations that scan for the first order whose Seq matches.
Imports System.IO
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class Order : Inherits ContractBase : Implements IComparable

    ''' <summary>
    ''' Seq is a Long, but Read fills it from a 32-bit integer, so values read from a stream stay
    ''' within Int32 range.
    ''' </summary>
    Private _Seq As Long
    ''' <summary>
    ''' The date and time fields hold text already produced by CalcDate and CalcTime in Read, not
    ''' Date values.
    ''' </summary>
    Private _OrderDate As String
    Private _Member As String
    Private _User As String
    Private _Principle As String
    Private _Dealer As String
    Private _ReferenceCode As String
    Private _SubReferenceCode As String
    Private _BuySell As Char
    Private _Type As Char
    Private _Qty As Integer
    Private _Price As Double
    Private _Spot As Double
    Private _OrderTime As String
    Private _ExpiryTime As String
    Private _OrigQty As Integer
    Private _RateVol As Double
    Private _OrderPrice As Double
    Private _ExchangeRef As String
    Private _State As Char
    Private _Unused As Byte
    Private _ClearingMember As String
    Private _ODRType As Short
    Private _EnterTime As String

    ''' <summary>
    ''' Builds the copy through the public setters, so whatever those setters do runs for the clone
    ''' as it would for a freshly filled order.
    ''' </summary>
    Public Function Clone() As Order
        Dim oClonedItem As New Order

        With oClonedItem
            ' Inherited values are copied only when they differ from Nothing. For strings, VB
            ' treats "" as equal to Nothing, so empty strings are skipped too. For value types,
            ' the type's default is skipped, and the clone keeps its own initial value instead.
            If Group <> Nothing Then .Group = Group
            If SettlementDate <> Nothing Then .SettlementDate = SettlementDate
            If Strike <> Nothing Then .Strike = Strike
            If PutCall <> Nothing Then .PutCall = PutCall
            If ContractType <> Nothing Then .ContractType = ContractType
            If SAFEXName <> Nothing Then .SAFEXName = SAFEXName
            If Contract <> Nothing Then .Contract = Contract
            If UnderlyingName <> Nothing Then .UnderlyingName = UnderlyingName
            If SecondUnderlyingName <> Nothing Then .SecondUnderlyingName = SecondUnderlyingName
            ' Underlying and SecondUnderlying are tested with IsNot, so they are object
            ' references. The clone is handed the same references; no copy of those objects is
            ' made here.
            If Underlying IsNot Nothing Then .Underlying = Underlying
            If SecondUnderlying IsNot Nothing Then .SecondUnderlying = SecondUnderlying

            ' Every Order field is copied unconditionally, including empty or zero values.
            .Seq = _Seq
            .OrderDate = _OrderDate
            .Member = _Member
            .User = _User
            .Principle = _Principle
            .Dealer = _Dealer
            .ReferenceCode = _ReferenceCode
            .SubReferenceCode = _SubReferenceCode
            .BuySell = _BuySell
            .Type = _Type
            .Qty = _Qty
            .Price = _Price
            .Spot = _Spot
            .OrderTime = _OrderTime
            .ExpiryTime = _ExpiryTime
            .OrigQty = _OrigQty
            .RateVol = _RateVol
            .OrderPrice = _OrderPrice
            .ExchangeRef = _ExchangeRef
            .State = _State
            .Unused = _Unused
            .ClearingMember = _ClearingMember
            .ODRType = _ODRType
            .EnterTime = _EnterTime
        End With

        Return oClonedItem
    End Function

    Public Property Seq() As Long
        Get
            Return _Seq
        End Get
        Set(ByVal Value As Long)
            _Seq = Value
        End Set
    End Property

    Public Property OrderDate() As String
        Get
            Return _OrderDate
        End Get
        Set(ByVal Value As String)
            _OrderDate = Value
        End Set
    End Property

    Public Property Member() As String
        Get
            Return _Member
        End Get
        Set(ByVal Value As String)
            _Member = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal Value As String)
            _User = Value
        End Set
    End Property

    Public Property Principle() As String
        Get
            Return _Principle
        End Get
        Set(ByVal Value As String)
            _Principle = Value
        End Set
    End Property

    Public Property Dealer() As String
        Get
            Return _Dealer
        End Get
        Set(ByVal Value As String)
            _Dealer = Value
        End Set
    End Property

    Public Property ReferenceCode() As String
        Get
            Return _ReferenceCode
        End Get
        Set(ByVal Value As String)
            _ReferenceCode = Value
        End Set
    End Property

    Public Property SubReferenceCode() As String
        Get
            Return _SubReferenceCode
        End Get
        Set(ByVal Value As String)
            _SubReferenceCode = Value
        End Set
    End Property

    Public Property BuySell() As Char
        Get
            Return _BuySell
        End Get
        Set(ByVal Value As Char)
            _BuySell = Value
        End Set
    End Property

    Public Property Type() As Char
        Get
            Return _Type
        End Get
        Set(ByVal Value As Char)
            _Type = Value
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

    Public Property Price() As Double
        Get
            Return _Price
        End Get
        Set(ByVal Value As Double)
            _Price = Value
        End Set
    End Property

    Public Property Spot() As Double
        Get
            Return _Spot
        End Get
        Set(ByVal Value As Double)
            _Spot = Value
        End Set
    End Property

    Public Property OrderTime() As String
        Get
            Return _OrderTime
        End Get
        Set(ByVal Value As String)
            _OrderTime = Value
        End Set
    End Property

    Public Property ExpiryTime() As String
        Get
            Return _ExpiryTime
        End Get
        Set(ByVal Value As String)
            _ExpiryTime = Value
        End Set
    End Property

    Public Property OrigQty() As Integer
        Get
            Return _OrigQty
        End Get
        Set(ByVal Value As Integer)
            _OrigQty = Value
        End Set
    End Property

    Public Property RateVol() As Double
        Get
            Return _RateVol
        End Get
        Set(ByVal Value As Double)
            _RateVol = Value
        End Set
    End Property

    Public Property OrderPrice() As Double
        Get
            Return _OrderPrice
        End Get
        Set(ByVal Value As Double)
            _OrderPrice = Value
        End Set
    End Property

    Public Property ExchangeRef() As String
        Get
            Return _ExchangeRef
        End Get
        Set(ByVal Value As String)
            _ExchangeRef = Value
        End Set
    End Property

    Public Property State() As Char
        Get
            Return _State
        End Get
        Set(ByVal Value As Char)
            _State = Value
        End Set
    End Property

    Public Property Unused() As Byte
        Get
            Return _Unused
        End Get
        Set(ByVal Value As Byte)
            _Unused = Value
        End Set
    End Property

    Public Property ClearingMember() As String
        Get
            Return _ClearingMember
        End Get
        Set(ByVal Value As String)
            _ClearingMember = Value
        End Set
    End Property

    Public Property ODRType() As Short
        Get
            Return _ODRType
        End Get
        Set(ByVal Value As Short)
            _ODRType = Value
        End Set
    End Property

    Public Property EnterTime() As String
        Get
            Return _EnterTime
        End Get
        Set(ByVal Value As String)
            _EnterTime = Value
        End Set
    End Property


    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

    End Function

    ''' <summary>
    ''' Always True; no field is checked.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Reads one record and needs the stream positioned at its start. Each read advances the
    ''' stream, so these statements must keep this exact order to stay aligned with the record
    ''' layout. A short stream throws EndOfStreamException partway through, leaving the fields read
    ''' so far already set.
    ''' </summary>
    Public Sub Read(ByVal br As System.IO.BinaryReader)
        Dim mDate As Integer

        With Me
            ' ReadInt32 consumes four bytes, and the value widens into the Long Seq.
            .Seq = br.ReadInt32

            ' The date arrives as an unsigned 16-bit value, 0 to 65535, which always fits an
            ' Integer. It is converted through its text form and then passed to CalcDate for the
            ' OrderDate string.
            mDate = CInt(br.ReadUInt16.ToString)
            .OrderDate = CalcDate(mDate)
            ' The number passed with each ReadSafexString call belongs to the record layout and
            ' must match it for every later field to line up.
            .Member = ReadSafexString(br, 5)
            .User = ReadSafexString(br, 3)
            .Principle = ReadSafexString(br, 5)
            .Dealer = ReadSafexString(br, 3)
            .ReferenceCode = ReadSafexString(br, 9)
            .SubReferenceCode = ReadSafexString(br, 3)
            .SAFEXName = ReadSafexString(br, 19)
            ' ReadChar decodes through the reader's text encoding, so how many bytes it consumes
            ' depends on the encoding the BinaryReader was created with.
            .BuySell = br.ReadChar
            .Type = br.ReadChar
            .Qty = br.ReadInt32
            .Price = br.ReadDouble
            .Spot = br.ReadDouble
            ' Each time field is four raw bytes handed to CalcTime together with today's date, so
            ' the result depends on the day Read runs, not on OrderDate.
            .OrderTime = CStr(CalcTime(Date.Today, br.ReadBytes(4), False))
            .ExpiryTime = CStr(CalcTime(Date.Today, br.ReadBytes(4), False))
            .OrigQty = br.ReadInt32
            .RateVol = br.ReadDouble
            .OrderPrice = br.ReadDouble
            .ExchangeRef = ReadSafexString(br, 9)
            .State = br.ReadChar
            ' The byte is read and kept so that the fields after it stay aligned.
            .Unused = br.ReadByte
            .ClearingMember = ReadSafexString(br, 5)
            .ODRType = br.ReadInt16
            .EnterTime = CStr(CalcTime(Date.Today, br.ReadBytes(4), False))
        End With
    End Sub
End Class

<Serializable()> Public Class Orders : Inherits ReaderWriterList

    ''' <summary>
    ''' If the base Add throws, the exception is passed on to the caller and no order is returned.
    ''' </summary>
    Public Function Add(ByVal value As Order) As Order
        Try
            MyBase.Add(value)
            Return value
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Linear scan that returns False on an empty list.
    ''' </summary>
    Public Function Contains(ByVal Seq As Long) As Boolean
        For i As Integer = 0 To Count - 1
            Dim pos As Order = CType(MyBase.Item(i), Order)
            If pos.Seq = Seq Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes only the first order with this Seq, and Exit Sub stops the loop before the shrunk
    ''' list could be indexed past its end. Overloads keeps the base Remove(object) usable.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Seq As Long)
        For i As Integer = 0 To Count - 1
            Dim pos As Order = CType(MyBase.Item(i), Order)
            If pos.Seq = Seq Then
                MyBase.Remove(pos)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Get returns Nothing when the Seq is absent. Set replaces the first match at the same index
    ''' and ignores a Seq that is not present, so it cannot be used to add.
    ''' </summary>
    Public Default Property Item(ByVal Seq As Long) As Order
        Get
            For i As Integer = 0 To Count - 1
                Dim pos As Order = CType(MyBase.Item(i), Order)
                If pos.Seq = Seq Then Return pos
            Next
            Return Nothing
        End Get
        Set(ByVal value As Order)
            For i As Integer = 0 To Count - 1
                Dim pos As Order = CType(MyBase.Item(i), Order)
                If pos.Seq = Seq Then
                    MyBase.Item(i) = value
                    Exit Property
                End If
            Next
        End Set
    End Property
End Class
