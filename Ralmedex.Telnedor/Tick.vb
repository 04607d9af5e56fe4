Imports System
''' <summary>
''' Holds one price and volume for a contract at TickDate; no behaviour.
''' </summary>
<Serializable()> _
Public Class Tick
    Public Contract As String
    Public TickDate As Date
    Public Price As Double
    Public Volume As Integer
End Class
