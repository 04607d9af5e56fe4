''' <summary>
''' Plain result container of public fields; its three arrays stay Nothing until a caller fills
''' them.
''' </summary>
Public Class FinalMargin
    Public PRE(), UnadjustedNRE(), AdjustedNRE() As Double
    Public TotalSSM As Double
    Public MarginBeforeOffset As Double
    Public Margin As Double
    Public Slack As Double
    Public Benefit As Double
    Public NoOffsetMargins As Double
    Public MarginNREPosition As Integer
End Class
