' Shows a list of deals in a grid bound to a DataTable keyed on each deal's sequence number, and
' passes the user's dealing actions to the host form as events. The host fills and updates the
' table through the SetData overloads, removes rows through DeleteData, and listens for AddDeals,
' AddDealsSelected, AssignSplitDeal, AssignDealMember and DealFormError. Nearly every failure is
' caught and reported through DealFormError instead of being thrown. The grid, its layout, style
' and settings store come from the base form. The constructor must build the table before binding
' the grid. Report mode hides the dealing menus and does not track the focused row.
#Region " Imports "

Imports System.IO

Imports Bamboo.Prevalence.Collections
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Imports Ralmedex.Bases
Imports Ralmedex.Telnedor

#End Region

Public Class frmNewDeals

#Region " Members "

    Private _ReportMode As Boolean

#End Region

#Region " Constructors "

    Public Sub New(ByVal pIsDealer As Boolean, ByVal pReportMode As Boolean)
        MyBase.New()

        InitializeComponent()

        ' Set the Assing Deal Member Menu visible for a dealer
        If pIsDealer = True Then
            ' In report mode this item is hidden again further down, whatever pIsDealer was.
            Me.mnuAssingDealMember.Visible = True
        End If

        ' Initialise the Data Table and Grid
        InitData()
        ' InitData must come first, because InitGrid binds the grid to the table and builds grid
        ' columns from the table's columns.
        InitGrid()

        _ReportMode = pReportMode
        If _ReportMode = False Then
            ' Without this handler, m_Row changes only on a right-click in a cell, and the two
            ' add-by-principle menu items keep their designer visibility.
            AddHandler Me.GridView1.FocusedRowChanged, AddressOf Me.FocusedRowChanged
        Else
            ' Set the visibility of various items down false
            Me.mnuAddSelectedDeals.Visible = False
            Me.mnuAssignSplitDeals.Visible = False
            Me.mnuAssingDealMember.Visible = False
        End If

    End Sub

#End Region

#Region " Events "

    Public Event CloseForm()
    Public Event DealFormError(ByVal pError As String)

    ' Dealing
    Public Event AddDeals(ByVal pSAFEX As String)
    Public Event AddDealsSelected(ByVal pDeals As ArrayList)
    Public Event AssignSplitDeal(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String)
    Public Event AssignDealMember(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String)

#End Region

#Region " Properties "

    ''' <summary>
    ''' Passed to the client picker in mnuAddDeals_Click, so the host must set Accounts before that
    ''' menu is used.
    ''' </summary>
    Private m_Accounts As Accounts

    Public WriteOnly Property Accounts() As Accounts
        Set(ByVal Value As Accounts)
            m_Accounts = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " Deals "

#Region " Set Data "

    ''' <summary>
    ''' Updates the row whose Seq equals pDeal.DealSeq in place, or adds a new row if none is found.
    ''' The column indexes here must match the column order set up in InitData.
    ''' </summary>
    Public Overloads Sub SetData(ByVal pDeal As Deal)
        Me.SuspendLayout()
        Try
            Dim dr As DataRow = data.Rows.Find(pDeal.DealSeq)
            Dim strMonth As String
            If Not dr Is Nothing Then
                ' The edit is wrapped so that a failure part way through, such as GetGroupName
                ' throwing, rolls back every field of the row before the error is passed to the
                ' outer handler.
                dr.BeginEdit()
                Try
                dr(0) = pDeal.Contract
                dr(1) = pDeal.BuySell
                dr(2) = pDeal.Qty
                dr(3) = pDeal.Price
                ' Keeps only the time of day. For example, 9:05:03 becomes "09:05:03".
                dr(4) = (New TimeSpan(pDeal.Time.Hour, pDeal.Time.Minute, pDeal.Time.Second).ToString)
                dr(5) = pDeal.ExchangeRef
                dr(6) = pDeal.DealSeq
                dr(7) = pDeal.Principle
                dr(8) = pDeal.SubAcc
                dr(9) = pDeal.Dealer
                ' Drops the time part and keeps only the calendar date.
                dr(10) = CDate((New Date(pDeal.Time.Year, pDeal.Time.Month, pDeal.Time.Day)).ToShortDateString)
                strMonth = pDeal.Time.Month.ToString()
                If (pDeal.Time.Month) < 10 Then
                    strMonth = "0" & strMonth
                End If
                ' Zero-padding the month makes the value the year times 100 plus the month, so
                ' month 3 gives "03" and the integer sorts in date order.
                dr(11) = CInt(pDeal.Time.Year.ToString() + strMonth)
                dr(12) = pDeal.Seq
                dr(13) = GetGroupName(pDeal.Contract)
                dr(14) = pDeal.ReferenceCode
                dr.EndEdit()
                Catch
                    dr.CancelEdit()
                    Throw
                End Try
            Else
                ' Fifteen slots, 0 to 14, one per column. Rows.Add converts each string to its
                ' column's type, so Qty, Seq and the other numeric values are parsed back from
                ' text.
                Dim aRow(14) As String

                aRow(0) = pDeal.Contract
                aRow(1) = pDeal.BuySell
                aRow(2) = pDeal.Qty
                aRow(3) = pDeal.Price
                aRow(4) = (New TimeSpan(pDeal.Time.Hour, pDeal.Time.Minute, pDeal.Time.Second).ToString)
                aRow(5) = pDeal.ExchangeRef
                aRow(6) = pDeal.DealSeq
                aRow(7) = pDeal.Principle
                aRow(8) = pDeal.SubAcc
                aRow(9) = pDeal.Dealer
                aRow(10) = CDate((New Date(pDeal.Time.Year, pDeal.Time.Month, pDeal.Time.Day)).ToShortDateString)
                strMonth = pDeal.Time.Month.ToString()
                If pDeal.Time.Month < 10 Then
                    strMonth = "0" & strMonth
                End If
                aRow(11) = CInt(pDeal.Time.Year.ToString() + strMonth)
                aRow(12) = pDeal.Seq
                aRow(13) = GetGroupName(pDeal.Contract)
                aRow(14) = pDeal.ReferenceCode
                data.Rows.Add(aRow)
            End If
        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
        ' update the deals count
        ShowDealCount()
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Bulk-adds a batch of deals. Unlike the single-deal overload, it does not look up existing
    ''' rows first, so a DealSeq already in the table collides with the primary key and is reported
    ''' instead of merged.
    ''' </summary>
    Public Overloads Sub SetData(ByVal pDeals As Deals)
        Me.SuspendLayout()
        data.BeginInit()
        For Each d As Deal In pDeals
            ' Each deal has its own Try, so one bad deal is reported and skipped while the rest of
            ' the batch is still added.
            Try
                Dim aRow(14) As String
                Dim strMonth As String

                aRow(0) = d.Contract
                aRow(1) = d.BuySell
                aRow(2) = d.Qty
                aRow(3) = d.Price
                aRow(4) = (New TimeSpan(d.Time.Hour, d.Time.Minute, d.Time.Second).ToString)
                aRow(5) = d.ExchangeRef
                aRow(6) = d.DealSeq
                aRow(7) = d.Principle
                aRow(8) = d.SubAcc
                aRow(9) = d.Dealer
                aRow(10) = CDate((New Date(d.Time.Year, d.Time.Month, d.Time.Day)).ToShortDateString)
                strMonth = d.Time.Month.ToString()
                If d.Time.Month < 10 Then
                    strMonth = "0" & strMonth
                End If
                aRow(11) = CInt(d.Time.Year.ToString() + strMonth)
                aRow(12) = d.Seq
                aRow(13) = GetGroupName(d.Contract)
                aRow(14) = d.ReferenceCode
                data.Rows.Add(aRow)
            Catch ex As Exception
                RaiseEvent DealFormError(ex.ToString)
            End Try
        Next
        ShowDealCount()
        data.EndInit()
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Returns the second space-separated word of the contract name. For example, "AAA BBB CCC"
    ''' gives "BBB". A name with no space has no second element, so the index throws, and the
    ''' caller's handler reports it.
    ''' </summary>
    Private Function GetGroupName(ByVal name As String) As String
        Dim arr() As String = name.Split(New Char() {" "c})
        Return arr(1)
    End Function

    Private Sub ShowDealCount()
        ' The figure shown is the total quantity across all rows, not the number of rows.
        pnlCount.Text = "Total # of deals : " & CalcTotalDeals().ToString()
    End Sub

    ''' <summary>
    ''' Sums the Qty column over every row in the table, whatever the grid filter shows. For
    ''' example, rows with Qty 5, 10 and 2 give 17, and an empty table gives 0.
    ''' </summary>
    Private Function CalcTotalDeals() As Integer
        Dim total As Integer = data.Rows.Count
        Dim unmatchedSize As Integer = 0
        For tot As Integer = 0 To (total - 1)
            Dim rowData As DataRow = data.Rows(tot)
            unmatchedSize += CInt(rowData("Qty"))
        Next
        Return unmatchedSize
    End Function

#End Region

#Region " Dataset "

    ''' <summary>
    ''' The rows are addressed by column index in SetData and by column name everywhere else, so
    ''' renaming or reordering a column affects both.
    ''' </summary>
    Dim data As DataTable
    Private Sub InitData()
        Try
            data = New DataTable("ColumnsTable")
            data.BeginInit()
            AddColumn(data, "Contract", Type.GetType("System.String"))
            AddColumn(data, "Buy/Sell", Type.GetType("System.String"))
            AddColumn(data, "Qty", Type.GetType("System.Int32"))
            AddColumn(data, "Price", Type.GetType("System.Single"))
            AddColumn(data, "Time", Type.GetType("System.String"))
            AddColumn(data, "Exch Ref", Type.GetType("System.String"))
            AddColumn(data, "Seq", Type.GetType("System.Int32"))
            AddColumn(data, "Principle", Type.GetType("System.String"))
            AddColumn(data, "Sub/Acc", Type.GetType("System.String"))
            AddColumn(data, "Dealer", Type.GetType("System.String"))
            AddColumn(data, "Date", Type.GetType("System.String"))
            AddColumn(data, "Month", Type.GetType("System.Int32"))
            AddColumn(data, "Ord Seq", Type.GetType("System.Int32"))
            AddColumn(data, "Group", Type.GetType("System.String"))
            AddColumn(data, "Ref", Type.GetType("System.String"))

            ' Seq (the deal sequence) is the key that Rows.Find uses in SetData, DeleteData and
            ' RemoveItem. It also makes any duplicate sequence number fail when added.
            data.PrimaryKey = New DataColumn() {data.Columns("Seq")}
            data.EndInit()
        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as DeleteAllDeals. Both clear every row and refresh the label to 0.
    ''' </summary>
    Public Sub ClearData()
        data.Rows.Clear()
        ShowDealCount()
    End Sub

#End Region

#Region " Grid Methods "

    Private Sub InitGrid()
        Try

            Me.GridControl1.SmoothDrawing = True
            Me.GridControl1.DataSource = data
            ' Grid columns are created from the table columns bound just above, so this depends on
            ' InitData having already run.
            Me.GridControl1.DefaultView.PopulateColumns()

            For Each gc As GridColumn In CType(GridView1, ColumnView).Columns
                gc.Options = gc.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanGrouped
                gc.Options = gc.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanMoved
                gc.Options = gc.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanFocused
                If gc.Name = "Time" Then
                    gc.FormatType = FormatTypeEnum.DateTime
                    gc.FormatString = "HH:mm:ss"
                End If
                If gc.Name = "Date" Then
                    gc.FormatType = FormatTypeEnum.DateTime
                    gc.FormatString = "yyyy-MM-dd"
                End If
            Next

            ' Each group row shows the summed Qty of its deals with the "Deals" suffix, the same
            ' measure as the total label. Index 0 assumes this is the first group summary item.
            Me.GridView1.GroupSummary.Add(DevExpress.XtraGrid.SummaryItemType.Sum, "Qty")
            Me.GridView1.GroupSummary(0).DisplayFormat = "- {0} Deals"

        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the column a caption equal to its name, so grid headers show the same text as the
    ''' field names used in code.
    ''' </summary>
    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
        Dim aColumn As New DataColumn(name, type)
        aColumn.Caption = name
        aColumn.ReadOnly = False
        data.Columns.Add(aColumn)
        Return aColumn
    End Function

    ''' <summary>
    ''' Handle of the grid row that the group and principle menu items act on. It is set by a
    ''' right-click in a cell and, outside report mode, by focus changes. Shadows hides any base
    ''' member with the same name.
    ''' </summary>
    Shadows m_Row As Integer

    ''' <summary>
    ''' Removes the row for pSeq, if there is one. An unknown sequence number is silently ignored.
    ''' Nothing here calls AcceptChanges, so rows stay in the Added state, and Delete takes them out
    ''' of Rows at once. That keeps CalcTotalDeals from meeting a deleted row.
    ''' </summary>
    Public Sub DeleteData(ByVal pSeq As Long)
        ' Locks on the form, the same lock as RemoveItem, so the two deletions cannot interleave.
        SyncLock Me

            Try
                Me.SuspendLayout()
                data.BeginInit()

                Dim dr As DataRow = data.Rows.Find(pSeq)
                If Not dr Is Nothing Then
                    dr.Delete()
                End If

                data.EndInit()
                Me.ResumeLayout(True)
                ShowDealCount()

            Catch ex As Exception
                RaiseEvent DealFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    Public Sub DeleteAllDeals()
        data.Rows.Clear()
        ShowDealCount()
    End Sub

#End Region

#End Region

#End Region

#Region " Button Event Handlers "

    Private Sub frmNewDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Raised before the form closes. The event carries no arguments, so listeners cannot
        ' cancel the close.
        RaiseEvent CloseForm()
    End Sub

#End Region

#Region " Utility "

#Region " Order Utility "

    ''' <summary>
    ''' Unlike DeleteData, this has no check for a missing row. An unknown key makes Delete fail on
    ''' Nothing, and the error is reported through DealFormError.
    ''' </summary>
    Private Sub RemoveItem(ByVal pKey As Long)
        SyncLock Me
            Dim dr As DataRow
            Try
                dr = data.Rows.Find(pKey)
                dr.Delete()
            Catch ex As Exception
                RaiseEvent DealFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

#End Region

#End Region

#Region " Dealing "

    Private Sub mnuAddDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The picker gets the accounts set through the Accounts property. Its AddDealsForClient
        ' event is relayed to the host as AddDeals.
        Dim frmSelectClient As New frmSelectClient(Me.m_Accounts)
        AddHandler frmSelectClient.AddDealsForClient, AddressOf AddDealsForClient
        frmSelectClient.Show()
    End Sub

    Private Sub AddDealsForClient(ByVal pSAFEX As String)
        RaiseEvent AddDeals(pSAFEX)
    End Sub

    ''' <summary>
    ''' Sends the Seq values of all selected rows as one batch, but only if every selected row
    ''' matches the first one on Principle, Sub/Acc, Contract and Buy/Sell. The first mismatch shows
    ''' a message and stops, and nothing is raised.
    ''' </summary>
    Private Sub mnuAddSelectedDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSelectedDeals.Click
        Try
            Dim rowArr() As Integer = GridView1.GetSelectedRows()
            If rowArr.Length = 0 Then
                MessageBox.Show("You must first select deals to add!", "Add Deal Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim lst As New ArrayList
            Dim lastPrinciple, lastSubAcc, lastContract, lastBS As String
            lastPrinciple = ""
            lastSubAcc = ""
            lastContract = ""
            lastBS = ""
            For Each row As Integer In rowArr
                Dim dr As DataRow = Me.GridView1.GetDataRow(row)
                ' An empty lastPrinciple marks the first row. If the first row's own principle is
                ' empty, the next row seeds the values again instead of being compared.
                If lastPrinciple <> "" Then
                    If lastPrinciple <> dr.Item("Principle") Then
                        MessageBox.Show("You can only add deals for the same principle!", "Add Deal Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    lastPrinciple = dr.Item("Principle")
                    If lastSubAcc <> dr("Sub/Acc") Then
                        MessageBox.Show("You can only add deals for the same sub account!", "Add Deal Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    lastSubAcc = dr.Item("Sub/Acc")
                    If lastContract <> dr.Item("Contract") Then
                        MessageBox.Show("You can only add deals for the same contract!", "Add Deal Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    lastContract = dr.Item("Contract")
                    If lastBS <> dr.Item("Buy/Sell") Then
                        MessageBox.Show("You can only add deals for the same contract and buy or sell!", "Add Deal Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    lastBS = dr.Item("Buy/Sell")
                Else
                    lastPrinciple = dr.Item("Principle")
                    lastSubAcc = dr.Item("Sub/Acc")
                    lastBS = dr.Item("Buy/Sell")
                    lastContract = dr.Item("Contract")
                End If
                ' The list holds Integer values, not Long.
                lst.Add(CInt(dr.Item("Seq")))
            Next
            RaiseEvent AddDealsSelected(lst)
        Catch ex As Exception
            RaiseEvent DealFormError("Add Selected Deals : " & ex.ToString)
        End Try
    End Sub

#End Region

#Region " Order Events "

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            ' Only right-clicks matter. A click outside a cell still shows the menu but leaves
            ' m_Row on the previous row.
            If e.Button = MouseButtons.Right Then
                Dim hi As GridHitInfo = New GridHitInfo
                hi = GridView1.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
                If hi.InRowCell Then
                    m_Row = hi.RowHandle
                End If
                GridControl1.ContextMenu = Me.cmDeals
            End If
        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuAssignSplitDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssignSplitDeals.Click
        Try
            ' When the grid shows exactly one row, handle 0 is used whether or not it is selected.
            ' Otherwise each selected row raises its own event, and with no selection nothing is
            ' raised.
            If GridView1.RowCount = 1 Then
                Dim aRow As Integer = 0 ' got to be zero 
                Dim dr As DataRow = GridView1.GetDataRow(aRow)
                Dim seq As Long = CLng(dr.Item("Seq"))
                Dim prcp As String = dr.Item("Principle")
                Dim subacc As String = dr.Item("Sub/Acc")
                RaiseEvent AssignSplitDeal(seq, prcp, subacc)
            Else
                Dim aRows As Integer() = GridView1.GetSelectedRows()
                For Each aRow As Integer In aRows
                    Dim dr As DataRow = GridView1.GetDataRow(aRow)
                    Dim seq As Long = CLng(dr.Item("Seq"))
                    Dim prcp As String = dr.Item("Principle")
                    Dim subacc As String = dr.Item("Sub/Acc")
                    RaiseEvent AssignSplitDeal(seq, prcp, subacc)
                Next
            End If
        Catch ex As Exception
            ' Any failure, such as a selected handle with no data row, is taken to mean no deal
            ' was selected, and it is also reported to the host.
            MessageBox.Show("Please select the deal first by left clicking on it!", "Select Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuAssingDealMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssingDealMember.Click
        Try
            ' Uses the same row choice as mnuAssignSplitDeals_Click, but failures are only
            ' reported to the host, with no message shown to the user.
            If GridView1.RowCount = 1 Then
                Dim aRow As Integer = 0 '' got to be zero 
                Dim dr As DataRow = GridView1.GetDataRow(aRow)
                Dim seq As Long = CLng(dr.Item("Seq"))
                Dim prcp As String = dr.Item("Principle")
                Dim subacc As String = dr.Item("Sub/Acc")
                RaiseEvent AssignDealMember(seq, prcp, subacc)
            Else
                Dim aRows As Integer() = GridView1.GetSelectedRows()
                For Each aRow As Integer In aRows
                    Dim dr As DataRow = GridView1.GetDataRow(aRow)
                    Dim seq As Long = CLng(dr.Item("Seq"))
                    Dim prcp As String = dr.Item("Principle")
                    Dim subacc As String = dr.Item("Sub/Acc")
                    RaiseEvent AssignDealMember(seq, prcp, subacc)
                Next
            End If
        Catch ex As Exception
            RaiseEvent DealFormError(ex.ToString)
        End Try
    End Sub

#Region " Menu Events "

    ''' <summary>
    ''' Loads the base layout, then applies the stored group-panel setting. HideGroupPanel saves the
    ''' setting again as part of applying it.
    ''' </summary>
    Public Overloads Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")

        Dim hide As Boolean = CBool(MyBase.GetSetting("HideGroupPanel"))
        HideGroupPanel(hide)
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpandAll.Click
        MyBase.GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCollapseAll.Click
        MyBase.GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        MyBase.ShowChangeStyle()
    End Sub

    ''' <summary>
    ''' Acts only when m_Row is a group row. Every distinct principle under the group, including
    ''' nested subgroups, triggers one AddDeals. For example, child rows with principles B, A and B
    ''' raise AddDeals for A and then for B, because the SortedList keeps keys in order.
    ''' </summary>
    Private Sub mnuAddAllDealsGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddAllDealsGroup.Click
        Dim bIsGroupRow As Boolean = Me.GridView1.IsGroupRow(m_Row)
        If bIsGroupRow Then
            Dim map As New SortedList
            AddGroupPrinciples(m_Row, map)
            For Each s As String In map.Values()
                RaiseEvent AddDeals(s)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A child that is itself a group row holds no data row, so its own children are collected.
    ''' </summary>
    Private Sub AddGroupPrinciples(ByVal groupRow As Integer, ByVal map As SortedList)
        Dim rows As Integer = Me.GridView1.GetChildRowCount(groupRow)
        For i As Integer = 0 To (rows - 1)
            Dim childRow As Integer = Me.GridView1.GetChildRowHandle(groupRow, i)
            If Me.GridView1.IsGroupRow(childRow) Then
                AddGroupPrinciples(childRow, map)
            Else
                Dim dr As DataRow = Me.GridView1.GetDataRow(childRow)
                Dim principle As String = dr("Principle")
                ' The check keeps each principle once. SortedList.Add would throw on a duplicate
                ' key.
                If Not map.ContainsKey(principle) Then
                    map.Add(principle, principle)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only one of the two add-by-principle items is visible at a time, so each acts on the kind of
    ''' row it expects.
    ''' </summary>
    Private Sub FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs)
        m_Row = e.FocusedRowHandle
        Dim bIsGroupRow As Boolean = Me.GridView1.IsGroupRow(e.FocusedRowHandle)
        If bIsGroupRow Then
            Me.mnuAddAllDealsGroup.Visible = True
            Me.mnuAddDealsPrinciple.Visible = False
        Else
            Me.mnuAddAllDealsGroup.Visible = False
            Me.mnuAddDealsPrinciple.Visible = True
        End If
    End Sub

#End Region

#End Region

#Region " Layouts & Settings "

    ''' <summary>
    ''' Writes every row of the table in table order, not the grid's filtered or sorted view. Date
    ''' and Time are joined by a space in the first field to match the nine-column header.
    ''' </summary>
    Private Sub WriteCSVFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDealsToCVS.Click
        Dim dRes As DialogResult = Me.SaveFileDialog1.ShowDialog(Me)

        If dRes = Windows.Forms.DialogResult.OK Then
            Try
                Dim writer As New System.IO.StreamWriter(Me.SaveFileDialog1.OpenFile)
                Dim szFilePath As String = Me.SaveFileDialog1.FileName
                writer.WriteLine("Date,Contract,BS,Qty,Price,ExchangeRef,Dealer,Principle,SubAcc,Ref")
                Dim count As Integer = data.Rows.Count
                For rowCount As Integer = 0 To (count - 1)
                    Dim row As DataRow = data.Rows(rowCount)
                    ' Fields are joined with commas and no quoting, so a comma inside a value
                    ' would shift the later columns.
                    writer.WriteLine(row("Date") & " " & row("Time") + "," + row("Contract") + "," + row("Buy/Sell") + "," + row("Qty").ToString + "," + row("Price").ToString + "," + row("Exch Ref") + "," + row("Dealer") + "," + row("Principle") + "," + row("Sub/Acc") + "," + row("Ref"))
                Next
                writer.Close()
                MessageBox.Show(Me, "Deals file has been saved to " & szFilePath, "Deals Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me, "Error in saving deals file to disk : " & ex.ToString, "Deal file save error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

#End Region

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        GridView1.BestFitColumns()
    End Sub

    ''' <summary>
    ''' Removes all grouping but keeps the grouped columns visible by placing them after the last
    ''' visible column. For example, with visible indexes up to 5 and two grouped columns, those
    ''' columns take indexes 6 and 7 in their original order.
    ''' </summary>
    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        Dim grpColumns As New ArrayList
        Dim grpMaxIndex As Integer = 0
        For Each aColumn As GridColumn In CType(Me.GridView1, ColumnView).Columns
            If aColumn.GroupIndex <> -1 Then grpColumns.Add(aColumn.Name)
            If aColumn.VisibleIndex > grpMaxIndex Then grpMaxIndex = aColumn.VisibleIndex
        Next
        GridView1.ClearGrouping()

        For Each grp As String In grpColumns
            grpMaxIndex += 1
            ' Looks the column up again by the Name recorded before ClearGrouping.
            CType(Me.GridView1, ColumnView).Columns(grp).VisibleIndex = grpMaxIndex
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        MyBase.GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        MyBase.GridView1.ClearSorting()
    End Sub

    ''' <summary>
    ''' Acts only when m_Row is a data row, and raises AddDeals with that row's principle.
    ''' </summary>
    Private Sub mnuAddDealsPrinciple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddDealsPrinciple.Click
        Dim bIsGroupRow As Boolean = Me.GridView1.IsGroupRow(m_Row)
        If Not bIsGroupRow Then
            Dim dr As DataRow = Me.GridView1.GetDataRow(m_Row)
            Dim rowPrinciple As String = dr("Principle")
            RaiseEvent AddDeals(rowPrinciple)
        End If
    End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            MyBase.GridView1.ViewOptions = MyBase.GridView1.ViewOptions And (Not ViewOptionsFlags.ShowGroupPanel)
        Else
            MyBase.GridView1.ViewOptions = MyBase.GridView1.ViewOptions Or ViewOptionsFlags.ShowGroupPanel
        End If

        ' The choice is saved every time, so the next LoadLayoutAndSettings restores it.
        MyBase.SaveSetting("HideGroupPanel", hide)
    End Sub

End Class
