''' <summary>
''' Carries a numbered message with its text, a user and an error flag.
''' </summary>
Public Class InfoMessage
    Public Number As Integer
    Public InfoError As Boolean
    Public Message As String
    Public User As String
End Class
