' A serializable deal record and a list of such records, filled either with ready SafexDeal
' objects or by copying the fields of a Deal, plus a comparer that orders Deal objects by DealSeq.
' The Deal overload builds a new record on each call, so the list never holds the Deal itself.
Imports System
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class SafexDeal
	Private _Contract As String
	Private _Seq As Long
	Private _Qty As Integer
	Private _Date As Date
	Private _Time As Date
	Private _Price As Double
	Private _ExchangeRef As String
	Private _DealSeq As Long
	Private _SubAcc As String
	Private _BuySell As Char
	Private _Dealer As String
	Private _ReferenceCode As String
	Private _Member As String
	Private _Principle As String

	Public Property Contract() As String
		Get
			Return _Contract
		End Get
		Set(ByVal Value As String)
			_Contract = Value
		End Set
	End Property

	Public Property Seq() As Long
		Get
			Return _Seq
		End Get
		Set(ByVal Value As Long)
			_Seq = Value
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

	Public Property Time() As Date
		Get
			Return _Time
		End Get
		Set(ByVal Value As Date)
			_Time = Value
		End Set
	End Property

	Public Property [Date]() As Date
		Get
			Return _Date
		End Get
		Set(ByVal Value As Date)
			_Date = Value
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

	Public Property ExchangeRef() As String
		Get
			Return _ExchangeRef
		End Get
		Set(ByVal Value As String)
			_ExchangeRef = Value
		End Set
	End Property

	Public Property DealSeq() As Long
		Get
			Return _DealSeq
		End Get
		Set(ByVal Value As Long)
			_DealSeq = Value
		End Set
	End Property

	Public Property SubAcc() As String
		Get
			Return _SubAcc
		End Get
		Set(ByVal Value As String)
			_SubAcc = Value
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

	Public Property Member() As String
		Get
			Return _Member
		End Get
		Set(ByVal Value As String)
			_Member = Value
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
End Class

<Serializable()> Public Class SafexDeals
    Inherits ReaderWriterList

	''' <summary>
	''' Copies each field of dl except Date into a new SafexDeal, appends it and returns that copy,
	''' so later assignments to dl's fields do not reach the list's entry.
	''' </summary>
	Public Overloads Function Add(ByVal dl As Ralmedex.Telnedor.Deal) As SafexDeal
		Dim NewSafexDeal As New SafexDeal
		With NewSafexDeal
			.BuySell = dl.BuySell
			.Contract = dl.Contract
			.Dealer = dl.Dealer
			.DealSeq = dl.DealSeq
			.ExchangeRef = dl.ExchangeRef
			.Member = dl.Member
			.Price = dl.Price
			.Principle = dl.Principle
			.Qty = dl.Qty
			.ReferenceCode = dl.ReferenceCode
			.Seq = dl.Seq
			.SubAcc = dl.SubAcc
			.Time = dl.Time
			' Date is the Time value cut to midnight and is read from the .Time just set above, so
			' Time must be assigned first; a Time of 14:35:10 gives a Date at 00:00:00 on the same
			' day.
			.Date = New DateTime(.Time.Year, .Time.Month, .Time.Day)
		End With
		MyBase.Add(NewSafexDeal)
		Return NewSafexDeal
	End Function

	''' <summary>
	''' Stores the given object itself rather than a copy, so edits made to it after adding show in
	''' the list.
	''' </summary>
	Public Overloads Function Add(ByVal dl As SafexDeal) As SafexDeal
		MyBase.Add(dl)
		Return dl
	End Function
End Class

''' <summary>
''' Sorting with this comparer puts Deal objects in ascending DealSeq order; both arguments must be
''' Deal rather than SafexDeal, or the casts throw InvalidCastException.
''' </summary>
Public Class DealSeqComparer
	Implements IComparer

	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
		Dim v1 As Deal = CType(x, Deal)
		Dim v2 As Deal = CType(y, Deal)
		Return v1.DealSeq.CompareTo(v2.DealSeq)
	End Function
End Class
