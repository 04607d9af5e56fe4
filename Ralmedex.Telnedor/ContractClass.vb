''' <summary>
''' Plain data holder with public fields and no behaviour; the NRE array stays Nothing until a
''' caller assigns it.
''' </summary>
Public Class ContractClass
    Public Name As String
    Public NRE() As Double
    Public IMR As Double
    Public Delta As Double
    Public ContractGroup As String
    Public CDM As Double
    Public After As Double
    Public Benefit As Double
    Public Slack As Double
    Public CSMR As Double
    Public CSM As Integer
    Public MinPRE As Double
    Public MinPREPosition As Integer
    Public OffsetPremium As Double
    Public SSMR As Double
End Class
