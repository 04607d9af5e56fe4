' Shows stop-loss orders in a list view, one row per order, keyed by the order's reference code
' kept in the row Tag. SetData either refreshes a matching row or adds a new one. DeleteData and
' ClearData remove rows. Each add, update or column click re-sorts through the ListViewSort built
' from the saved SortOrder and SortColumn settings, which LoadLayoutAndSettings first installs.
' The context menu does not act on orders itself: it raises SuspendStoplossOrder with each
' reference code, and failures go out as OrderFormError text rather than exceptions.
Imports System.Collections.Generic
Imports Ralmedex.Bases

Imports Ralmedex.Telnedor
Imports Ralmedex.Broadcast
Imports Ralmedex.Telnedor.ObjectModel
Imports TelnedorClient.Shared

Public Class frmStoplossOrders

    ''' <summary>
    ''' InitListView must follow InitializeComponent, because lv only exists once the designer code
    ''' has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitListView()

    End Sub

#Region " Events "

    Public Event CloseForm()
    Public Event OrderFormError(ByVal pError As String)
    ''' <summary>
    ''' Carries the reference code taken from the row Tag; the row stays in the list until the owner
    ''' calls DeleteData.
    ''' </summary>
    Public Event SuspendStoplossOrder(ByVal pRefCode As String)
#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Acts as an upsert. For example, a second call with the same ReferenceCode finds the existing
    ''' row and rewrites its cells instead of adding a duplicate row.
    ''' </summary>
    Public Sub SetData(ByVal pOrder As Ralmedex.Telnedor.StoplossOrder)

        Try

            Dim lvi As ListViewItem = FindRow(pOrder.ReferenceCode)
            If lvi IsNot Nothing Then
                UpdateItem(pOrder, lvi)
            Else
                AddItem(pOrder)
            End If

        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Scans the rows in order and returns the first whose Tag equals the key, or Nothing when no
    ''' row matches.
    ''' </summary>
    Private Function FindRow(ByVal pKey As String) As ListViewItem

        ' find a certain row with a "pKey"

        For Each lvi As ListViewItem In lv.Items
            If lvi.Tag = pKey Then
                Return lvi
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' A key with no matching row leaves the list unchanged and raises no error.
    ''' </summary>
    Public Sub DeleteData(ByVal pKey As String)
        SyncLock Me
            Try
                RemoveItem(pKey)
            Catch ex As Exception
                RaiseEvent OrderFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    Public Sub DeleteAllOrders()
        lv.Items.Clear()
    End Sub

    ''' <summary>
    ''' Cell order must match the columns from InitListView. Contract is the item text at index 0,
    ''' so sub-item indexes 1 to 6 line up with Buy/Sell through Principle.
    ''' </summary>
    Private Sub AddItem(ByVal item As Ralmedex.Telnedor.StoplossOrder)

        lv.BeginUpdate()

        Dim lvi As New ListViewItem(item.Contract)
        lvi.Tag = item.ReferenceCode
        lvi.SubItems.Add(item.BuySell)
        lvi.SubItems.Add(item.Qty)
        lvi.SubItems.Add(item.Price)
        lvi.SubItems.Add(item.SlipPoints)
        lvi.SubItems.Add(item.EntryDateTime.ToLongTimeString)
        lvi.SubItems.Add(item.SAFEXCode)
        lv.Items.Add(lvi)
        lv.Sort()
        lv.EndUpdate()


    End Sub

    ''' <summary>
    ''' Rewrites cells 1 to 6 only. The Contract text and the Tag keep the values from when the row
    ''' was added.
    ''' </summary>
    Private Sub UpdateItem(ByVal item As Ralmedex.Telnedor.StoplossOrder, ByVal lvitem As ListViewItem)
        ' update the row in the listview
        lv.BeginUpdate()

        lvitem.SubItems(1).Text = item.BuySell
        lvitem.SubItems(2).Text = item.Qty.ToString
        lvitem.SubItems(3).Text = item.Price.ToString
        lvitem.SubItems(4).Text = item.SlipPoints.ToString
        lvitem.SubItems(5).Text = item.EntryDateTime.ToLongTimeString
        lvitem.SubItems(6).Text = item.SAFEXCode
        lv.Sort()
        lv.EndUpdate()
    End Sub

    Public Sub ClearData()
        lv.Items.Clear()
    End Sub

    ''' <summary>
    ''' Exit For stops the loop right after the removal, so the For Each does not continue over a
    ''' collection that has just changed.
    ''' </summary>
    Private Sub RemoveItem(ByVal pKey As String)

        lv.BeginUpdate()
        For Each lvi As ListViewItem In lv.Items
            If lvi.Tag = pKey Then
                lvi.Remove()
                Exit For
            End If
        Next
        lv.EndUpdate()

    End Sub


#End Region

#Region " Private Functions "

    ''' <summary>
    ''' The column order here fixes which sub-item index each field uses in AddItem and UpdateItem.
    ''' </summary>
    Private Sub InitListView()

        ' add columns

        Dim newColumn As New ColumnHeader
        newColumn.Text = "Contract"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Buy/Sell"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Qty"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Price"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Slip"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Time"
        lv.Columns.Add(newColumn)

        newColumn = New ColumnHeader
        newColumn.Text = "Principle"
        lv.Columns.Add(newColumn)

    End Sub

#End Region

#Region " Button Events "

    ''' <summary>
    ''' Holds "", "ASC" or "DESC". It starts empty for each form instance, whatever the saved
    ''' SortOrder is.
    ''' </summary>
    Private sortkey As String

    ''' <summary>
    ''' The direction flips on every header click, even on a different column: the first click gives
    ''' ASC, then DESC, then ASC. The settings are saved and read back, so the sorter and the stored
    ''' values always agree.
    ''' </summary>
    Private Sub lvOrders_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick

        lv.BeginUpdate()

        If sortkey = "" Then
            sortkey = "ASC"
        ElseIf sortkey = "DESC" Then
            sortkey = "ASC"
        ElseIf sortkey = "ASC" Then
            sortkey = "DESC"
        End If

        SaveSetting("SortOrder", sortkey)
        SaveSetting("SortColumn", e.Column)

        lv.ListViewItemSorter = New ListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()
        lv.EndUpdate()

    End Sub

    Private Sub mnuSuspendOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuspendOrder.Click

        Try
            For Each lvi As ListViewItem In lv.SelectedItems
                RaiseEvent SuspendStoplossOrder(CStr(lvi.Tag))
            Next

        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Shows the order menu at the click point, given in lv coordinates.
    ''' </summary>
    Private Sub lvOrders_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim pt As Drawing.Point
            pt.X = e.X
            pt.Y = e.Y
            lv.ContextMenu = cmOrders
            cmOrders.Show(lv, pt)
        End If

    End Sub

    ''' <summary>
    ''' No is the default button. On Yes, the event is raised for every row, selected or not.
    ''' </summary>
    Private Sub mnuSuspendAllOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuspendAllOrders.Click

        Try
            Dim response As DialogResult = MessageBox.Show _
                ("Are you sure you want to suspend all orders?", _
                  "Warning", _
                  MessageBoxButtons.YesNo, _
                  MessageBoxIcon.Question, _
                  MessageBoxDefaultButton.Button2)

            If response = DialogResult.Yes Then
                For Each lvi As ListViewItem In lv.Items
                    RaiseEvent SuspendStoplossOrder(CStr(lvi.Tag))
                Next
            End If

        Catch ex As Exception
            RaiseEvent OrderFormError(ex.ToString)
        End Try

    End Sub

    Private Sub frmStoplossOrders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub
#End Region

#Region " LoadSettings "

    ''' <summary>
    ''' When no sort has been saved, the default is descending on column 4, the Slip column.
    ''' </summary>
    Public Overloads Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")

        If GetSetting("SortOrder") = Nothing Then
            SaveSetting("SortOrder", "DESC")
            SaveSetting("SortColumn", 4)
        End If

        lv.ListViewItemSorter = New ListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()

    End Sub

#End Region

End Class
