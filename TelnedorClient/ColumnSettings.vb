''' <summary>
''' Serializable record of one field's column layout: its position, width and sort order.
''' </summary>
<Serializable()> _
Public Class ColumnSettings
    Public FieldName As String
    Public VisibleIndex As Integer
    Public Width As Integer
    Public SortOrder As Integer
End Class
