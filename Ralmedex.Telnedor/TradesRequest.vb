Imports System
''' <summary>
''' Holds a contract name and a From date; performs no validation.
''' </summary>
<Serializable()> _
Public Class TradesRequest

    Public Contract As String
    Public From As Date
End Class
