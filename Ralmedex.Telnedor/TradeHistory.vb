Imports System
Imports System.Collections
<Serializable()> _
Public Class TradeHistory : Implements IComparable
    Public Time As DateTime
    Public Price As Single
    Public Qty As Integer

    ''' <summary>
    ''' Orders by Time only, so Sort on a TradeHistoryList yields chronological order; Price and Qty
    ''' never affect comparison, and a non-TradeHistory argument throws InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim castObj As TradeHistory = CType(obj, TradeHistory)
        Return Me.Time.CompareTo(castObj.Time)
    End Function

End Class

<Serializable()> _
Public Class TradeHistoryList
    Inherits ArrayList
    ''' <summary>
    ''' Symbol belongs to the whole list, not to each entry.
    ''' </summary>
    Public Symbol As String
End Class
