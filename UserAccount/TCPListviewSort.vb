' Orders the rows of a ListView by one column. Columns 0 and 2 compare as text, column 1 as dates
' and every other column as numbers. Compare builds a key for each row, directly or through ToKey,
' then CompareKeys orders the two keys. SortOrder and SortColumn, set by the constructor, are read
' on every comparison.
Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports DevExpress.XtraGrid


Public Class TCPListViewSort
    Implements IComparer

    ''' <summary>
    ''' "ASC" in any letter case sorts ascending, and any other value sorts descending.
    ''' </summary>
    Public SortOrder As String
    Public SortColumn As Integer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim lResult As Integer
        Dim value1, value2 As IComparable
        Dim lViewItem1, lViewItem2 As ListViewItem

        Try
            lViewItem1 = CType(x, ListViewItem) 'The values of the ith column comes into the record
            lViewItem2 = CType(y, ListViewItem)


            ' Text columns use the string's own CompareTo, so "10" sorts before "9".
            If SortColumn = 0 Then
                value1 = lViewItem1.SubItems(SortColumn).Text
                value2 = lViewItem2.SubItems(SortColumn).Text


            ElseIf SortColumn = 1 Then
                value1 = ToKey(lViewItem1, True)
                value2 = ToKey(lViewItem2, True)

            ElseIf SortColumn = 2 Then
                value1 = lViewItem1.SubItems(SortColumn).Text
                value2 = lViewItem2.SubItems(SortColumn).Text

            Else
                value1 = ToKey(lViewItem1, False)
                value2 = ToKey(lViewItem2, False)
            End If

            If SortOrder.ToUpper = "ASC" Then
                lResult = CompareKeys(value1, value2)
            Else
                ' Swapping the arguments reverses the order, so unreadable cells come last in
                ' descending sorts.
                lResult = CompareKeys(value2, value1)
            End If

        Catch ex As Exception
            ' A missing subitem in a text column, or input that is not a ListViewItem
            ' ends here, so those rows compare as equal.
            lResult = 0

        End Try
        Return lResult
    End Function

    ' Unreadable or missing dates and numbers give Nothing, which sorts before any readable value.
    Private Function ToKey(ByVal pItem As ListViewItem, ByVal pIsDate As Boolean) As IComparable
        Try
            ' Text that cannot convert throws here, and that becomes Nothing.
            If pIsDate Then Return CType(CType(pItem.SubItems(SortColumn).Text, Date), IComparable)
            Return CType(CType(pItem.SubItems(SortColumn).Text, Double), IComparable)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function CompareKeys(ByVal pA As IComparable, ByVal pB As IComparable) As Integer
        If pA Is Nothing Then
            If pB Is Nothing Then Return 0
            Return -1
        End If
        If pB Is Nothing Then Return 1
        ' Both keys come from the same branch, so CompareTo sees matching types, for example 2.5
        ' against 10.0 gives -1.
        Return pA.CompareTo(pB)
    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub

End Class
