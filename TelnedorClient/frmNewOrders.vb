' Shows orders in a list view with one row per order, keyed by the order's sequence number, which
' is stored in the row's Tag. SetData adds a new row or updates an existing one, DeleteData
' removes a single row, and ClearData and DeleteAll empty the list. Adding or updating a row
' re-sorts the list using a sorter built from the saved SortOrder and SortColumn settings. Column
' clicks and LoadLayoutAndSettings set those two settings. Suspend and edit requests are raised as
' events for the owner to act on, and caught exceptions are reported through OrderFormError
' instead of being thrown.
Imports Ralmedex.Bases
Imports Ralmedex.Telnedor
Imports Alvero.Telnedor.Controls
Imports System.Windows.Forms
Imports Infragistics.Win

Public Class frmOrders

#Region " Events "
    Public Event CloseForm()
    Public Event OrderFormError(ByVal pError As String)
    ''' <summary>
    ''' The suspend handlers pass the Seq column's text for pSeq, which Visual Basic converts to
    ''' Integer when the event is raised.
    ''' </summary>
    Public Event SuspendOrder(ByVal pSeq As Integer, ByVal bStoploss As Boolean)
    Public Event EditOrder(ByVal pSeq As Long, ByVal account As String)
#End Region

#Region " Constructor "
    Public Sub New(ByVal pCaption As String)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The caption also controls behaviour: the context menu and both suspend handlers act only
        ' when it equals "Active Orders".
        Me.Text = pCaption

        ' The order in which columns are added here fixes the subitem indexes used elsewhere: 1
        ' Buy/Sell, 2 Qty, 3 Price, 4 Time, 5 Seq and 6 Principle.
        InitListView()
    End Sub
#End Region

#Region " Methods "
    Private Sub InitListView()
        Try
            Dim colheader As ColumnHeader

            '-- Columns
            colheader = New ColumnHeader
            colheader.Text = "Contract"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Buy/Sell"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Qty"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Price"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Time"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Seq"
            lv.Columns.Add(colheader)

            colheader = New ColumnHeader
            colheader.Text = "Principle"
            lv.Columns.Add(colheader)
        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try
    End Sub

    Public Sub SetData(ByVal pOrder As Ralmedex.Telnedor.Order)
        Try
            ' Finds the row by a linear scan over the rows' Tags. An order whose Seq is already
            ' shown is updated in place, and any other order is appended.
            Dim lvitem As ListViewItem = FindRow(pOrder.Seq)

            If Not lvitem Is Nothing Then
                UpdateItem(pOrder, lvitem)
            Else
                AddItem(pOrder)
            End If
        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try
    End Sub

    Private Function FindRow(ByVal pKey As Long) As ListViewItem
        Dim item As ListViewItem
        For Each item In lv.Items
            ' Every row's Tag is set to the order's Seq in AddItem, so CLng recovers the key.
            If CLng(item.Tag) = pKey Then
                Return item
            End If
        Next

        Return Nothing
    End Function

    Public Sub DeleteData(ByVal pKey As Long)
        ' Only this method takes the lock. The other add and clear paths do not take it.
        SyncLock Me
            Try
                Me.RemoveItem(pKey)
            Catch ex As Exception
                RaiseEvent OrderFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    Public Sub DeleteAllOrders()
        lv.Items.Clear()
    End Sub

    Public Sub DeleteAll()
        DeleteAllOrders()
    End Sub

    Private Sub AddItem(ByVal item As Ralmedex.Telnedor.Order)
        lv.BeginUpdate()

        Dim lvitem As New ListViewItem(item.Contract)
        ' The Tag is the row's key for FindRow, RemoveItem and EditOrder.
        lvitem.Tag = item.Seq
        lvitem.SubItems.Add(item.BuySell)
        lvitem.SubItems.Add(item.Qty)
        lvitem.SubItems.Add(item.Price)
        lvitem.SubItems.Add(item.OrderTime)
        lvitem.SubItems.Add(item.Seq)
        lvitem.SubItems.Add(item.Principle)
        lv.Items.Add(lvitem)
        lv.Sort()

        lv.EndUpdate()
    End Sub

    Private Sub UpdateItem(ByVal item As Ralmedex.Telnedor.Order, ByVal lvitem As ListViewItem)
        lv.BeginUpdate()

        ' The Contract text in subitem 0 is not rewritten. Only columns 1 to 6 are refreshed.
        lvitem.SubItems(1).Text = item.BuySell
        lvitem.SubItems(2).Text = item.Qty.ToString
        lvitem.SubItems(3).Text = item.Price.ToString
        lvitem.SubItems(4).Text = item.OrderTime
        lvitem.SubItems(5).Text = item.Seq.ToString
        lvitem.SubItems(6).Text = item.Principle

        lv.Sort()

        lv.EndUpdate()
    End Sub

    Private Sub RemoveItem(ByVal pKey As Long)
        lv.BeginUpdate()

        Dim item As ListViewItem
        For Each item In lv.Items
            If CLng(item.Tag) = pKey Then
                ' Exit For ends the loop right after the removal, so only the first matching row
                ' is removed and the enumeration does not continue over a changed collection.
                item.Remove()
                Exit For
            End If
        Next

        lv.EndUpdate()
    End Sub

    Public Sub ClearData()
        lv.Items.Clear()
    End Sub

    Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lv.ColumnClick
        lv.BeginUpdate()

        ' Static keeps the direction between clicks. It starts empty, so the first click always
        ' gives ASC whatever was saved, the second gives DESC and the third gives ASC again.
        ' Clicking a different column still flips the direction instead of resetting it.
        Static currentsort As String
        If currentsort = "" Then
            currentsort = "ASC"
        ElseIf currentsort = "DESC" Then
            currentsort = "ASC"
        ElseIf currentsort = "ASC" Then
            currentsort = "DESC"
        End If
        MyBase.SaveSetting("SortOrder", currentsort)
        MyBase.SaveSetting("SortColumn", e.Column)

        ' The sorter is rebuilt from the settings that were just saved, so the stored values and
        ' the displayed order stay the same.
        lv.ListViewItemSorter = New ListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()

        lv.EndUpdate()
    End Sub


    Private Sub mnuSuspendOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuspendOrder.Click
        Try
            For Each lvitem As ListViewItem In lv.SelectedItems
                If Me.Text = "Active Orders" Then
                    ' Sends the Seq column text with a False stoploss flag for each selected row.
                    RaiseEvent SuspendOrder(lvitem.SubItems(5).Text, False)
                End If
            Next
        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuEditOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditOrder.Click
        Try
            For Each lvitem As ListViewItem In lv.SelectedItems
                ' Uses the Tag as the sequence number and the Principle column text as the
                ' account.
                RaiseEvent EditOrder(CLng(lvitem.Tag), lvitem.SubItems(6).Text)
            Next
        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try
    End Sub

    Private Sub lv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        Dim p As Point
        If Me.Text = "Active Orders" Then
            If e.Button = MouseButtons.Right Then
                p.X = e.X
                p.Y = e.Y
                ' The menu is attached and shown only on a right-click in an "Active Orders" form.
                lv.ContextMenu = cmOrders
                cmOrders.Show(lv, p)
            End If
        Else
            ' In any other form the menu is detached, so no menu is available there.
            lv.ContextMenu = Nothing
        End If
    End Sub

    Private Sub mnuSuspendAllOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuspendAllOrders.Click
        Try
            Dim msg As DialogResult
            ' Button2 makes No the default answer, so pressing Enter does not suspend anything.
            msg = MessageBox.Show("Are you sure you want to suspend all orders?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If msg = DialogResult.Yes Then
                For Each lvitem As ListViewItem In lv.Items
                    If Me.Text = "Active Orders" Then
                        RaiseEvent SuspendOrder(lvitem.SubItems(5).Text, False)
                    End If
                Next
            End If
        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try
    End Sub

    Private Sub frmNewOrders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The event is raised without setting e.Cancel, so the form still closes.
        RaiseEvent CloseForm()
    End Sub

    Public Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
        ' When no order is stored, the defaults are descending on column 4, the Time column.
        If GetSetting("SortOrder") = Nothing Then
            MyBase.SaveSetting("SortOrder", "DESC")
            MyBase.SaveSetting("SortColumn", 4)
        End If
        lv.ListViewItemSorter = New ListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()
    End Sub

#End Region

End Class
