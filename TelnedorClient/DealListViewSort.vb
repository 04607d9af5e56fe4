Public Class DealListViewSort
    Implements IComparer

    Public SortOrder As String
    Public SortColumn As Integer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item1, item2 As IComparable

        Dim itemx As System.Windows.Forms.ListViewItem
        Dim itemy As System.Windows.Forms.ListViewItem

        itemx = x
        itemy = y

        ' These indices are tied to the deal list's column layout. Column 4 must parse as a date
        ' and all other unlisted columns as numbers, otherwise CDate or CDbl throws during the
        ' sort.
        If (SortColumn = 0) Or (SortColumn = 1) Or (SortColumn = 5) Or (SortColumn = 7) Or (SortColumn = 8) Or (SortColumn = 9) Then
            'have a string colm
            item1 = itemx.SubItems(SortColumn).Text
            item2 = itemy.SubItems(SortColumn).Text

        ElseIf SortColumn = 4 Then
            'have a date colm
            item1 = CDate(itemx.SubItems(SortColumn).Text)
            item2 = CDate(itemy.SubItems(SortColumn).Text)
        Else
            'have a number colm
            item1 = CDbl(itemx.SubItems(SortColumn).Text)
            item2 = CDbl(itemy.SubItems(SortColumn).Text)
        End If
        ' Any order other than "ASC", in any letter case, sorts descending.
        If SortOrder.ToUpper = "ASC" Then
            Return item1.CompareTo(item2)
        Else
            ' Swapping the operands reverses the order.
            Return item2.CompareTo(item1)
        End If

    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub

End Class
