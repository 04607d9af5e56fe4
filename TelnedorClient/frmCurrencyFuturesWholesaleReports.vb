' A form that shows execution reports in a DevExpress grid bound to one DataTable whose primary
' key is the report ID. The constructor builds the table and then binds and styles the grid.
' Callers feed it through the SetData overloads: one inserts or updates a single report by ID, the
' other clears the table and reloads it from a dictionary. Most data methods catch exceptions and
' pass the exception text out through an error event instead of throwing. Context-menu handlers
' change grouping, filtering, sorting and column widths, and the group panel's visibility is saved
' and reloaded through the base form's settings.
Imports Alvero.YieldX.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports Ralmedex.Telnedor
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Drawing
Imports System.Collections

Public Class frmCurrencyFuturesWholesaleReports
    Inherits Ralmedex.Bases.BaseGridForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitData()
        ' InitGrid binds the grid to the table that InitData creates, so InitData must run first;
        ' if the order were swapped, the grid would be bound before the table exists.
        InitGrid()
    End Sub

#End Region

	Public Event CloseForm()
	Public Event CurrencyFuturesWholesaleReportsFormError(ByVal pError As String)

	''' <summary>
	''' The single table behind the grid, keyed on its ID column; every data method below reads or
	''' changes it.
	''' </summary>
	Private data As DataTable
	''' <summary>
	''' Set by GridView1_MouseDown to the handle of the row under a right-click on a cell.
	''' </summary>
	Private m_Row As Integer

	''' <summary>
	''' Inserts or updates one report. Rows.Find matches on the ID primary key, so a second call
	''' with the same ID overwrites the row instead of adding a duplicate. The indexes 0 to 14
	''' follow the AddColumn order in InitData, so any change to that order must be made here and in
	''' the other overload too.
	''' </summary>
	Public Sub SetData(ByVal pDeal As ExecutionReport)
		Try
			Dim newRow As DataRow
			newRow = data.Rows.Find(pDeal.ID)
			If Not (newRow Is Nothing) Then ' Find the correct row.
				newRow.BeginEdit()
				newRow.Item(0) = pDeal.Name
                ' Status and Side are stored as text because the condition styles in InitGrid
                ' compare against the strings "Buy", "Sell", "Rejected" and "Filled".
                newRow.Item(1) = pDeal.Status.ToString()
                newRow.Item(2) = pDeal.Side.ToString
				newRow.Item(3) = pDeal.TradeQuantity
				newRow.Item(4) = pDeal.TradePrice
				newRow.Item(5) = pDeal.OrderQuantity
				newRow.Item(6) = pDeal.OrderPrice
				newRow.Item(7) = pDeal.TransactTime
                newRow.Item(8) = pDeal.Broker
                newRow.Item(9) = pDeal.CounterParty.ToString
                newRow.Item(10) = pDeal.Account
				newRow.Item(11) = pDeal.Trader
				newRow.Item(12) = pDeal.Text
                newRow.Item(13) = pDeal.OrderID
                newRow.Item(14) = pDeal.ID
				' EndEdit commits all fifteen values as one change, so the grid sees a single
				' update.
				newRow.EndEdit()
			Else ' Add a new row.
				newRow = data.NewRow()
				newRow.Item(0) = pDeal.Name
                newRow.Item(1) = pDeal.Status.ToString()
                newRow.Item(2) = pDeal.Side.ToString
				newRow.Item(3) = pDeal.TradeQuantity
				newRow.Item(4) = pDeal.TradePrice
				newRow.Item(5) = pDeal.OrderQuantity
				newRow.Item(6) = pDeal.OrderPrice
				newRow.Item(7) = pDeal.TransactTime
                newRow.Item(8) = pDeal.Broker
                newRow.Item(9) = pDeal.CounterParty.ToString
                newRow.Item(10) = pDeal.Account
				newRow.Item(11) = pDeal.Trader
				newRow.Item(12) = pDeal.Text
                newRow.Item(13) = pDeal.OrderID
                newRow.Item(14) = pDeal.ID
				data.Rows.Add(newRow)
			End If
		Catch Exp As Exception
			RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
		End Try
	End Sub


	''' <summary>
	''' Replaces the whole table with the dictionary's values, keyed by each report's own ID rather
	''' than the dictionary key. Each row has its own Try, so one bad report raises the error event
	''' and the loop goes on. Two reports sharing an ID make the second Add fail on the primary key.
	''' </summary>
	Public Sub SetData(ByVal pDeals As Dictionary(Of String, ExecutionReport))
		Me.SuspendLayout()
		' BeginInit/EndInit and Suspend/ResumeLayout bracket the reload so the table and form
		' settle once, not once per row.
		data.BeginInit()
		data.Rows.Clear()
		For Each deal As ExecutionReport In pDeals.Values
			Try
				Dim row As DataRow
				row = data.NewRow
				row.Item(0) = deal.Name
				row.Item(1) = deal.Status.ToString
                row.Item(2) = deal.Side.ToString
				row.Item(3) = deal.TradeQuantity
				row.Item(4) = deal.TradePrice
				row.Item(5) = deal.OrderQuantity
				row.Item(6) = deal.OrderPrice
				row.Item(7) = deal.TransactTime
                row.Item(8) = deal.Broker
                row.Item(9) = deal.CounterParty.ToString
                row.Item(10) = deal.Account
				row.Item(11) = deal.Trader
				row.Item(12) = deal.Text
                row.Item(13) = deal.OrderID
                row.Item(14) = deal.ID
				data.Rows.Add(row)
			Catch Exp As Exception
				RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
			End Try
		Next deal
		data.EndInit()
		Me.ResumeLayout(True)
	End Sub

	''' <summary>
	''' Creates the fifteen typed columns. A value that cannot be converted to a column's type, such
	''' as text in Qty, fails on assignment and is reported by the callers' handlers.
	''' </summary>
	Private Sub InitData()
		Try
			data = New DataTable("ColumnsTable")
			data.BeginInit()

			' Create columns.
			AddColumn(data, "Contract", GetType(String))
			AddColumn(data, "Status", GetType(String))
			AddColumn(data, "Buy/Sell", GetType(String))
			AddColumn(data, "Qty", GetType(Int32))
			AddColumn(data, "Price", GetType(Double))
            AddColumn(data, "Order Qty", GetType(Int32))
            AddColumn(data, "Order Price", GetType(Double))
            AddColumn(data, "Time", GetType(DateTime))
            AddColumn(data, "Member", GetType(String))
            AddColumn(data, "Counter Party", GetType(String))
            AddColumn(data, "Account", GetType(String))
            AddColumn(data, "Dealer", GetType(String))
            AddColumn(data, "Text", GetType(String))
			AddColumn(data, "OrderID", GetType(String))
			AddColumn(data, "ID", GetType(String))

			' Create a primary key..
			Dim indexColumns(0) As DataColumn
            ' Making ID the primary key is what lets Rows.Find in SetData and DeleteData work;
            ' without a key, Find throws.
            indexColumns(0) = data.Columns("ID")
			data.PrimaryKey = indexColumns

			data.EndInit()
		Catch Exp As Exception
			RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
		End Try
	End Sub


	Private Sub InitGrid()
		Try
			GridControl1.DataSource = data
			' PopulateColumns creates grid columns from the bound table, so the lookups by name
			' below depend on the column names given in InitData.
			GridControl1.DefaultView.PopulateColumns()

			Dim column As DevExpress.XtraGrid.Columns.GridColumn
			For Each column In GridView1.Columns
				column.Options = column.Options Or Columns.ColumnOptions.CanGrouped

				' Set format string.
				If column.Name = "Time" Then
					column.FormatType() = Columns.FormatTypeEnum.DateTime
					' "HH" is the 24-hour clock, so 14:05:09 shows as 14:05:09.
					column.FormatString() = "HH:mm:ss"
				End If

				' N4 shows four decimals, so 1.23456 displays as 1.2346.
				If column.Name = "Order Price" Or column.Name = "Price" Then
					column.FormatType() = Columns.FormatTypeEnum.Numeric
					column.FormatString() = "N4"
				End If

				' This final step decides grouping: only Account and Buy/Sell keep CanGrouped, and
				' every other column has it cleared.
				If column.Name = "Account" Or column.Name = "Buy/Sell" Then
					column.Options = column.Options Or Columns.ColumnOptions.CanGrouped
				Else
					column.Options = column.Options And Not Columns.ColumnOptions.CanGrouped
				End If
			Next column

			' Group
			GridView1.GroupSummary.Add(SummaryItemType.Count, "Qty")
			GridView1.GroupSummary.Item(0).DisplayFormat = "- {0} Deals"


			' Add style condtinons.
			AddConditionStyle("Buy", Color.LimeGreen, Nothing, FormatConditionEnum.Equal, "Buy/Sell", "Buy", True)
			AddConditionStyle("Sell", Color.Red, Nothing, FormatConditionEnum.Equal, "Buy/Sell", "Sell", True)

			AddConditionStyle("Rejected", Color.White, Color.Purple, FormatConditionEnum.Equal, "Status", "Rejected", False)
			AddConditionStyle("Filled", Color.White, Color.Gray, FormatConditionEnum.Equal, "Status", "Filled", False)

		Catch Exp As Exception
			RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
		End Try
	End Sub

	''' <summary>
	''' Counter that gives each added style a distinct name: the first call makes Custom1, the
	''' fourth Custom4.
	''' </summary>
	Private m_Row_Style As Integer
	''' <summary>
	''' Registers a named grid style and attaches it to the view through a format condition on one
	''' column. A Color of Nothing is Color.Empty, so passing Nothing skips that colour. The
	''' foreground branch assigns Options outright and the background branch ORs its flag in, so
	''' they must stay in this order.
	''' </summary>
	Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, ByVal pBackColor As Color, ByVal pCondition As DevExpress.XtraGrid.FormatConditionEnum, ByVal pColumn As String, ByVal pValue As Object, ByVal pApplyToRow As Boolean)
		Dim style As DevExpress.XtraGrid.StyleFormatCondition
		Try
			m_Row_Style += 1
			GridControl1.Styles.Add(pName, "Custom" & (m_Row_Style).ToString)

			If pColor <> Nothing Then
				GridControl1.Styles(pName).ForeColor = pColor
				GridControl1.Styles(pName).Options = DevExpress.Utils.StyleOptions.UseForeColor
			End If

			If pBackColor <> Nothing Then
				GridControl1.Styles(pName).BackColor = pBackColor
				GridControl1.Styles(pName).Options = GridControl1.Styles(pName).Options Or DevExpress.Utils.StyleOptions.UseBackColor
			End If

			' The key pName & "View" is added with the Custom name and then overwritten with
			' pName. Hashtable.Add throws on an existing key, so a repeated pName goes to the
			' error event.
			CType(GridView1.ViewStyles, Hashtable).Add(pName & "View", "Custom" & (m_Row_Style).ToString)
			CType(GridView1.ViewStyles, Hashtable).Item(pName & "View") = pName

			' Set style format condition
			style = New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, pValue, 0, GridView1.Columns.Item(pColumn), pApplyToRow)
			GridView1.FormatConditions.Add(style)

		Catch Exp As Exception
			RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
		End Try
	End Sub


	''' <summary>
	''' Caption is set to the column name, so the grid headers show the same text.
	''' </summary>
	Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
		Dim column As DataColumn
		column = New DataColumn(name, type)
		column.Caption = name
		column.ReadOnly = False
		data.Columns.Add(column)
		Return column
	End Function

	''' <summary>
	''' Removes a report by ID. If no row matches, nothing happens. DataRow.Delete removes a row
	''' still in the Added state outright; otherwise it marks the row Deleted. Only this method
	''' takes the SyncLock; the other methods that change data do not.
	''' </summary>
	Public Sub DeleteData(ByVal pID As String)
		SyncLock Me
			Try
				Dim rowToDelete As DataRow
				rowToDelete = data.Rows.Find(pID)
				If Not (rowToDelete Is Nothing) Then
					rowToDelete.Delete()
				End If
			Catch Exp As Exception
				RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
			End Try
		End SyncLock
	End Sub

	''' <summary>
	''' Clears every row with no error handling, unlike the other data methods.
	''' </summary>
	Public Sub DeleteAllDeals()
		data.Rows.Clear()
	End Sub

	''' <summary>
	''' Raises CloseForm on every close and does not cancel it.
	''' </summary>
	Private Sub frmNewDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		RaiseEvent CloseForm()
	End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpandAll.Click
        GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCollapseAll.Click
        GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        MyBase.ShowChangeStyle()
    End Sub

    Private Sub mnuSaveDealsToCVS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDealsToCVS.Click
    End Sub

    ''' <summary>
    ''' Loads the base layout, then reapplies the saved group-panel choice. CBool throws on text
    ''' that is not a Boolean, and nothing here catches it.
    ''' </summary>
    Public Sub LoadLayoutAndSettings()

        MyBase.LoadLayoutAndSettings("")

        Dim hide As Boolean = CBool(GetSetting("HideGroupPanel"))
        HideGroupPanel(hide)
    End Sub

    ''' <summary>
    ''' On a right-click, records the row only when the click hits a cell, but assigns the cmDeals
    ''' menu on every right-click.
    ''' </summary>
    Private Sub GridView1_MouseDown(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim hi As New GridHitInfo
                hi = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If hi.InRowCell Then
                    m_Row = hi.RowHandle
                End If
                GridControl1.ContextMenu = cmDeals
            End If
        Catch Exp As Exception
            RaiseEvent CurrencyFuturesWholesaleReportsFormError(Exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles only the ShowGroupPanel flag and leaves the other view options alone. It then saves
    ''' the choice so LoadLayoutAndSettings restores it.
    ''' </summary>
    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            GridView1.ViewOptions = GridView1.ViewOptions And (Not DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or (DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        End If

        MyBase.SaveSetting("HideGroupPanel", hide)
    End Sub

    ''' <summary>
    ''' Grouped columns are collected by FieldName, grouping is cleared, and the columns are placed
    ''' after the highest visible index. For example, with visible indexes 0 to 12 and Account and
    ''' Buy/Sell grouped, they become 13 and 14, in the order of the column collection.
    ''' </summary>
    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        Dim columnsToMove As ArrayList = New ArrayList
        Dim column As DevExpress.XtraGrid.Columns.GridColumn
        Dim maxIndex As Integer = 0
        For Each column In GridView1.Columns
            If column.GroupIndex <> -1 Then
                columnsToMove.Add(column.FieldName)
            End If

            ' Find the maximum index for visibe index in the grid.
            If column.VisibleIndex > maxIndex Then
                maxIndex = column.VisibleIndex
            End If
        Next column

        ' Remove all groups.
        GridView1.ClearGrouping()

        Dim columnName As String
        For Each columnName In columnsToMove
            maxIndex = maxIndex + 1
            GridView1.Columns(columnName).VisibleIndex = maxIndex
        Next columnName

    End Sub

    ''' <summary>
    ''' Removes every column filter but keeps the grouping and sorting.
    ''' </summary>
    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        GridView1.ClearSorting()
    End Sub

    ''' <summary>
    ''' Resizes every column to fit its content.
    ''' </summary>
    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        GridView1.BestFitColumns()
    End Sub
End Class
