''' <summary>
''' Pairs a code string with its message text, both as public fields.
''' </summary>
Public Class ErrorMessage
	Public Code As String
    Public Message As String
End Class
