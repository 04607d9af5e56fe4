''' <summary>
''' Serializable pair that holds a setting's name and a value of any type.
''' </summary>
<Serializable()> _
Public Class AppSetting
    Public Name As String
    Public Value As Object
End Class
