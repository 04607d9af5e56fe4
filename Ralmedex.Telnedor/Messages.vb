''' <summary>
''' An order that was rejected, by the exchange or by the dealer.
''' </summary>
<Serializable()> Public Class FailedOrder
    Public BS As String
    Public Contract As String
    Public SAFEXCode As String
    Public Qty As Integer
    Public FailReason As String
End Class

''' <summary>
''' Splits a deal (NewSeq 0) or assigns part of it to another principal.
''' </summary>
<Serializable()> Public Class AssignDeal
    Public DealSeq As Long
    Public NewSeq As Long
    Public Dealer As String
    Public ExchangeRef As String
    Public Principle As String
    Public SubAccount As String
    Public Price As Double
    Public Qty As Integer
End Class

''' <summary>
''' Assigns a deal to another member.
''' </summary>
<Serializable()> Public Class AssignDealMember
    Public BuySell As Char
    Public Dtype As Char
    Public Contract As String
    Public Dealer As String
    Public FaxNum As String
    Public Member As String
    Public NewMember As String
    Public Principle As String
    Public RefCode As String
    Public SubAccount As String
    Public DealSeq As Long
    Public Price As Double
    Public Qty As Integer
    Public ShtLine As Integer
    Public Volatility As Integer
    Public Time As Date
End Class

''' <summary>
''' Deals merged into the first of SeqNrs, at Price.
''' </summary>
<Serializable()> Public Class AddDeals
    Public SeqNrs As New List(Of Long)
    Public Price As Double
End Class

<Serializable()> Public Class AddDealsAccount
End Class

<Serializable()> Public Class ChatMessage
End Class

<Serializable()> Public Class ChatMessages
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList
End Class

<Serializable()> Public Class MarketWarningData
    Public Warning As String
End Class
