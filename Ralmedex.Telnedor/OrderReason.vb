' Serializable reason entry pairing a code with its text, and an ArrayList-based collection for
' these entries that adds no typing, so any object can be stored in it.
Imports System
Imports System.Collections

<Serializable()> Public Class OrderReason
	Private _ReasonCode As String
	Private _Reason As String

	Public Property ReasonCode() As String
		Get
			Return _ReasonCode
		End Get
		Set(ByVal Value As String)
			_ReasonCode = Value
		End Set
	End Property

	Public Property Reason() As String
		Get
			Return _Reason
		End Get
		Set(ByVal Value As String)
			_Reason = Value
		End Set
	End Property
End Class

<Serializable()> Public Class OrderReasons
    Inherits ArrayList
End Class
