''' <summary>
''' Plain holder of a client's ID, code, cash balance and margin balance.
''' </summary>
Public Class ClientBalances
    Public ID As Integer
    Public Code As String
    Public CashBalance As Double
    Public MarginBalance As Double
End Class
