Imports Alvero.Plugins.Interfaces
Imports Alvero.Broadcast
Imports System.IO

Public Class NewsViewer
    Inherits Plugin
    Implements IPluginUpdate, IReceiver

    ''' <summary>
    ''' Delegate handed to the broadcaster in Init, kept in a field so the same instance stays
    ''' referenced while registered.
    ''' </summary>
    Private _BroadcasterDelegate As Broadcaster.OnMsgArrivedDel
    Private _data As DataTable

    ''' <summary>
    ''' True while UpdateData adds and re-sorts items, so selection changes raised by that work do
    ''' not open a news body.
    ''' </summary>
    Private _loading As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.PluginName = "News"
    End Sub

    ''' <summary>
    ''' Broadcaster callback registered in Init; it passes each message straight to UpdateData.
    ''' </summary>
    Private Sub onMsgArrived(ByVal obj As Broadcast.IBroadcast)
        UpdateData(obj)
    End Sub

    ''' <summary>
    ''' The getter builds a new collection holding the single code 204 on every read, and the setter
    ''' discards whatever is assigned.
    ''' </summary>
    Public Property Receivers() As Broadcast.Codes Implements IReceiver.Receivers
        Get
            Dim bc As Broadcast.Codes = New Broadcast.Codes()
            bc.Add(CByte(204))
            Return bc
        End Get
        Set(ByVal Value As Broadcast.Codes)
        End Set
    End Property

    ''' <summary>
    ''' Each incoming message is cast to News, added only if no listed item has the same headline,
    ''' and then the whole list is re-sorted by date, newest first.
    ''' </summary>
    Public Sub UpdateData(ByVal data As Broadcast.IBroadcast) Implements IPluginUpdate.UpdateData
        _loading = True

        Dim n As NewsData.ObjectModel.News = CType(data, NewsData.ObjectModel.News)

        Try
            If (FindRow(n.Headline) Is Nothing) Then
                AddItem(n)
            End If

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.ToString())
        End Try

        SortList("DESC", 2)
        _loading = False

    End Sub

    ''' <summary>
    ''' Splits the control width 60/20/20 across headline, category and date; a width of 500 gives
    ''' columns of 300, 100 and 100.
    ''' </summary>
    Private Sub NewsViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        lv.Columns(0).Width = CInt(Me.Width * 0.6)
        lv.Columns(1).Width = CInt(Me.Width * 0.2)
        lv.Columns(2).Width = CInt(Me.Width * 0.2)
    End Sub

    ''' <summary>
    ''' Linear scan comparing the headline of the News stored in each item's Tag; the first exact,
    ''' case-sensitive match wins, and Nothing means the headline is new.
    ''' </summary>
    Private Function FindRow(ByVal pKey As String) As ListViewItem
        For Each item As ListViewItem In lv.Items
            Dim n As NewsData.ObjectModel.News = CType(item.Tag, NewsData.ObjectModel.News)
            If (n.Headline = pKey) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The News object rides in Tag so selection and lookup can recover it, and the date text in
    ''' column 2 is what NewsSort later parses back with CDate.
    ''' </summary>
    Private Sub AddItem(ByVal item As NewsData.ObjectModel.News)
        lv.BeginUpdate()
        Dim li As New ListViewItem(item.Headline)
        li.Tag = item
        li.SubItems.Add("Various")
        li.SubItems.Add(item.Date)
        lv.Items.Add(li)
        lv.EndUpdate()
    End Sub

    ''' <summary>
    ''' Subscribes this viewer to the broadcaster and returns its receiver codes and itself so the
    ''' host can route matching messages here.
    ''' </summary>
    Public Function Init() As InitData Implements IPluginUpdate.Init
        _BroadcasterDelegate = New Alvero.Broadcast.Broadcaster.OnMsgArrivedDel(AddressOf onMsgArrived)
        Broadcast.Broadcaster.AddListener(_BroadcasterDelegate)

        Dim x As InitData = New InitData()
        x.Msg = Me.Receivers
        x.Ref = Me
        Return x
    End Function

    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        If (Not (_loading)) Then
            If (lv.SelectedItems.Count > 0) Then
                Dim li As ListViewItem = lv.SelectedItems(0)
                Dim fi As NewsData.ObjectModel.News = CType(li.Tag, NewsData.ObjectModel.News)
                ShowBody(fi)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites one fixed news.html in the startup folder for each selection, then points the
    ''' browser at it.
    ''' </summary>
    Private Sub ShowBody(ByVal news As NewsData.ObjectModel.News)
        Dim htmlPath As String = System.IO.Path.Combine(Application.StartupPath, "news.html")
        If (System.IO.File.Exists(htmlPath)) Then System.IO.File.Delete(htmlPath)
        Dim htmlFile As StreamWriter = System.IO.File.CreateText(htmlPath)

        ' Only the headline is escaped; the body is written as is, so any markup it contains is
        ' rendered.
        htmlFile.Write("<b>" & HtmlText(news.Headline) & "</b><br><br>&nbsp;")
        htmlFile.Write(news.Body)
        htmlFile.Write("<br><br><i>" _
         & news.Date.ToLongDateString() & " " & news.Date.ToLongTimeString & "</i>")

        ' The writer is closed before Navigate so the browser reads the complete file.
        htmlFile.Close()
        AxWebBrowser1.Navigate(Application.StartupPath & "\news.html")
    End Sub

    ''' <summary>
    ''' The ampersand is replaced first so the entities added afterwards are not escaped again; for
    ''' example "a&lt;b&amp;c" becomes "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Private Shared Function HtmlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    Private Sub ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        ' A Static variable keeps one direction for all columns across clicks: the first click
        ' sorts ascending, and each later click flips the direction, even on another column.
        Static ColumnSortOrder As String
        If ColumnSortOrder = "" Then
            ColumnSortOrder = "ASC"
        ElseIf ColumnSortOrder = "DESC" Then
            ColumnSortOrder = "ASC"
        ElseIf ColumnSortOrder = "ASC" Then
            ColumnSortOrder = "DESC"
        End If
        SortList(ColumnSortOrder, e.Column)
    End Sub

    ''' <summary>
    ''' A new comparer is set on every call, so the latest column and direction replace any earlier
    ''' ones.
    ''' </summary>
    Private Sub SortList(ByVal SortType As String, ByVal Column As Integer)
        lv.BeginUpdate()
        lv.ListViewItemSorter = New NewsSort(SortType, Column)
        lv.Sort()
        lv.EndUpdate()
    End Sub

End Class

Public Class NewsSort : Implements System.Collections.IComparer

    Public SortOrder As String
    Public SortColumn As Integer

    ''' <summary>
    ''' Columns 0 and 1 compare as text, column 2 as parsed dates, and any other column as numbers.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim Item1 As ListViewItem = CType(x, ListViewItem)
        Dim Item2 As ListViewItem = CType(y, ListViewItem)

        Dim strCell1 As IComparable
        Dim strCell2 As IComparable

        If SortColumn = 0 Or SortColumn = 1 Then
            strCell1 = CType(Item1.SubItems(SortColumn).Text, String)
            strCell2 = CType(Item2.SubItems(SortColumn).Text, String)
        ElseIf SortColumn = 2 Then
            strCell1 = CDate(Item1.SubItems(SortColumn).Text)
            strCell2 = CDate(Item2.SubItems(SortColumn).Text)
        Else
            strCell1 = CDbl(Item1.SubItems(SortColumn).Text)
            strCell2 = CDbl(Item2.SubItems(SortColumn).Text)
        End If

        ' The direction check ignores case, and any value other than "ASC" sorts descending by
        ' swapping the operands.
        If SortOrder.ToUpper = "ASC" Then
            Return strCell1.CompareTo(strCell2)
        Else
            Return strCell2.CompareTo(strCell1)
        End If
    End Function

    Public Sub New(ByVal pSortOrder As String, ByVal pSortColumn As Integer)
        SortOrder = pSortOrder
        SortColumn = pSortColumn
    End Sub

End Class
