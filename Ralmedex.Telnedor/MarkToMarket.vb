Imports Bamboo.Prevalence.Collections

''' <summary>
''' The day's mark for one contract. Marks sort by contract, then by date.
''' </summary>
<Serializable()> Public Class MarkToMarket
    Implements IComparable

    Public Contract As String
    Public CreateDate As Date
    Public MarkTo As Double
    Public MarkPrice As Double
    Public PreviousClose As Double
    Public LastBid As Double
    Public LastOffer As Double
    Public Volatility As Double
    Public DaysVolume As Double
    Public OpenInterest As Double

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim other As MarkToMarket = CType(obj, MarkToMarket)
        Dim cmp As Integer = String.Compare(Me.Contract, other.Contract)
        If cmp = 0 Then cmp = Me.CreateDate.CompareTo(other.CreateDate)
        Return cmp
    End Function

End Class

''' <summary>
''' Marks keyed by contract and create date. The setter only replaces an existing entry.
''' </summary>
<Serializable()> Public Class MarkToMarkets
    Inherits ReaderWriterList

    Public Overloads Function Add(ByVal value As MarkToMarket) As MarkToMarket
        MyBase.Add(value)
        Return value
    End Function

    Public Overloads Function Contains(ByVal contract As String, ByVal createDate As Date) As Boolean
        Return Not Me.Item(contract, createDate) Is Nothing
    End Function

    Default Public Overloads Property Item(ByVal contract As String, ByVal createDate As Date) As MarkToMarket
        Get
            For i As Integer = 0 To Me.Count - 1
                Dim mtm As MarkToMarket = CType(MyBase.Item(i), MarkToMarket)
                If mtm.Contract = contract AndAlso mtm.CreateDate = createDate Then Return mtm
            Next
            Return Nothing
        End Get
        Set(ByVal Value As MarkToMarket)
            For i As Integer = 0 To Me.Count - 1
                Dim mtm As MarkToMarket = CType(MyBase.Item(i), MarkToMarket)
                If mtm.Contract = contract AndAlso mtm.CreateDate = createDate Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

End Class
