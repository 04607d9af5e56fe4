''' <summary>
''' Plain serializable holders for market data: a Price snapshot per instrument with bid, offer and
''' trade figures, a PriceChange listing changed fields by index with their new values, and a
''' PriceDepth with parallel bid and offer lists.
''' </summary>
<Serializable()> Public Class Price
    Public FutureID As Short
    Public ID As Short
    Public BidPrice As Single
    Public BidQty As Short
    Public OfferPrice As Single
    Public OfferQty As Short
    Public Last As Single
    Public High As Single
    Public Low As Single
    Public Change As Single
    Public Volume As Integer
    Public Volatility As Single
    Public LastHour As Byte
    Public LastMinute As Byte
End Class

<Serializable()> Public Class PriceChange
    Public ID As Short
    Public FieldIndexes() As Byte
    Public FieldValues As ArrayList
End Class

<Serializable()> Public Class PriceDepth
    Public ID As Short
    Public NoOfBids As Byte
    Public NoOfOffers As Byte
    ''' <summary>
    ''' The depth lists start empty rather than Nothing, whereas PriceChange.FieldValues stays
    ''' Nothing until assigned.
    ''' </summary>
    Public BidPrinciples As New ArrayList
    Public BidQtys As New ArrayList
    Public BidPrices As New ArrayList
    Public OfferPrinciples As New ArrayList
    Public OfferQtys As New ArrayList
    Public OfferPrices As New ArrayList
End Class
