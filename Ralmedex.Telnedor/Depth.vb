''' <summary>
''' Holds market-depth snapshots per contract in three forms, plus a collection of them looked up by
''' contract. Depth is the working form: ReadBST fills its quote lists from a fixed binary record,
''' and InitFromDepthNew copies a DepthNew, whose levels are typed arrays, into Depth's ArrayLists.
''' DepthFix carries the same quote fields but keeps the last-trade time as hour and minute bytes.
''' All three sort by Contract through IComparable, and their IsComplete always returns True. Depths
''' keeps Depth objects in a reader-writer list and finds, replaces and removes them by contract,
''' scanning linearly and acting on the first match.
''' </summary>
<Serializable()> Public Class DepthFix
    Inherits ContractBase
	Implements IComparable

	''' <summary>
	''' Byte, so the count can only be 0 to 255; nothing in DepthFix keeps it in step with the
	''' number of entries in the bid lists.
	''' </summary>
	Private _NoOfBids As Byte
	Public Property NoOfBids() As Byte
		Get
			Return _NoOfBids
		End Get
		Set(ByVal Value As Byte)
			_NoOfBids = Value
		End Set
	End Property

	Private _NoOfOffers As Byte
	Public Property NoOfOffers() As Byte
		Get
			Return _NoOfOffers
		End Get
		Set(ByVal Value As Byte)
			_NoOfOffers = Value
		End Set
    End Property

    ''' <summary>
    ''' Each list starts empty, and its entries are untyped Objects. The setter stores the caller's
    ''' list itself rather than a copy, so a change made through either reference is seen by both.
    ''' </summary>
    Private _BidPrinciples As New ArrayList
    Public Property BidPrinciples() As ArrayList
        Get
            Return _BidPrinciples
        End Get
        Set(ByVal Value As ArrayList)
            _BidPrinciples = Value
        End Set
    End Property

    Private _BidQtys As New ArrayList
    Public Property BidQtys() As ArrayList
        Get
            Return _BidQtys
        End Get
        Set(ByVal Value As ArrayList)
            _BidQtys = Value
        End Set
    End Property

    Private _BidPrices As New ArrayList
    Public Property BidPrices() As ArrayList
        Get
            Return _BidPrices
        End Get
        Set(ByVal Value As ArrayList)
            _BidPrices = Value
        End Set
    End Property

    Private _OfferPrinciples As New ArrayList
    Public Property OfferPrinciples() As ArrayList
        Get
            Return _OfferPrinciples
        End Get
        Set(ByVal Value As ArrayList)
            _OfferPrinciples = Value
        End Set
    End Property

    Private _OfferQtys As New ArrayList
    Public Property OfferQtys() As ArrayList
        Get
            Return _OfferQtys
        End Get
        Set(ByVal Value As ArrayList)
            _OfferQtys = Value
        End Set
    End Property

    Private _OfferPrices As New ArrayList
    Public Property OfferPrices() As ArrayList
        Get
            Return _OfferPrices
        End Get
        Set(ByVal Value As ArrayList)
            _OfferPrices = Value
        End Set
    End Property

    Private _Bid As Single
	Public Property Bid() As Single
		Get
			Return _Bid
		End Get
		Set(ByVal Value As Single)
			_Bid = Value
		End Set
	End Property

	Private _BidQty As Int16
	Public Property BidQty() As Int16
		Get
			Return _BidQty
		End Get
		Set(ByVal Value As Int16)
			_BidQty = Value
		End Set
	End Property

	Private _Offer As Single
	Public Property Offer() As Single
		Get
			Return _Offer
		End Get
		Set(ByVal Value As Single)
			_Offer = Value
		End Set
	End Property

	Private _OfferQty As Int16
	Public Property OfferQty() As Int16
		Get
			Return _OfferQty
		End Get
		Set(ByVal Value As Int16)
			_OfferQty = Value
		End Set
	End Property

	Private _Last As Single
	Public Property Last() As Single
		Get
			Return _Last
		End Get
		Set(ByVal Value As Single)
			_Last = Value
		End Set
	End Property

	''' <summary>
	''' The hour and minute are separate bytes here, while Depth and DepthNew keep the last-trade
	''' time as one LastTime string.
	''' </summary>
	Private _LastHour As Byte
	Public Property LastHour() As Byte
		Get
			Return _LastHour
		End Get
		Set(ByVal Value As Byte)
			_LastHour = Value
		End Set
	End Property

	Private _LastMinute As Byte
	Public Property LastMinute() As Byte
		Get
			Return _LastMinute
		End Get
		Set(ByVal Value As Byte)
			_LastMinute = Value
		End Set
	End Property

	Private _High As Single
	Public Property High() As Single
		Get
			Return _High
		End Get
		Set(ByVal Value As Single)
			_High = Value
		End Set
	End Property

	Private _Low As Single
	Public Property Low() As Single
		Get
			Return _Low
		End Get
		Set(ByVal Value As Single)
			_Low = Value
		End Set
	End Property

	Private _Volume As Integer
	Public Property Volume() As Integer
		Get
			Return _Volume
		End Get
		Set(ByVal Value As Integer)
			_Volume = Value
		End Set
	End Property

	Private _Change As Single
	Public Property Change() As Single
		Get
			Return _Change
		End Get
		Set(ByVal Value As Single)
			_Change = Value
		End Set
	End Property

	Private _Volatility As Single
	Public Property Volatility() As Single
		Get
			Return _Volatility
		End Get
		Set(ByVal Value As Single)
			_Volatility = Value
		End Set
	End Property

	Private _Mid As Single
	Public Property Mid() As Single
		Get
			Return _Mid
		End Get
		Set(ByVal Value As Single)
			_Mid = Value
		End Set
	End Property

	Private _DecimalPlaces As Int16
	Public Property DecimalPlaces() As Int16
		Get
			Return _DecimalPlaces
		End Get
		Set(ByVal Value As Int16)
			_DecimalPlaces = Value
		End Set
	End Property

	''' <summary>
	''' Casts the argument to DepthFix, so any other type raises InvalidCastException, and Nothing
	''' fails when its Contract is read. Otherwise the result is the Contract comparison, which puts
	''' sorted snapshots in contract order.
	''' </summary>
	Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
		Dim TelnedorCT As DepthFix = CType(obj, DepthFix)
		Return Contract.CompareTo(TelnedorCT.Contract)
	End Function

    ''' <summary>
    ''' Always True; no field is examined.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property

End Class

''' <summary>
''' Snapshot for one contract, with the last-trade time as text. It can be filled in two ways:
''' ReadBST reads it from a binary stream, and InitFromDepthNew copies it from a DepthNew.
''' </summary>
<Serializable()> Public Class Depth
    Inherits ContractBase
    Implements IComparable

    ''' <summary>
    ''' Only InitFromDepthNew sets the level counts, and it takes them from array lengths. ReadBST
    ''' leaves them as they were, so after a binary read the list counts are the ones that match the
    ''' data.
    ''' </summary>
    Private _NoOfBids As Byte
	Public Property NoOfBids() As Byte
		Get
			Return _NoOfBids
		End Get
		Set(ByVal Value As Byte)
			_NoOfBids = Value
		End Set
	End Property

	Private _NoOfOffers As Byte
	Public Property NoOfOffers() As Byte
		Get
			Return _NoOfOffers
		End Get
		Set(ByVal Value As Byte)
			_NoOfOffers = Value
		End Set
    End Property

    ''' <summary>
    ''' ReadBST fills these lists in pairs. BidQtys and BidPrices end with the same count and share
    ''' index. BidPrinciples keeps only non-empty entries, so it can be shorter. The offer lists
    ''' follow the same rule.
    ''' </summary>
    Private _BidPrinciples As New ArrayList
    Public Property BidPrinciples() As ArrayList
        Get
            Return _BidPrinciples
        End Get
        Set(ByVal Value As ArrayList)
            _BidPrinciples = Value
        End Set
    End Property

    Private _BidQtys As New ArrayList
    Public Property BidQtys() As ArrayList
        Get
            Return _BidQtys
        End Get
        Set(ByVal Value As ArrayList)
            _BidQtys = Value
        End Set
    End Property

    Private _BidPrices As New ArrayList
    Public Property BidPrices() As ArrayList
        Get
            Return _BidPrices
        End Get
        Set(ByVal Value As ArrayList)
            _BidPrices = Value
        End Set
    End Property

    Private _OfferPrinciples As New ArrayList
    Public Property OfferPrinciples() As ArrayList
        Get
            Return _OfferPrinciples
        End Get
        Set(ByVal Value As ArrayList)
            _OfferPrinciples = Value
        End Set
    End Property

    Private _OfferQtys As New ArrayList
    Public Property OfferQtys() As ArrayList
        Get
            Return _OfferQtys
        End Get
        Set(ByVal Value As ArrayList)
            _OfferQtys = Value
        End Set
    End Property

    Private _OfferPrices As New ArrayList
    Public Property OfferPrices() As ArrayList
        Get
            Return _OfferPrices
        End Get
        Set(ByVal Value As ArrayList)
            _OfferPrices = Value
        End Set
    End Property

    Private _Bid As Single
	Public Property Bid() As Single
		Get
			Return _Bid
		End Get
		Set(ByVal Value As Single)
			_Bid = Value
		End Set
	End Property

	Private _BidQty As Int16
	Public Property BidQty() As Int16
		Get
			Return _BidQty
		End Get
		Set(ByVal Value As Int16)
			_BidQty = Value
		End Set
	End Property

	Private _Offer As Single
	Public Property Offer() As Single
		Get
			Return _Offer
		End Get
		Set(ByVal Value As Single)
			_Offer = Value
		End Set
	End Property

	Private _OfferQty As Int16
	Public Property OfferQty() As Int16
		Get
			Return _OfferQty
		End Get
		Set(ByVal Value As Int16)
			_OfferQty = Value
		End Set
	End Property

	Private _Last As Single
	Public Property Last() As Single
		Get
			Return _Last
		End Get
		Set(ByVal Value As Single)
			_Last = Value
		End Set
	End Property

    ''' <summary>
    ''' Free text copied from DepthNew; no format is enforced, and ToString prints it as is.
    ''' </summary>
    Private _LastTime As String
    Public Property LastTime() As String
        Get
            Return _LastTime
        End Get
        Set(ByVal Value As String)
            _LastTime = Value
        End Set
    End Property

    Private _High As Single
	Public Property High() As Single
		Get
			Return _High
		End Get
		Set(ByVal Value As Single)
			_High = Value
		End Set
	End Property

	Private _Low As Single
	Public Property Low() As Single
		Get
			Return _Low
		End Get
		Set(ByVal Value As Single)
			_Low = Value
		End Set
	End Property

	Private _Volume As Integer
	Public Property Volume() As Integer
		Get
			Return _Volume
		End Get
		Set(ByVal Value As Integer)
			_Volume = Value
		End Set
	End Property

	Private _Change As Single
	Public Property Change() As Single
		Get
			Return _Change
		End Get
		Set(ByVal Value As Single)
			_Change = Value
		End Set
	End Property

	Private _Volatility As Single
	Public Property Volatility() As Single
		Get
			Return _Volatility
		End Get
		Set(ByVal Value As Single)
			_Volatility = Value
		End Set
	End Property

	Private _Mid As Single
	Public Property Mid() As Single
		Get
			Return _Mid
		End Get
		Set(ByVal Value As Single)
			_Mid = Value
		End Set
	End Property

	Private _DecimalPlaces As Int16
	Public Property DecimalPlaces() As Int16
		Get
			Return _DecimalPlaces
		End Get
		Set(ByVal Value As Int16)
			_DecimalPlaces = Value
		End Set
	End Property

    ''' <summary>
    ''' Builds "Contract LastTime Last type=ContractType" with single spaces between the parts. A
    ''' Nothing LastTime joins as an empty string, which leaves two spaces in a row.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Contract & " " & _LastTime & " " & _Last.ToString & " type=" & ContractType.ToString
    End Function

	''' <summary>
	''' Uses the same contract ordering as DepthFix; the argument must be a Depth.
	''' </summary>
	Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
		Dim TelnedorCT As Depth = CType(obj, Depth)
		Return Contract.CompareTo(TelnedorCT.Contract)
	End Function

    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Reads one record in a fixed order. It reads a 19-long name field, then nine Int32 bid
    ''' quantities and nine Double bid prices, then the same two blocks for offers. Nine 5-long bid
    ''' principle fields and nine offer principle fields follow, and a closing Int16 gives the
    ''' decimal places. Every slot is read even when it is not kept, so the reader moves past the
    ''' whole record. Only SAFEXName, the six lists and DecimalPlaces change.
    ''' </summary>
    Public Sub ReadBST(ByVal br As System.IO.BinaryReader)
        ' Trim removes leading and trailing spaces left in the fixed-length name field.
        Me.SAFEXName = Helper.ReadSafexString(br, 19).Trim
        ' The lists are cleared rather than replaced, so a repeated read does not append to the
        ' previous record. A list handed in through a setter is emptied for its other holders as
        ' well.
        Me.BidQtys.Clear()
        Me.BidPrices.Clear()
        Me.BidPrinciples.Clear()
        Me.OfferQtys.Clear()
        Me.OfferPrices.Clear()
        Me.OfferPrinciples.Clear()

        Dim index As Integer
        ' x counts the bid slots with a positive quantity, and that count later decides how many
        ' prices are kept.
        Dim x As Integer = 0
        For index = 0 To 8
            Dim i As Int32 = br.ReadInt32
            Dim qty As Int32 = i

            ' Zero and negative quantities are dropped. For example, the quantities 200, 50, 0, 0,
            ' 0, 0, 0, 0, 0 give BidQtys {200, 50} and x = 2.
            If qty > 0 Then
                Me.BidQtys.Add(qty)
                x += 1
            End If
        Next

        For index = 0 To 8
            Dim price As Double = br.ReadDouble

            ' Prices are kept by slot position: the first x slots are added, and the rest are read
            ' and discarded. With x = 2 from the example, slots 0 and 1 are kept and slots 2 to 8
            ' are skipped.
            If index < x Then
                Me.BidPrices.Add(price)
            End If
        Next

        ' x is reset so the offer side counts only its own levels. Without the reset, the bid
        ' count would add to the offer count and extra offer prices would be kept.
        x = 0
        For index = 0 To 8
            Dim i As Int32 = br.ReadInt32
            Dim qty As Int32 = i

            If qty > 0 Then
                Me.OfferQtys.Add(qty)
                x += 1
            End If
        Next

        For index = 0 To 8
            Dim price As Double = br.ReadDouble

            ' Same rule as for bid prices, using the offer count.
            If index < x Then
                Me.OfferPrices.Add(price)
            End If
        Next

        For index = 0 To 8
            Dim principle As String = Helper.ReadSafexString(br, 5)

            ' Empty principle fields are skipped wherever they occur, so the kept principles are
            ' packed together and need not line up by slot with the quantities or prices.
            If principle <> "" Then
                Me.BidPrinciples.Add(principle)
            End If
        Next

        For index = 0 To 8
            Dim principle As String = Helper.ReadSafexString(br, 5)

            If principle <> "" Then
                Me.OfferPrinciples.Add(principle)
            End If
        Next

        ' DecimalPlaces is the last field of the record, so it must be read after both principle
        ' blocks.
        Me.DecimalPlaces = br.ReadInt16
    End Sub

    ''' <summary>
    ''' The arrays are copied into new ArrayLists, so later changes to the message's arrays do not
    ''' reach this Depth.
    ''' </summary>
    Public Sub InitFromDepthNew(ByVal msg As DepthNew)

        With Me
            .Bid = msg.Bid
            ' The bid lists and NoOfBids change only when BidPrices is present; otherwise the
            ' existing bid data stays. In that case BidPrinciples and BidQtys must be non-null
            ' too, because New ArrayList rejects Nothing with ArgumentNullException.
            If msg.BidPrices IsNot Nothing Then
                .BidPrices = New ArrayList(msg.BidPrices)
                .BidPrinciples = New ArrayList(msg.BidPrinciples)
                .BidQtys = New ArrayList(msg.BidQtys)
                ' The count comes from the price array length, not from msg.NoOfBids, and a length
                ' above 255 does not fit in a Byte.
                .NoOfBids = CType(msg.BidPrices.Length, Byte)
            End If
            If msg.OfferPrices IsNot Nothing Then
                .OfferPrices = New ArrayList(msg.OfferPrices)
                .OfferPrinciples = New ArrayList(msg.OfferPrinciples)
                .OfferQtys = New ArrayList(msg.OfferQtys)
                .NoOfOffers = CType(msg.OfferPrices.Length, Byte)
            End If
            ' The scalar fields, including the inherited Contract, ContractType and Group, are
            ' copied every time, so a Nothing in the message overwrites the current value.
            .BidQty = msg.BidQty
            .Change = msg.Change
            .ContractType = msg.ContractType
            .Contract = msg.Contract
            .DecimalPlaces = msg.DecimalPlaces
            .Group = msg.Group
            .High = msg.High
            .Last = msg.Last
            .LastTime = msg.LastTime
            .Low = msg.Low
            .Offer = msg.Offer
            .OfferQty = msg.OfferQty
            .Volatility = msg.Volatility
            .Volume = msg.Volume
            .Mid = msg.Mid
        End With
    End Sub


    Public Sub Deserialize(ByVal buf() As Byte)


    End Sub

End Class

''' <summary>
''' Message form of a snapshot that uses typed arrays instead of ArrayLists. Its NoOfBids and
''' NoOfOffers are stored, but InitFromDepthNew derives the counts from the array lengths.
''' </summary>
<Serializable()> Public Class DepthNew
	Inherits ContractBase
    Implements IComparable
    Private _NoOfBids As Byte
    Public Property NoOfBids() As Byte
        Get
            Return _NoOfBids
        End Get
        Set(ByVal value As Byte)
            _NoOfBids = value
        End Set
    End Property

    Private _NoOfOffers As Byte
    Public Property NoOfOffers() As Byte
        Get
            Return _NoOfOffers
        End Get
        Set(ByVal value As Byte)
            _NoOfOffers = value
        End Set
    End Property

    ''' <summary>
    ''' All six arrays start as Nothing. InitFromDepthNew treats BidPrices and OfferPrices as the
    ''' sign that a side is present, and it then reads that side's other two arrays as well.
    ''' </summary>
    Private _BidPrinciples As String()
    Public Property BidPrinciples() As String()
        Get
            Return _BidPrinciples
        End Get
        Set(ByVal value As String())
            _BidPrinciples = value
        End Set
    End Property

    Private _BidQtys As Int32()
    Public Property BidQtys() As Int32()
        Get
            Return _BidQtys
        End Get
        Set(ByVal value As Int32())
            _BidQtys = value
        End Set
    End Property

    Private _BidPrices As Double()
    Public Property BidPrices() As Double()
        Get
            Return _BidPrices
        End Get
        Set(ByVal value As Double())
            _BidPrices = value
        End Set
    End Property

    Private _OfferPrinciples As String()
    Public Property OfferPrinciples() As String()
        Get
            Return _OfferPrinciples
        End Get
        Set(ByVal value As String())
            _OfferPrinciples = value
        End Set
    End Property

    Private _OfferQtys As Int32()
    Public Property OfferQtys() As Int32()
        Get
            Return _OfferQtys
        End Get
        Set(ByVal value As Int32())
            _OfferQtys = value
        End Set
    End Property

    Private _OfferPrices As Double()
    Public Property OfferPrices() As Double()
        Get
            Return _OfferPrices
        End Get
        Set(ByVal value As Double())
            _OfferPrices = value
        End Set
    End Property

    Private _Bid As Single
	Public Property Bid() As Single
		Get
			Return _Bid
		End Get
		Set(ByVal Value As Single)
			_Bid = Value
		End Set
	End Property

	Private _BidQty As Int16
	Public Property BidQty() As Int16
		Get
			Return _BidQty
		End Get
		Set(ByVal Value As Int16)
			_BidQty = Value
		End Set
	End Property

	Private _Offer As Single
	Public Property Offer() As Single
		Get
			Return _Offer
		End Get
		Set(ByVal Value As Single)
			_Offer = Value
		End Set
	End Property

	Private _OfferQty As Int16
	Public Property OfferQty() As Int16
		Get
			Return _OfferQty
		End Get
		Set(ByVal Value As Int16)
			_OfferQty = Value
		End Set
	End Property

	Private _Last As Single
	Public Property Last() As Single
		Get
			Return _Last
		End Get
		Set(ByVal Value As Single)
			_Last = Value
		End Set
	End Property
    Private _LastTime As String
    Public Property LastTime() As String
        Get
            Return _LastTime
        End Get
        Set(ByVal Value As String)
            _LastTime = Value
        End Set
    End Property


    Private _High As Single
	Public Property High() As Single
		Get
			Return _High
		End Get
		Set(ByVal Value As Single)
			_High = Value
		End Set
	End Property

	Private _Low As Single
	Public Property Low() As Single
		Get
			Return _Low
		End Get
		Set(ByVal Value As Single)
			_Low = Value
		End Set
	End Property

	Private _Volume As Integer
	Public Property Volume() As Integer
		Get
			Return _Volume
		End Get
		Set(ByVal Value As Integer)
			_Volume = Value
		End Set
	End Property

	Private _Change As Single
	Public Property Change() As Single
		Get
			Return _Change
		End Get
		Set(ByVal Value As Single)
			_Change = Value
		End Set
	End Property

	Private _Volatility As Single
	Public Property Volatility() As Single
		Get
			Return _Volatility
		End Get
		Set(ByVal Value As Single)
			_Volatility = Value
		End Set
	End Property

	Private _Mid As Single
	Public Property Mid() As Single
		Get
			Return _Mid
		End Get
		Set(ByVal Value As Single)
			_Mid = Value
		End Set
	End Property

	Private _DecimalPlaces As Int16
	Public Property DecimalPlaces() As Int16
		Get
			Return _DecimalPlaces
		End Get
		Set(ByVal Value As Int16)
			_DecimalPlaces = Value
		End Set
	End Property

	''' <summary>
	''' Uses contract ordering; the argument must be a DepthNew.
	''' </summary>
	Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
		Dim TelnedorCT As DepthNew = CType(obj, DepthNew)
		Return Contract.CompareTo(TelnedorCT.Contract)
	End Function

	Public ReadOnly Property IsComplete() As Boolean
		Get
			Return True
		End Get
    End Property


    Public Sub Deserialize(ByVal buf() As Byte)


    End Sub

End Class


''' <summary>
''' Add does no duplicate check, so a second Depth with the same contract is stored but never
''' reached by the contract lookups. The Shadows members replace the base members only when called
''' through a Depths reference.
''' </summary>
<Serializable()> Public Class Depths
	Inherits Bamboo.Prevalence.Collections.ReaderWriterList

	''' <summary>
	''' Returns the same object, so a caller can add it and keep using it in one expression.
	''' </summary>
	Public Shadows Function Add(ByVal value As Depth) As Depth
		MyBase.Add(value)
		Return value
	End Function

	''' <summary>
	''' A linear scan that uses VB string equality on Contract; under that equality Nothing and an
	''' empty string count as equal.
	''' </summary>
	Public Function Contains(ByVal Contract As String) As Boolean
		Dim I As Integer
		Dim CT As Depth
		For I = 0 To Count - 1
			CT = CType(MyBase.Item(I), Depth)
			If CT.Contract = Contract Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' Removes only the first Depth with this contract and does nothing when none matches. Exiting
	''' right after the removal stops the loop from running on over a list that is now one shorter.
	''' </summary>
	Public Shadows Sub Remove(ByVal Contract As String)
		Dim I As Integer
		Dim CT As Depth
		For I = 0 To Count - 1
			CT = CType(MyBase.Item(I), Depth)
			If CT.Contract = Contract Then
				MyBase.Remove(CT)
				Exit Sub
			End If
		Next
	End Sub

	Default Public Shadows Property Item(ByVal Contract As String) As Depth
		Get
			Dim I As Integer
			Dim CT As Depth
			For I = 0 To Count - 1
				CT = CType(MyBase.Item(I), Depth)
				If CT.Contract = Contract Then Return CT
			Next
			' Returns Nothing when no contract matches, so callers must check the result before
			' using it.
			Return Nothing
		End Get
		Set(ByVal Value As Depth)
			' Replaces the first match in place. When no Depth has this contract, the value is not
			' added and the call has no effect.
			Dim I As Integer
			Dim CT As Depth
			For I = 0 To Count - 1
				CT = CType(MyBase.Item(I), Depth)
				If CT.Contract = Contract Then
					MyBase.Item(I) = Value
					Exit Property
				End If
			Next
		End Set
	End Property

	''' <summary>
	''' The depth at a position in the list, for callers that walk it by index.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Depth
		Get
			' The cast raises InvalidCastException if something other than a Depth was stored
			' through a base-class member.
			Return CType(MyBase.Item(index), Depth)
		End Get
	End Property

End Class
