''' <summary>
''' Three IComparer implementations for sorting Graph bars: by GraphDate, by the full SortString
''' key, and by the contract-plus-interval key alone. Each one casts both arguments to Graph, so a
''' list holding other objects throws InvalidCastException.
''' </summary>
Public Class GraphDateComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim g1, g2 As Graph
        g1 = CType(x, Graph)
        g2 = CType(y, Graph)
        ' Gives the same order as Graph.CompareTo but skips its type check.
        Return g1.GraphDate.CompareTo(g2.GraphDate)
    End Function
End Class

Public Class GraphComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim g1, g2 As Graph
        g1 = CType(x, Graph)
        g2 = CType(y, Graph)
        Return g1.SortString.CompareTo(g2.SortString)
    End Function
End Class

Public Class GraphContractIntervalComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim g1, g2 As Graph
        g1 = CType(x, Graph)
        g2 = CType(y, Graph)
        Return g1.SortContractIntervalString.CompareTo(g2.SortContractIntervalString)
    End Function
End Class
