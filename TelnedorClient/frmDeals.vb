Imports Ralmedex.Telnedor
Imports Ralmedex.YieldX.Data
Imports System.ComponentModel

Public Class frmDeals

    Private m_Accounts As Accounts

    ''' <summary>
    ''' m_Accounts is Nothing until this is set, and it is passed unchanged to frmSelectClient.
    ''' </summary>
    Public WriteOnly Property Accounts() As Accounts
        Set(ByVal Value As Accounts)
            m_Accounts = Value
        End Set
    End Property

    ''' <summary>
    ''' Use this constructor to create a new instance of a form that will show deals
    ''' </summary>
    ''' <param name="pIsDealer">Specify if we are dealer</param>
    Public Sub New(ByVal pIsDealer As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.InitListView()

        ' The designer hides this item, so only dealer instances can raise AssignDealMember.
        If pIsDealer Then
            Me.mnuAssingDealMember.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Update the current listview with the specified deal
    ''' </summary>
    ''' <param name="pDeal">The deal with which to update</param>
    Public Sub SetData(ByVal pDeal As Deal)
        Try

            ' Upsert keyed on DealSeq. A deal already shown is updated in place rather than added
            ' twice.
            Dim LvItem As System.Windows.Forms.ListViewItem = Me.FindRow(pDeal.DealSeq)
            If Not (LvItem Is Nothing) Then
                Me.UpdateItem(pDeal, LvItem)
            Else
                Me.AddItem(pDeal)
            End If

        Catch ex As Exception
            ' Failures are not rethrown. The full exception text goes to DealFormError.
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This will init the listview columns and other formatting stuff
    ''' </summary>
    Private Sub InitListView()
        'Set the column headers for deals
        Dim ch As New ColumnHeader

        With Me
            ch.Text = "Contract"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Buy/Sell"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Qty"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Price"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Time"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Exch Ref"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Seq"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Principle"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Sub/Acc"
            .lv.Columns.Add(ch)
            ch = New ColumnHeader
            ch.Text = "Dealer" 'New
            .lv.Columns.Add(ch)
            .ResizeMe()
        End With
    End Sub

    ''' <summary>
    ''' Remove an item from the list for the specified deal sequence
    ''' </summary>
    ''' <param name="pSeq">The deal with which to remove</param>
    Public Sub DeleteData(ByVal pSeq As Long)
        ' The lock serialises concurrent DeleteData calls on this form instance. SetData and
        ' DeleteAllDeals do not take it.
        SyncLock Me
            Try
                Me.RemoveItem(pSeq)
            Catch ex As Exception
                RaiseEvent DealFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Remove all deals
    ''' </summary>
    Public Sub DeleteAllDeals()
        ' Clears all rows without raising any event.
        Me.lv.Items.Clear()
    End Sub

    ''' <summary>
    ''' e.Cancel is never set, so closing always proceeds after CloseForm is raised.
    ''' </summary>
    Private Sub frmNewDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' For the specified key find the internal data row in the list or return null on not exists
    ''' </summary>
    ''' <param name="pKey">The key with which to find the related row</param>
    ''' <returns>A listviewitem if found or null if not found</returns>
    Private Function FindRow(ByVal pKey As Long) As ListViewItem

        Dim LvItem As ListViewItem

        'loop through all of the items
        For Each LvItem In lv.Items

            ' Tag holds the DealSeq set in AddItem. This is a linear scan that returns the first
            ' match, so a lookup costs one pass over all rows.
            If CLng(LvItem.Tag) = pKey Then
                Return LvItem
            End If

        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Add the specified item to the form and the list view, 
    ''' NOTE THIS SHOULD NOT BE CALLED DIRECTLY, but should be accessed via SetData()
    ''' </summary>
    ''' <param name="item">The item to add to the listview</param>
    Private Sub AddItem(ByVal item As Deal)

        lv.BeginUpdate()

        ' The item text is column 0 (Contract). The SubItems must be added in the same order as
        ' the headers in InitListView.
        Dim LvItem As New System.Windows.Forms.ListViewItem(item.Contract)
        ' FindRow, RemoveItem and the menu handlers all locate rows by this Tag value.
        LvItem.Tag = item.DealSeq
        LvItem.SubItems.Add(item.BuySell)
        LvItem.SubItems.Add(item.Qty)
        LvItem.SubItems.Add(item.Price)
        ' "HH" is the 24-hour clock, so 14:30 shows as "14:30".
        LvItem.SubItems.Add(item.Time.ToString("HH:mm"))
        LvItem.SubItems.Add(item.ExchangeRef)
        LvItem.SubItems.Add(item.DealSeq)
        LvItem.SubItems.Add(item.Principle)
        LvItem.SubItems.Add(item.SubAcc.Trim)
        LvItem.SubItems.Add(item.Dealer) 'New
        lv.Items.Add(LvItem)
        ' Re-sorting places the new row according to the current sorter.
        lv.Sort()
        lv.EndUpdate()
    End Sub

    ''' <summary>
    ''' Update the specified item
    ''' NOTE THIS SHOULD NOT BE CALLED DIRECTLY, but should be accessed via SetData()
    ''' </summary>
    ''' <param name="item">The item with which to update</param>
    ''' <param name="lvitem">The current row data with which to update</param>
    Private Sub UpdateItem(ByVal item As Deal, ByVal lvitem As ListViewItem)

        lv.BeginUpdate()

        ' Indexes 1 to 9 match the header order. Index 0 (Contract) is never rewritten, so a deal
        ' keeps the contract it was first added with.
        lvitem.SubItems.Item(1).Text = item.BuySell
        lvitem.SubItems.Item(2).Text = item.Qty
        lvitem.SubItems.Item(3).Text = item.Price
        lvitem.SubItems.Item(4).Text = item.Time.ToString("HH:mm")
        lvitem.SubItems.Item(5).Text = item.ExchangeRef
        lvitem.SubItems.Item(6).Text = item.DealSeq
        lvitem.SubItems.Item(7).Text = item.Principle
        lvitem.SubItems.Item(8).Text = item.SubAcc.Trim
        lvitem.SubItems.Item(9).Text = item.Dealer
        lv.Sort()
        lv.EndUpdate()
    End Sub

    ''' <summary>
    ''' NOTE THIS SHOULD NOT BE CALLED DIRECTLY, but should be accessed via DeleteData()
    ''' </summary>
    ''' <param name="pKey">The delasequence with which to remove</param>
    Private Sub RemoveItem(ByVal pKey As Long)

        lv.BeginUpdate()

        Dim LvItem As ListViewItem

        'loop through all of the items
        For Each LvItem In lv.Items

            If CLng(LvItem.Tag) = pKey Then
                ' Exit For is required because removing from lv.Items while enumerating it would
                ' invalidate the For Each. Only the first row with this sequence is removed.
                LvItem.Remove()
                Exit For
            End If

        Next

        lv.EndUpdate()
    End Sub

    Private Sub ResizeMe()
        Try
            Me.lv.BeginUpdate()
            Dim Col As ColumnHeader
            For Each Col In Me.lv.Columns
                ' The width is split equally across all columns. For example, with a form width of
                ' 588 and 10 columns, 568 / 10 = 56.8, which rounds to 57 on assignment to the
                ' Integer width.
                Col.Width = (Me.Width - 20) / Me.lv.Columns.Count
            Next
        Finally
            Me.lv.EndUpdate()
        End Try
    End Sub


    Private m_SortOrder As String
    Private Sub lvDeals_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        Me.lv.BeginUpdate()
        ' The first click sorts ascending. Later clicks toggle direction whichever column is
        ' clicked, so after an ascending sort a different column starts descending.
        If m_SortOrder = "" Then
            m_SortOrder = "ASC"
        ElseIf m_SortOrder = "DESC" Then
            m_SortOrder = "ASC"
        ElseIf m_SortOrder = "ASC" Then
            m_SortOrder = "DESC"
        End If

        ' The values are persisted first and then read back, so the sorter is built the same way
        ' as in LoadLayoutAndSettings.
        SaveSetting("SortOrder", m_SortOrder)
        SaveSetting("SortColumn", e.Column)

        lv.ListViewItemSorter = New DealListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()
        lv.EndUpdate()

    End Sub

    ''' <summary>
    ''' Occurs when you click to add deals
    ''' </summary>
    Public Event AddDeals(ByVal pSAFEX As String)
    Public Event AddDealsSelected(ByVal pDeals As ArrayList)
    Private Sub mnuAddDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddDeals.Click
        'add an event which will get all of the currently add deals of the current user
        Dim frm As New frmSelectClient(Me.m_Accounts)
        ' The client picked in frmSelectClient is forwarded as AddDeals.
        AddHandler frm.AddDealsForClient, AddressOf AddDealsForClient
        frm.Show()
    End Sub

    Private Sub AddDealsForClient(ByVal pSAFEX As String)
        RaiseEvent AddDeals(pSAFEX)
    End Sub

    ''' <summary>
    ''' Add any selected deals so you won't have to add all of them again
    ''' </summary>
    Private Sub mnuAddSelectedDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSelectedDeals.Click
        'add an event which will get all of the currently add deals of the current user
        Try

            'make sure these are all deals for the same principle.. can't really allow a dealer to sell clients' shares .. YET!
            If Me.lv.SelectedItems.Count < 1 Then
                MessageBox.Show("You must first select deals to add!", "Add Deal Error", MessageBoxButtons.OK, _
                MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            Dim deals As New ArrayList
            Dim principle As String = ""
            Dim subAcc As String = ""
            Dim contract As String = ""
            Dim bs As String = ""
            For Each item As Windows.Forms.ListViewItem In Me.lv.SelectedItems
                ' The first selected row seeds principal, sub-account, side and contract. Every
                ' later row must match all four or nothing is raised.
                If principle <> "" Then
                    ' Column 7 is Principle, 8 is Sub/Acc and 1 is Buy/Sell.
                    If principle <> item.SubItems(7).Text Then
                        MessageBox.Show("You can only add deals for the same principle!", "Add Deal Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Asterisk)
                        Exit Sub
                    Else
                        principle = item.SubItems(7).Text
                    End If

                    If subAcc <> item.SubItems(8).Text Then
                        MessageBox.Show("You can only add deals for the same sub account!", "Add Deal Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Asterisk)
                        Exit Sub
                    Else
                        subAcc = item.SubItems(8).Text
                    End If

                    If contract <> item.Text Then
                        MessageBox.Show("You can only add deals for the same contract!", "Add Deal Error", MessageBoxButtons.OK, _
                           MessageBoxIcon.Asterisk)
                        Exit Sub
                    Else
                        contract = item.Text
                    End If

                    If bs <> item.SubItems(1).Text Then
                        MessageBox.Show("You can only add deals for the same contract and buy or sell!", "Add Deal Error", MessageBoxButtons.OK, _
                           MessageBoxIcon.Asterisk)
                        Exit Sub
                    Else
                        bs = item.SubItems(1).Text
                    End If


                Else
                    principle = item.SubItems(7).Text
                    subAcc = item.SubItems(8).Text
                    bs = item.SubItems(1).Text
                    contract = item.Text
                End If

                deals.Add(CInt(item.Tag))
            Next

            ' This is raised once with the sequences of all selected rows, and only if every check
            ' passed.
            RaiseEvent AddDealsSelected(deals)
        Catch ex As Exception
            RaiseEvent DealFormError("Add Selected Deals : " & ex.ToString)
        End Try
    End Sub

    Private Sub lvDeals_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim where As Point
            where.X = e.X
            where.Y = e.Y

            'Note the lvDeals is part of the context menu here.. if not then it will not show
            Me.lv.ContextMenu = Me.cmDeals
            ' The menu opens at the click point, relative to the list view.
            cmDeals.Show(Me.lv, where)

        End If
    End Sub
    Public Event AssignSplitDeal(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String)
    Private Sub mnuAssignSplitDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssignSplitDeals.Click
        Try
            Dim deal As ListViewItem
            Dim seq As Long
            Dim Prcp, Acc As String
            ' One AssignSplitDeal is raised per selected row. With no selection nothing is raised.
            For Each deal In Me.lv.SelectedItems
                seq = CLng(deal.Tag)
                Prcp = deal.SubItems(7).Text
                Acc = deal.SubItems(8).Text

                RaiseEvent AssignSplitDeal(seq, Prcp, Acc)
            Next

        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    Public Event AssignDealMember(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String)
    Private Sub mnuAssingDealMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssingDealMember.Click
        Try
            Dim deal As ListViewItem
            Dim seq As Long
            Dim Prcp, Acc As String
            ' One AssignDealMember is raised per selected row, using the same columns as the split
            ' handler.
            For Each deal In Me.lv.SelectedItems
                seq = CLng(deal.Tag)
                Prcp = deal.SubItems(7).Text
                Acc = deal.SubItems(8).Text

                RaiseEvent AssignDealMember(seq, Prcp, Acc)
            Next

        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    Public Overloads Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")

        ' With no stored order, the default is descending on column 4 (Time).
        If GetSetting("SortOrder") = Nothing Then
            SaveSetting("SortOrder", "DESC")
            SaveSetting("SortColumn", 4)
        End If

        lv.ListViewItemSorter = New DealListViewSort(GetSetting("SortOrder"), GetSetting("SortColumn"))
        lv.Sort()
    End Sub

    Public Event CloseForm()
    Public Event DealFormError(ByVal pError As String)
End Class
