' Provides a check for whether the machine has an internet connection, through the wininet API. It
' also provides three IComparer classes that sort ListView items by one column, each choosing per
' column whether cells compare as text, dates or Double values. Each sorter takes its column and
' direction in its constructor and casts both arguments to ListViewItem. Only ListViewSort catches
' conversion failures; the other two let them propagate out of Compare.
Imports System.Runtime.InteropServices
Module HelperFunctions
    ''' <summary>
    ''' A nonzero return means a connection exists, and the flag bits describing it are written to
    ''' lpSFlags; dwReserved must be passed as 0.
    ''' </summary>
    Declare Ansi Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpSFlags As Integer, ByVal dwReserved As Integer) As Integer
    Declare Ansi Function InternetAutodial Lib "wininet.dll" (ByRef lpSFlags As Integer, _
       ByRef hwndParent As IntPtr) As Boolean


    ''' <summary>
    ''' Distinct single bits, so several can be set together in the flags value and tested one at a
    ''' time with And, e.g. flags And INTERNET_CONNECTION_LAN.
    ''' </summary>
    Public Const INTERNET_CONNECTION_MODEM As Integer = &H1
    Public Const INTERNET_CONNECTION_LAN As Integer = &H2
    Public Const INTERNET_CONNECTION_PROXY As Integer = &H4
    Public Const INTERNET_CONNECTION_MODEM_BUSY As Integer = &H8

    ''' <summary>
    ''' Converts the API's integer result to Boolean and ignores the returned flags; any exception
    ''' from the call, such as the DLL failing to load, is reported as not connected.
    ''' </summary>
    Public Function IsConnectedToInternet() As Boolean
        Dim flags As Integer
        Try
            IsConnectedToInternet = Not (InternetGetConnectedState(flags, 0) = 0)
        Catch ex As Exception
            IsConnectedToInternet = False
        End Try

    End Function
End Module

Public Class ListViewCollection
    Public Data As Object
    Public Index As Integer
    Public Key As String
    Public FilterPos As Integer

    Public Sub New()

    End Sub
End Class


Public Class ListViewSort

    Implements IComparer
    Public SortOrder As String
    Public SortColumn As Integer

    ''' <summary>
    ''' Columns 0, 1 and 6 compare as strings, column 4 as dates and every other column as Double,
    ''' so "9" sorts before "10" numerically though it would sort after it as text.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim lvi1 As ListViewItem = CType(x, ListViewItem)
        Dim lvi2 As ListViewItem = CType(y, ListViewItem)
        Dim data1 As IComparable
        Dim data2 As IComparable
        If SortColumn = 0 Or SortColumn = 1 Or SortColumn = 6 Then
            data1 = lvi1.SubItems(SortColumn).Text
            data2 = lvi2.SubItems(SortColumn).Text
        ElseIf SortColumn = 4 Then
            Try
                data1 = CDate(lvi1.SubItems(SortColumn).Text)
                data2 = CDate(lvi2.SubItems(SortColumn).Text)
            Catch ex As Exception
                ' If either cell fails to parse, the pair compares as equal, so malformed rows
                ' keep no defined position instead of aborting the sort.
                Return 0
            End Try
        Else
            Try
                data1 = CDbl(lvi1.SubItems(SortColumn).Text)
                data2 = CDbl(lvi2.SubItems(SortColumn).Text)
            Catch ex As Exception
                Return 0

            End Try
        End If
        ' The direction test ignores case, so "asc" also sorts ascending; every other value
        ' reverses the operands and sorts descending. SortOrder must not be Nothing, or ToUpper
        ' throws.
        If SortOrder.ToUpper = "ASC" Then
            Return data1.CompareTo(data2)
        Else
            Return data2.CompareTo(data1)

        End If

    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub


End Class

Public Class StoplossSort

    Implements IComparer
    Public SortOrder As String
    Public SortColumn As Integer

    ''' <summary>
    ''' The same scheme as ListViewSort, except that the date column is 5 and a cell that fails
    ''' CDate or CDbl throws out of Compare.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim lvi1 As ListViewItem = CType(x, ListViewItem)
        Dim lvi2 As ListViewItem = CType(y, ListViewItem)
        Dim data1 As IComparable
        Dim data2 As IComparable
        If SortColumn = 0 Or SortColumn = 1 Or SortColumn = 6 Then
            data1 = lvi1.SubItems(SortColumn).Text
            data2 = lvi2.SubItems(SortColumn).Text
        ElseIf SortColumn = 5 Then
            data1 = CDate(lvi1.SubItems(SortColumn).Text)
            data2 = CDate(lvi2.SubItems(SortColumn).Text)
        Else
            data1 = CDbl(lvi1.SubItems(SortColumn).Text)
            data2 = CDbl(lvi2.SubItems(SortColumn).Text)
        End If
        If SortOrder.ToUpper = "ASC" Then
            Return data1.CompareTo(data2)
        Else
            Return data2.CompareTo(data1)

        End If

    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub
End Class

Public Class MTMListViewSort

    Implements IComparer
    Public SortOrder As String
    Public SortColumn As Integer

    ''' <summary>
    ''' Only column 0 compares as text; every other column must parse as Double, or the conversion
    ''' exception propagates.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim lvi1 As ListViewItem = CType(x, ListViewItem)
        Dim lvi2 As ListViewItem = CType(y, ListViewItem)
        Dim data1 As IComparable
        Dim data2 As IComparable
        If SortColumn = 0 Then
            data1 = lvi1.SubItems(SortColumn).Text
            data2 = lvi2.SubItems(SortColumn).Text
        Else
            data1 = CDbl(lvi1.SubItems(SortColumn).Text)
            data2 = CDbl(lvi2.SubItems(SortColumn).Text)
        End If
        If SortOrder.ToUpper = "ASC" Then
            Return data1.CompareTo(data2)
        Else
            Return data2.CompareTo(data1)

        End If

    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub
End Class
