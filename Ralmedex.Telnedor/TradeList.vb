''' <summary>
''' Holds an array of Trade records, Nothing until assigned.
''' </summary>
Public Class TradeList
    Public Trades() As Ralmedex.Telnedor.Trade
End Class
