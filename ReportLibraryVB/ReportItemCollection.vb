' Ordered list of report items, used for both body and header content; it enumerates in insertion
' order and disposes its items on request.
Imports System.Collections

Public Class ReportItemCollection
    Implements IEnumerable, IDisposable

    Protected mItems As New ArrayList
    ''' <summary>
    ''' Every item is disposed; Clear only removes items and does not dispose them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim ri As IReportItem
        For Each ri In Me
            ri.Dispose()
        Next
    End Sub
    Public Sub Add(ByVal Item As IReportItem)
        mItems.Add(Item)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return mItems.Count
        End Get
    End Property
    Default Public ReadOnly Property item(ByVal index As Integer) As IReportItem
        Get
            Return CType(mItems(index), IReportItem)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mItems.GetEnumerator()
    End Function

    Public Sub Clear()
        mItems.Clear()
    End Sub

End Class
