''' <summary>
''' Serializable collection based on CollectionBase that keeps its own Name alongside its items.
''' </summary>
<Serializable()> _
Public Class AppSettings
    Inherits CollectionBase

    Public Name As String
End Class
