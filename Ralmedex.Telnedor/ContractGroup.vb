''' <summary>
''' Plain data holder of public fields with no behaviour. Its arrays PRE, Deltas, AdjustedNRE and
''' UnadjustedNRE are Nothing until a caller assigns them, and every numeric field starts at zero.
''' </summary>
Public Class ContractGroup
    Public GroupName As String
    Public PRE() As Double
    Public MinPRE As Double
    Public MinPREPosition As Integer
    Public MinIMR As Double
    Public CSM As Double
    Public Delta As Double
    Public DeltaPos As Integer
    Public Deltas() As Double
    Public CDM As Double
    Public SDM As Double
    Public SSMR As Double
    Public CSMR As Double
    Public SSM As Integer
    Public After As Double
    Public Benefit As Double
    Public Slack As Double
    Public OffsetPremium As Double
    Public AdjustedNRE(), UnadjustedNRE() As Double
End Class
