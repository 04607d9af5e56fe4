' Named settings, each pairing a String name with a value of any type, kept in a serializable list
' with lookup, replacement and removal by name. Each by-name member scans from index 0, casts
' every element it visits to ApplicationSetting, and acts on the first one whose Name matches, so
' a duplicate added later stays hidden behind the earliest.
Imports System
Imports Bamboo.Prevalence.Collections

<Serializable()> Public Class ApplicationSetting
	Private _Name As String
	Private _Value As Object

	Public Property Name() As String
		Get
			Return _Name
		End Get
		Set(ByVal Value As String)
			_Name = Value
		End Set
	End Property

	Public Property Value() As Object
		Get
			Return _Value
		End Get
		Set(ByVal Value As Object)
			_Value = Value
		End Set
	End Property
End Class

<Serializable()> Public Class ApplicationSettings
    Inherits ReaderWriterList

	''' <summary>
	''' Returns its argument; names are not checked, so duplicates are accepted.
	''' </summary>
	Public Overloads Function Add(ByVal value As ApplicationSetting) As ApplicationSetting
		MyBase.Add(CType(value, Object))
		Return value
	End Function

	Public Overloads Function Contains(ByVal Name As String) As Boolean
		Dim i As Integer
		For i = 0 To Me.Count - 1
			Dim ApplicationSetting As ApplicationSetting = CType(MyBase.Item(i), ApplicationSetting)
			If ApplicationSetting.Name = Name Then
				Return True
			End If
		Next
		Return False
	End Function

	Public Overloads Sub Remove(ByVal Name As String)
		Dim i As Integer
		For i = 0 To Me.Count - 1
			Dim ApplicationSetting As ApplicationSetting = CType(MyBase.Item(i), ApplicationSetting)
			If ApplicationSetting.Name = Name Then
				' Returning right after the removal matters, because the loop bound was fixed
				' before the list shrank.
				MyBase.Remove(ApplicationSetting)
				Return
			End If
		Next
	End Sub

	Default Public Property Item(ByVal Name As String) As ApplicationSetting
		Get
			Dim i As Integer
			For i = 0 To Me.Count - 1
				Dim ApplicationSetting As ApplicationSetting = CType(MyBase.Item(i), ApplicationSetting)
				If ApplicationSetting.Name = Name Then
					Return ApplicationSetting
				End If
			Next
			Return Nothing
		End Get
		Set(ByVal Value As ApplicationSetting)
			' When no setting has the name, the assignment is dropped rather than added.
			Dim i As Integer
			For i = 0 To Me.Count - 1
				Dim ApplicationSetting As ApplicationSetting = CType(MyBase.Item(i), ApplicationSetting)
				If ApplicationSetting.Name = Name Then
					MyBase.Item(i) = Value
					Return
				End If
			Next
		End Set
	End Property
End Class
