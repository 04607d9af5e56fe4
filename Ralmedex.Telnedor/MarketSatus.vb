' Wraps one ExchangeStatus; a new instance holds 0, which names no status.
Option Strict On
Imports System

<Serializable()> Public Class MarketSatus
	Public Status As ExchangeStatus
End Class
