' Message classes that bundle arrays of contracts, deals, positions, orders and other records;
' each array stays Nothing until filled, so readers must check before use.
Option Strict On
Imports System
Imports Bamboo.Prevalence.Collections

Public Class SafexFileMessage
	Public Contracts() As Ralmedex.Telnedor.Contract
	Public MTM() As Ralmedex.Telnedor.MarkToMarket
	Public Deals() As Ralmedex.Telnedor.Deal
	Public Positions() As Ralmedex.Telnedor.Position
	Public Orders() As Ralmedex.Telnedor.Order
	Public YesterdaysPositions() As Ralmedex.Telnedor.Position
	Public YesterdaysDeals() As Ralmedex.Telnedor.Deal
	Public Members() As Ralmedex.Telnedor.Member
	Public Prices() As Ralmedex.Telnedor.DepthNew
	''' <summary>
	''' Three Date fields declared together; each defaults to the minimum Date when unset.
	''' </summary>
	Public StartTime, CloseTime, OfflineTime As Date
	Public Trades() As Ralmedex.Telnedor.Trade
	Public UnmatchedDeals() As Ralmedex.Telnedor.UnmatchedDeal
End Class

Public Class DealFileMessage
	Public Deals() As Ralmedex.Telnedor.Deal
End Class

Public Class RefreshFileMessage
	Public Deals() As Ralmedex.Telnedor.Deal
	Public Positions() As Ralmedex.Telnedor.Position
	Public Orders() As Ralmedex.Telnedor.Order
End Class


''' <summary>
''' Holds only a code string and no other data.
''' </summary>
Public Class Member
	Public Code As String
End Class
