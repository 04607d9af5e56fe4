''' <summary>
''' The connection settings of the old settings file, read once and moved into the isolated
''' settings.
''' </summary>
<Serializable()> Public Class Settings
    Public Company As String
    Public IPAddress As String
    Public Port As Integer
    Public UserName As String
End Class

''' <summary>
''' Per-window parameters for opening a window.
''' </summary>
Public Class WindowSettings
    Public Enum eOrderFormTypes
        Active
        Completed
        Suspended
    End Enum
End Class
