''' <summary>
''' Carries one MarketWarnings value together with its accompanying message text.
''' </summary>
<Serializable()> Public Class ATSWarning

    Public Msg As MarketWarnings
    Public Message As String

End Class
