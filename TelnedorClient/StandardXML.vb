Imports System.Xml.Serialization

Namespace StandardXML

    ''' <summary>
    ''' A bank's margin report: the member, its clients and their contracts.
    ''' </summary>
    <XmlRoot("StandardBankReport")> Public Class StandardBankReport
        Public Member As Member
    End Class

    Public Class Member
        <XmlAttribute()> Public [Date] As String
        <XmlArrayItem("Client")> Public Clients As Client()
    End Class

    Public Class Client
        Public Principle As String
        Public Summary As Summary
        <XmlArrayItem("Contract")> Public Contracts As Contract()
    End Class

    Public Class Summary
        Public TotalMargin As Double
    End Class

    Public Class Contract
        Public FullName As String
        Public Month As String
        Public Year As String
        Public Product As String
        Public CarriedForward As CarriedForward
    End Class

    Public Class CarriedForward
        Public Number As Integer
    End Class

End Namespace
