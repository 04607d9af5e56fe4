''' <summary>
''' Serializable data shapes for stored settings. They are a named collection type, a name and value
''' pair, and three column layout records. Each of the three records adds fields to the one before:
''' group index in the second, then sort index, filter type and filter string in the third.
''' </summary>
<Serializable()> _
Public Class AppSettings
    Inherits CollectionBase
    Public Name As String
End Class


<Serializable()> _
Public Class AppSetting
    Public Name As String
    ''' <summary>
    ''' Declared as Object, so the stored value can be of any type and a reader must convert it.
    ''' </summary>
    Public Value As Object
End Class

<Serializable()> _
Public Class ColumnSettings
    Public FieldName As String
    Public VisibleIndex As Integer
    Public Width As Integer
    Public SortOrder As Integer

End Class

<Serializable()> _
Public Class NewColumnSettings
    Public FieldName As String
    Public VisibleIndex As Integer
    Public Width As Integer
    Public SortOrder As Integer
    Public GroupIndex As Integer
End Class

<Serializable()> _
Public Class TelnedorColumnSettings
    Public FieldName As String
    Public VisibleIndex As Integer
    Public Width As Integer
    Public GroupIndex As Integer
    Public SortOrder As Integer
    Public SortIndex As Integer
    Public FilterType As Integer
    Public FilterString As String
End Class
