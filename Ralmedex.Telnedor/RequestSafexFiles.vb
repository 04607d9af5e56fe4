''' <summary>
''' An empty class, so only the type of an instance carries meaning.
''' </summary>
Public Class RequestSafexFiles
End Class
