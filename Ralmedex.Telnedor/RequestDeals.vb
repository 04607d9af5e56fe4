''' <summary>
''' Declares no members, so an instance conveys nothing beyond its type.
''' </summary>
Public Class RequestDeals
End Class
