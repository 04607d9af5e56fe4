' Shows limit orders in a list view, one row per order, with the order's reference code stored in
' the row's Tag as its key. SetData adds a row or updates the matching one, DeleteData and
' DeleteAllOrders remove rows, and adds and updates re-sort the list. The sort direction and
' column are kept in saved settings: LoadLayoutAndSettings sets defaults, and each column click
' flips the direction and writes both back before a new sorter is built. Errors and suspend
' requests are raised as events for the owning code to handle.
Imports Ralmedex.Bases
Imports Alvero.Telnedor.Shared
Imports Ralmedex.Telnedor

Public Class frmLimitOrders
    Inherits Ralmedex.Bases.BaseListViewForm

    Event CloseForm()
    Event OrderFormError(ByVal pError As String)
    Event SuspendLimitOrder(ByVal pRefCode As String)
    ''' <summary>
    ''' Sort direction, "ASC" or "DESC" once assigned. Until then it is Nothing, which VB treats as
    ''' equal to "" in the column-click test.
    ''' </summary>
    Private mSortOrder As String


    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        ' The column order set here fixes the sub-item indexes that AddItem and UpdateItem write
        ' to.
        Me.InitListView()
    End Sub

    Public Sub SetData(ByVal pOrder As LimitOrder)
        Try

            ' An existing row with the same reference code is updated in place, so repeated
            ' SetData calls for one order keep a single row.
            Dim item As ListViewItem = FindRow(pOrder.ReferenceCode)
            If Not (item Is Nothing) Then
                Me.UpdateItem(pOrder, item)
            Else
                Me.AddItem(pOrder)
            End If
        Catch ex As System.Exception
            RaiseEvent OrderFormError(ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Scans the rows in order and returns the first whose Tag equals the key, or Nothing if none
    ''' does.
    ''' </summary>
    Private Function FindRow(ByVal pKey As String) As ListViewItem
        For Each item As ListViewItem In Me.lv.Items
            If item.Tag = pKey Then Return item
        Next
        Return Nothing
    End Function
    Public Sub DeleteData(ByVal pKey As String)
        ' Only DeleteData takes this lock, so concurrent DeleteData calls run one at a time.
        SyncLock Me
            Try
                Me.RemoveItem(pKey)
            Catch ex As Exception
                RaiseEvent OrderFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub
    Public Sub DeleteAllOrders()
        Me.lv.Items.Clear()
    End Sub

    ''' <summary>
    ''' Contract becomes the row text in column 0. The sub-items follow the column order from
    ''' InitListView, from Buy/Sell at index 1 to SAFEXCode under "Principle" at index 6.
    ''' </summary>
    Private Sub AddItem(ByVal item As LimitOrder)
        Me.lv.BeginUpdate()
        Dim lvitem As New ListViewItem(item.Contract)
        lvitem.Tag = item.ReferenceCode
        lvitem.SubItems.Add(item.BuySell)
        lvitem.SubItems.Add(CType(item.Qty, String))
        lvitem.SubItems.Add(CType(item.Price, String))
        lvitem.SubItems.Add(CType(item.SlipPoints, String))
        lvitem.SubItems.Add(item.EntryDateTime.ToLongTimeString)
        lvitem.SubItems.Add(item.SAFEXCode)
        Me.lv.Items.Add(lvitem)
        Me.lv.Sort()
        Me.lv.EndUpdate()
    End Sub
    ''' <summary>
    ''' Column 0 (Contract) is left unchanged. Sub-items 1 to 6 are rewritten by index and must stay
    ''' in step with AddItem.
    ''' </summary>
    Private Sub UpdateItem(ByVal item As LimitOrder, ByVal lvitem As ListViewItem)
        Me.lv.BeginUpdate()
        lvitem.SubItems(1).Text = item.BuySell
        lvitem.SubItems(2).Text = item.Qty.ToString
        lvitem.SubItems(3).Text = item.Price.ToString
        lvitem.SubItems(4).Text = item.SlipPoints.ToString
        lvitem.SubItems(5).Text = item.EntryDateTime.ToLongTimeString
        lvitem.SubItems(6).Text = item.SAFEXCode
        ' The new values can move the row under the current sorter, so the list is sorted again.
        Me.lv.Sort()

        Me.lv.EndUpdate()

    End Sub
    Private Sub RemoveItem(ByVal pKey As String)
        Me.lv.BeginUpdate()
        ' Only the first matching row is removed, and Exit For stops enumerating the collection
        ' once it has changed. An unknown key leaves the list as it was.
        For Each item As ListViewItem In Me.lv.Items
            If item.Tag = pKey Then
                item.Remove()
                Exit For
            End If
        Next
        Me.lv.EndUpdate()
    End Sub

    Private Sub InitListView()
        Dim col As ColumnHeader
        col = New ColumnHeader
        col.Text = "Contract"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Buy/Sell"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Qty"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Price"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Slip"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Time"
        Me.lv.Columns.Add(col)

        col = New ColumnHeader
        col.Text = "Principle"
        Me.lv.Columns.Add(col)

    End Sub

    Private Sub lvOrders_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        Me.lv.BeginUpdate()

        ' Unset or DESC becomes ASC, and ASC becomes DESC. Switching columns still flips the
        ' direction: with DESC saved on column 4, a click on column 2 gives ASC on column 2.
        If Me.mSortOrder = "" Then
            Me.mSortOrder = "ASC"

        ElseIf Me.mSortOrder = "DESC" Then
            Me.mSortOrder = "ASC"
        ElseIf Me.mSortOrder = "ASC" Then
            Me.mSortOrder = "DESC"
        End If
        Me.SaveSetting("SortOrder", mSortOrder)

        Me.SaveSetting("SortColumn", e.Column)

        ' The sorter reads back the values just saved, so the stored settings and the live sort
        ' match.
        Me.lv.ListViewItemSorter = New ListViewSort(CType(Me.GetSetting("SortOrder"), String), CType(Me.GetSetting("SortColumn"), Integer))

        Me.lv.Sort()
        Me.lv.EndUpdate()
    End Sub
    Private Sub mnuSuspendOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSuspendOrder.Click
        Try
            Dim lvitem As ListViewItem
            For Each lvitem In Me.lv.SelectedItems
                ' One event per selected row, carrying its reference code; this handler removes no
                ' rows itself.
                RaiseEvent SuspendLimitOrder(lvitem.Tag)
            Next

        Catch ex As System.Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try

    End Sub
    Private Sub lvOrders_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim p As New Point(e.X, e.Y)
            ' The point is relative to the list view, so the menu opens where the user clicked.
            Me.lv.ContextMenu = Me.cmOrders
            Me.cmOrders.Show(Me.lv, p)
        End If

    End Sub
    Private Sub mnuSuspendAllOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSuspendAllOrders.Click

        Try
            Dim result As DialogResult
            ' Button2 (No) is the default, so pressing Enter does not suspend anything.
            result = MessageBox.Show("Are you sure you want to suspend all orders?", "Warning", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then
                Dim lvitem As ListViewItem
                For Each lvitem In Me.lv.Items
                    RaiseEvent SuspendLimitOrder(lvitem.Tag)
                Next
            End If

        Catch ex As System.Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try

    End Sub


    Private Sub frmLimitOrders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Listeners are notified, but the close is never cancelled.
        RaiseEvent CloseForm()
    End Sub

    Public Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
        'Set the sorts if none exists.
        If Me.GetSetting("SortOrder") = Nothing Then
            Me.SaveSetting("SortOrder", "DESC")
            Me.SaveSetting("SortColumn", 4)
        End If

        Me.mSortOrder = CType(Me.GetSetting("SortOrder"), String)
        Me.lv.ListViewItemSorter = New ListViewSort(Me.mSortOrder, CType(Me.GetSetting("SortColumn"), Integer))

        Me.lv.Sort()
    End Sub
End Class
