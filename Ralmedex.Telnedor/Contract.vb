''' <summary>
''' Contract definition with margin and fee data. Several setters write other fields, so the order
''' in which properties are filled matters.
''' </summary>
<Serializable()> Public Class Contract
    Implements IComparable

    ''' <summary>
    ''' Written directly by the InstNum setter as well as by FutureType, so whichever of the two is
    ''' assigned last decides the value.
    ''' </summary>
    Private _FutureType As ContractTypes
	Public Property FutureType() As ContractTypes
		Get
			Return _FutureType
		End Get
		Set(ByVal Value As ContractTypes)
			_FutureType = Value
		End Set
	End Property

    Private _MarkToMarket As MarkToMarket
    Public Property MarkToMarket() As MarkToMarket
        Get
            ' Created on first read with the ContractName current at that moment. Renaming the
            ' contract later does not update it.
            If _MarkToMarket Is Nothing Then
                _MarkToMarket = New MarkToMarket
                ' When ContractName has not been assigned yet, the new MarkToMarket gets Nothing
                ' as its contract and keeps it until it is replaced.
                _MarkToMarket.Contract = ContractName
            End If
            Return _MarkToMarket
        End Get
        Set(ByVal value As MarkToMarket)
            ' Assigning replaces any instance the getter built. Assigning Nothing makes the next
            ' read build a fresh one from the ContractName current at that read.
            _MarkToMarket = value
        End Set
    End Property

    Private _Depth As Depth
	Public Property Depth() As Depth
		Get
			' Takes the contract type at first read, so set InstNum or FutureType before anything
			' reads Depth.
			If _Depth Is Nothing Then
				' Only ContractType is copied onto the new Depth. It takes nothing else from this
				' contract.
				_Depth = New Depth
				_Depth.ContractType = _FutureType
			End If
			Return _Depth
		End Get
		Set(ByVal Value As Depth)
			' Assigning Nothing makes the next read build a new Depth with the FutureType current
			' at that read.
			_Depth = Value
		End Set
	End Property

	Private _ContractCode As String
    Public Property ContractCode() As String
        Get
            Return _ContractCode
        End Get
        Set(ByVal value As String)
            ' Assigning a code also resets SSMR. For example, "ALSI" gives 3000 and an unlisted
            ' code gives 0. Set SSMR after ContractCode if another value is wanted.
            _ContractCode = value

            ' Matching uses VB string equality, so under Option Compare Binary the code must match
            ' exactly, case included.
            If _ContractCode = "ALSI" Then
                _SSMR = 3000
            ElseIf _ContractCode = "INDI" Then
                _SSMR = 2000
            ElseIf _ContractCode = "WMAZ" Or _ContractCode = "YMAZ" Then
                ' Both codes share one value, and Or evaluates both comparisons even when the
                ' first one already matches.
                _SSMR = 2250
            Else
                ' Nothing also lands here, since VB string comparison treats Nothing like an empty
                ' string, so an unset code gives 0 without an exception.
                _SSMR = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Until assigned, FutOption and PriceRate hold ChrW(0).
    ''' </summary>
    Private _FutOption As Char
    Public Property FutOption() As Char
        Get
            Return _FutOption
        End Get
        Set(ByVal value As Char)
            _FutOption = value
        End Set
    End Property

    Private _ExpiryDate As String
    Public Property ExpiryDate() As String
        Get
            Return _ExpiryDate
        End Get
        Set(ByVal value As String)
            _ExpiryDate = value
        End Set
    End Property

    ''' <summary>
    ''' StrikeRate and StrikePrice are separate fields, and neither setter touches the other.
    ''' </summary>
    Private _StrikeRate As Double
    Public Property StrikeRate() As Double
        Get
            Return _StrikeRate
        End Get
        Set(ByVal value As Double)
            _StrikeRate = value
        End Set
    End Property

	Private _CheckSum As Int16
	Public Property CheckSum() As Int16
		Get
			Return _CheckSum
		End Get
		Set(ByVal Value As Int16)
			_CheckSum = Value
		End Set
	End Property

	Private _Group As String
	Public Property Group() As String
		Get
			Return _Group
		End Get
		Set(ByVal Value As String)
			_Group = Value
		End Set
	End Property

	''' <summary>
	''' Kept apart from ExpiryDate and SettlementDate, since no setter in this class derives one of
	''' them from another.
	''' </summary>
	Private _ExpiryMonthYear As String
	Public Property ExpiryMonthYear() As String
		Get
			Return _ExpiryMonthYear
		End Get
		Set(ByVal Value As String)
			_ExpiryMonthYear = Value
		End Set
	End Property

	''' <summary>
	''' Held as ticks in a Long. Reading rebuilds a Date from them, so the Kind of the assigned Date
	''' is not kept, and an unset value reads as Date.MinValue.
	''' </summary>
	Private _SettlementDate As Long
	Public Property SettlementDate() As Date
		Get
            ' The setter stores ticks taken from a valid Date, so this constructor always receives
            ' a value within the Date range.
            Dim myDate As Date = New Date(_SettlementDate)
            Return myDate
		End Get
		Set(ByVal Value As Date)
			_SettlementDate = Value.Ticks
		End Set
	End Property

	Private _Description As String
	Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(ByVal Value As String)
			_Description = Value
		End Set
	End Property

	Private _Nominal As Double
	Public Property Nominal() As Double
		Get
			Return _Nominal
		End Get
		Set(ByVal Value As Double)
			_Nominal = Value
		End Set
	End Property

	Private _IMR As Double
	Public Property IMR() As Double
		Get
			Return _IMR
		End Get
		Set(ByVal Value As Double)
			_IMR = Value
		End Set
	End Property

	''' <summary>
	''' The fee fields are stored as given. Nothing in this class adds them up or checks their sign.
	''' </summary>
	Private _TransFee As Double
    Public Property TransFee() As Double
        Get
            Return _TransFee
        End Get
        Set(ByVal Value As Double)
            _TransFee = Value
        End Set
    End Property

   Private _BookingFee As Double
    Public Property BookingFee() As Double
        Get
            Return _BookingFee
        End Get
        Set(ByVal Value As Double)
            _BookingFee = Value
        End Set
    End Property

    Private _SuppTransFee As Double
    Public Property SuppTransFee() As Double
        Get
            Return _SuppTransFee
        End Get
        Set(ByVal Value As Double)
            _SuppTransFee = Value
        End Set
    End Property

    Private _SuppContractFee As Double
    Public Property SuppContractFee() As Double
        Get
            Return _SuppContractFee
        End Get
        Set(ByVal Value As Double)
            _SuppContractFee = Value
        End Set
    End Property

    Private _ClearDate As String
    Public Property ClearDate() As String
        Get
            Return _ClearDate
        End Get
        Set(ByVal Value As String)
            _ClearDate = Value
        End Set
    End Property

    Private _StrikePrice As Double
	Public Property StrikePrice() As Double
		Get
			Return _StrikePrice
		End Get
		Set(ByVal Value As Double)
			_StrikePrice = Value
		End Set
	End Property

	Private _StrikeInterval As Double
	Public Property StrikeInterval() As Double
		Get
            ' Stored unrounded but read to two places with banker's rounding, so 0.125 reads as
            ' 0.12.
            Return Math.Round(_StrikeInterval, 2)
		End Get
		Set(ByVal Value As Double)
			' A read-then-write round trip keeps only the rounded value: setting 0.127, reading it
			' back as 0.13 and assigning that leaves 0.13 stored.
			_StrikeInterval = Value
		End Set
	End Property

	Private _DivContracts As Int16
	Public Property DivContracts() As Int16
		Get
			Return _DivContracts
		End Get
		Set(ByVal Value As Int16)
			_DivContracts = Value
		End Set
	End Property

	Private _RateFormat As String
	Public Property RateFormat() As String
		Get
			Return _RateFormat
		End Get
		Set(ByVal Value As String)
			_RateFormat = Value
		End Set
	End Property

	Private _InstNum As Int16
	Public Property InstNum() As Int16
		Get
			Return _InstNum
		End Get
		Set(ByVal Value As Int16)
			' Also overwrites FutureType: 0, 12, 14 and 64 give EquityFuture, and every other
			' number gives Future. Set FutureType after InstNum to override it.
			_InstNum = Value
			' InstNum here calls the getter, which returns the _InstNum just assigned, so both
			' spellings compare the same number. For example, 14 gives EquityFuture and 15 gives
			' Future.
			If _InstNum = 0 Or _
				InstNum = 12 Or _
				_InstNum = 14 Or _
				InstNum = 64 Then
				' Only the field changes here, so a Depth the Depth getter has already built keeps
				' the type it copied at its first read.
				_FutureType = ContractTypes.EquityFuture
			Else
				_FutureType = ContractTypes.Future
			End If
		End Set
	End Property

    Private _ComCode As String
    Public Property ComCode() As String
        Get
            Return _ComCode
        End Get
        Set(ByVal Value As String)
            _ComCode = Value
        End Set
    End Property

    Private _VSR As Double
    Public Property VSR() As Double
        Get
            Return _VSR
        End Get
        Set(ByVal Value As Double)
            _VSR = Value
        End Set
    End Property

    Private _SSMR As Double
    ''' <summary>
    ''' Also written by the ContractCode setter, so SSMR = 500 followed by ContractCode = "INDI"
    ''' reads 2000, while the reverse order reads 500.
    ''' </summary>
    Public Property SSMR() As Double
        Get
            Return _SSMR
        End Get
        Set(ByVal Value As Double)
            _SSMR = Value
        End Set
    End Property

    Private _NE As Double
    Public Property NE() As Double
        Get
            Return _NE
        End Get
        Set(ByVal Value As Double)
            _NE = Value
        End Set
    End Property

    Private _CSMR As Double
    Public Property CSMR() As Double
        Get
            Return _CSMR
        End Get
        Set(ByVal Value As Double)
            _CSMR = Value
        End Set
    End Property

    Private _MaxGap As Double
    Public Property MaxGap() As Double
        Get
            Return _MaxGap
        End Get
        Set(ByVal Value As Double)
            _MaxGap = Value
        End Set
    End Property

    ''' <summary>
    ''' Int16 limits the lot size to 32767, and a larger value cannot be assigned.
    ''' </summary>
    Private _LotSize As Int16
    Public Property LotSize() As Int16
        Get
            Return _LotSize
        End Get
        Set(ByVal Value As Int16)
            _LotSize = Value
        End Set
    End Property

    Private _PriceFormat As String
    Public Property PriceFormat() As String
        Get
            Return _PriceFormat
        End Get
        Set(ByVal Value As String)
            _PriceFormat = Value
        End Set
    End Property

    Private _ContractName As String
    Public Property ContractName() As String
        Get
            Return _ContractName
        End Get
        Set(ByVal Value As String)
            _ContractName = Value
        End Set
    End Property

    Private _PriceRate As Char
    Public Property PriceRate() As Char
        Get
            Return _PriceRate
        End Get
        Set(ByVal Value As Char)
            _PriceRate = Value
        End Set
    End Property

    ''' <summary>
    ''' obj is never read or cast, so Nothing or any type is accepted, and every call returns 0,
    ''' making all contracts compare equal.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim retVal As Integer
        Return retVal
    End Function

    ''' <summary>
    ''' Returns True for any instance, including one with no fields assigned.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
