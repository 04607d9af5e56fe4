Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports DevExpress.XtraGrid


Public Class TCPListViewSort
    Implements IComparer

    Public SortOrder As String
    Public SortColumn As Integer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim lResult As Integer
        Dim value1, value2 As IComparable
        Dim lViewItem1, lViewItem2 As ListViewItem

        Try
            lViewItem1 = CType(x, ListViewItem) 'The values of the ith column comes into the record
            lViewItem2 = CType(y, ListViewItem)


            If SortColumn = 0 Then
                value1 = lViewItem1.SubItems(SortColumn).Text
                value2 = lViewItem2.SubItems(SortColumn).Text


            ElseIf SortColumn = 1 Then
                ' The cell text is parsed as a date using the current culture.
                value1 = CType(CType(lViewItem1.SubItems(SortColumn).Text, Date), IComparable)
                value2 = CType(CType(lViewItem2.SubItems(SortColumn).Text, Date), IComparable)

            ElseIf SortColumn = 2 Then
                value1 = lViewItem1.SubItems(SortColumn).Text
                value2 = lViewItem2.SubItems(SortColumn).Text

            Else
                ' Every column after the third is parsed as Double, so an empty cell counts as
                ' unreadable.
                value1 = CType(CType(lViewItem1.SubItems(SortColumn).Text, Double), IComparable)
                value2 = CType(CType(lViewItem2.SubItems(SortColumn).Text, Double), IComparable)
            End If

            ' Any order other than "asc", in any letter case, sorts descending. A Nothing order
            ' throws and is caught below.
            If SortOrder.ToUpper = "ASC" Then
                lResult = value1.CompareTo(value2)
            Else
                lResult = value2.CompareTo(value1)
            End If

        Catch ex As Exception
            ' Unreadable dates or numbers, a missing subitem, or input that is not a ListViewItem
            ' all end here, so those rows compare as equal.
            lResult = 0

        End Try
        Return lResult
    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub

End Class
