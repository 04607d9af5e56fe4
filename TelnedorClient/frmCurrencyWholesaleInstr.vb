' Shows live currency future quotes in a DevExpress grid, backed by a DataTable keyed on contract
' name, and turns clicks on price cells into order requests. The constructor subscribes
' onMsgArrived to BroadcastQuote and then calls InitForm, which builds the table and grid columns
' and loads the starting quote dictionary. Each later quote is merged into that shared dictionary
' and written to the table by SetData. A left click on a bid or offer cell raises ShowOrder with a
' SingleOrder built from the row, and a right click records the row for the context menu commands.
' Most handlers catch exceptions and report them through InstrumentFormError, and closing the form
' unsubscribes and raises InstrumentFormClose.
Option Strict On
Option Explicit On 

Imports Ralmedex.Telnedor
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports Alvero.YieldX.Data
Imports System.ComponentModel

Public Class frmCurrencyWholesaleInstr
	Public Event InstrumentFormClose(ByVal type As Ralmedex.Telnedor.ContractTypes)
    Public Event InstrumentFormError(ByVal pError As String)
	Public Event ShowOrder(ByVal order As SingleOrder)
    Private data As DataTable
    ''' <summary>
    ''' Row handle of the last right click that landed on a cell, read by the context menu handlers.
    ''' A right click outside any cell leaves the previous value in place.
    ''' </summary>
    Private m_Row As Integer
	''' <summary>
	''' Quotes keyed by name. This holds the caller's dictionary object, so entries that
	''' onMsgArrived adds or replaces are visible to the caller too. CheckForOrder and mnuProperties
	''' look up quote details here.
	''' </summary>
	Private m_Quotes As Dictionary(Of String, CurrencyFutureQuote)
    ''' <summary>
    ''' True only while LoadLayoutAndSettings runs, and onMsgArrived drops quotes during that time.
    ''' </summary>
    Private m_InInit As Boolean = False

    Public Sub New(ByVal pQuotes As Dictionary(Of String, CurrencyFutureQuote))
		Me.InitializeComponent()

		' Registers for broadcast quotes. The Closing handler removes the registration with a new
		' delegate to the same method, which .NET treats as equal because the target and the
		' method match.
		BroadcastQuote.ClientConnect(New BroadcastQuote.OnMsgArrivedDel(AddressOf onMsgArrived))
		m_Quotes = pQuotes
		InitForm(m_Quotes)
    End Sub

    ''' <summary>
    ''' Existing column filters are cleared first, so only this one value filter stays active.
    ''' Column must be the name of a grid column.
    ''' </summary>
    Sub SetFilter(ByVal Column As String, ByVal Filter As String)
        GridView1.ClearColumnsFilter()
        GridView1.Columns(Column).FilterInfo = New ColumnFilterInfo( _
        ColumnFilterType.Value, Nothing, Filter)
    End Sub

	''' <summary>
	''' InitData must run before InitGrid, because the grid binds to the table that InitData
	''' creates. BeginUpdate holds back repaints while every quote is loaded, and EndUpdate sits in
	''' Finally so painting resumes even when loading fails.
	''' </summary>
	Private Sub InitForm(ByVal quotes As Dictionary(Of String, CurrencyFutureQuote))
		Try
			InitData()
			InitGrid()
			m_Quotes = quotes

			GridControl1.BeginUpdate()

			For Each q As CurrencyFutureQuote In m_Quotes.Values
				SetData(q)
			Next

		Catch e As Exception
			RaiseEvent InstrumentFormError(e.ToString & " " & e.StackTrace)
		Finally
			GridControl1.EndUpdate()
		End Try
	End Sub

    ''' <summary>
    ''' Replaces the held dictionary and pushes each of its quotes into the table. Rows whose
    ''' contracts are not in the new dictionary are kept, because SetData only updates or adds rows.
    ''' </summary>
    Public Sub UpdateDepths(ByVal quotes As Dictionary(Of String, CurrencyFutureQuote))
        m_Quotes = quotes

        GridControl1.BeginUpdate()

		For Each q As CurrencyFutureQuote In m_Quotes.Values
			SetData(q)
		Next

        GridControl1.EndUpdate()
    End Sub

	''' <summary>
	''' Upserts the quote by name, so a later order or properties view uses the newest quote object
	''' for that contract.
	''' </summary>
	Private Sub onMsgArrived(ByVal quote As CurrencyFutureQuote)
        If Not m_InInit Then
			If Not m_Quotes.ContainsKey(quote.Name) Then
				m_Quotes.Add(quote.Name, quote)
			Else
				m_Quotes.Item(quote.Name) = quote
            End If
			SetData(quote)
        End If
    End Sub

    ''' <summary>
    ''' Rows.Find uses the Contract primary key. A quote whose Name is already present updates that
    ''' row in place, with BeginEdit and EndEdit committing the ten values together. Any other quote
    ''' gets a new row appended. The column indexes 0 to 9 follow the order set in InitData, so Spot
    ''' lands in the Group column.
    ''' </summary>
    Public Sub SetData(ByVal pInstr As CurrencyFutureQuote)
        Dim row As DataRow

        Me.SuspendLayout()
        Try
			row = data.Rows.Find(pInstr.Name)

            If Not row Is Nothing Then
                row.BeginEdit()
                row.Item(0) = pInstr.Name
                row.Item(1) = pInstr.BuyQty
                row.Item(2) = pInstr.BuyPrice
                row.Item(3) = pInstr.SellPrice
                row.Item(4) = pInstr.SellQty
                row.Item(5) = pInstr.LastPrice
                row.Item(6) = pInstr.Time
                row.Item(7) = pInstr.Spot
                row.Item(8) = pInstr.ExpiryDate
                row.Item(9) = pInstr.Symbol
                row.EndEdit()
            Else
				row = data.NewRow()
				row.Item(0) = pInstr.Name
                row.Item(1) = pInstr.BuyQty
                row.Item(2) = pInstr.BuyPrice
                row.Item(3) = pInstr.SellPrice
                row.Item(4) = pInstr.SellQty
                row.Item(5) = pInstr.LastPrice
                row.Item(6) = pInstr.Time
                row.Item(7) = pInstr.Spot
                row.Item(8) = pInstr.ExpiryDate
                row.Item(9) = pInstr.Symbol
                data.Rows.Add(row)
            End If
        Catch e As Exception
            RaiseEvent InstrumentFormError(e.ToString)
        End Try
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Builds a yyyymm number from a name that starts with a three-letter month and a two-digit
    ''' year. For "MAR09" this gives smonth "MAR" and syear "09", so the string is "20"+"09"+"03"
    ''' and the result is 200903. An unknown month leaves month as Nothing, which concatenates as
    ''' empty, so "XYZ09" yields 2009. A name shorter than five characters makes Substring throw.
    ''' </summary>
    Private Function GetYearMonth(ByVal pFuture As String) As Integer
        Dim month As String
        Dim year As String

        Dim smonth As String = pFuture.Substring(0, 3)
        Dim syear As String = pFuture.Substring(3, 2)
        Select Case smonth
            Case "JAN"
                month = "01"
            Case "FEB"
                month = "02"
            Case "MAR"
                month = "03"
            Case "APR"
                month = "04"
            Case "MAY"
                month = "05"
            Case "JUN"
                month = "06"
            Case "JUL"
                month = "07"
            Case "AUG"
                month = "08"
            Case "SEP"
                month = "09"
            Case "OCT"
                month = "10"
            Case "NOV"
                month = "11"
            Case "DEC"
                month = "12"
        End Select

        year = "20" & syear & month
        Return CInt(year)
    End Function

    ''' <summary>
    ''' Each column gets a caption equal to its name and stays editable, since SetData writes every
    ''' cell.
    ''' </summary>
    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
        Dim col As DataColumn

        col = New DataColumn(name, type)
        col.Caption = name
        col.ReadOnly = False
        data.Columns.Add(col)
        Return col
    End Function

    ''' <summary>
    ''' The column order fixes the indexes that SetData writes by position. Making Contract the
    ''' primary key lets Rows.Find look rows up by name and stops the table from holding two rows
    ''' with the same contract.
    ''' </summary>
    Private Sub InitData()
        Try
            Me.data = New DataTable("ColumnsTable")

            data.BeginInit()
            AddColumn(data, "Contract", System.Type.GetType("System.String"))
            AddColumn(data, "Bid Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Bid", System.Type.GetType("System.Single"))
            AddColumn(data, "Offer", System.Type.GetType("System.Single"))
            AddColumn(data, "Offer Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Last", System.Type.GetType("System.Single"))
            AddColumn(data, "Time", System.Type.GetType("System.DateTime"))
            AddColumn(data, "Group", System.Type.GetType("System.String"))
            AddColumn(data, "Expiry", System.Type.GetType("System.DateTime"))
            AddColumn(data, "Symbol", System.Type.GetType("System.String"))

            data.PrimaryKey = New DataColumn() {data.Columns("Contract")}
            data.EndInit()
        Catch e As Exception
            RaiseEvent InstrumentFormError(e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' PopulateColumns creates one grid column per table column, and only after that can
    ''' SetupColumns adjust them by name.
    ''' </summary>
    Private Sub InitGrid()
        Try
            GridControl1.SmoothDrawing = True
            GridControl1.DataSource = data
            GridControl1.DefaultView.PopulateColumns()
            SetupColumns()

        Catch e As Exception
            RaiseEvent InstrumentFormError(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Also called by the remove-all-formatting command to restore formats. Time shows as 24-hour
    ''' hh:mm:ss, and prices show four decimals, so 1.5 displays as 1.5000.
    ''' </summary>
    Private Sub SetupColumns()
        Dim col As GridColumn
        For Each col In GridView1.Columns
            If col.Name = "Contract" Or col.Name = "Month" _
            Or col.Name = "Group" Or col.Name = "Put/Call" _
            Or col.Name = "Future" Or col.Name = "YM" Then
                col.Options = col.Options Or ColumnOptions.CanFocused
            End If
            If col.Name = "Sort" Then
                col.VisibleIndex = -1
            End If
            If col.Name = "Time" Then
                col.FormatString = "HH:mm:ss"
            End If
            If col.Name = "Bid" Or col.Name = "Offer" Or col.Name = "Last" Then
                col.FormatString = "0.0000"
            End If
        Next
    End Sub

    ''' <summary>
    ''' The static index survives between calls, which gives each style a distinct internal name
    ''' such as Custom1, then Custom2. The named style only sets the fore color and is attached to
    ''' the given column through a format condition.
    ''' </summary>
    Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, _
    ByVal pCondition As DevExpress.XtraGrid.FormatConditionEnum, ByVal pColumn As String)
        Static index As Integer
        Try
            Dim myColor As DevExpress.XtraGrid.StyleFormatCondition
            index = index + 1
            GridControl1.Styles.Add(pName, "Custom" & index.ToString)

            GridControl1.Styles(pName).ForeColor = pColor
            GridControl1.Styles(pName).Options = DevExpress.Utils.StyleOptions.UseForeColor

            GridView1.ViewStyles.Add(pName & "View", "Custom" & index.ToString)
            GridView1.ViewStyles.Item(pName & "View") = pName

            myColor = New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, 0, 0, GridView1.Columns(pColumn))
            GridView1.FormatConditions.Add(myColor)
        Catch e As Exception
            RaiseEvent InstrumentFormError(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Unsubscribes before raising the close event so no more quotes reach this form. The close
    ''' event always reports IndividualFutures as the contract type.
    ''' </summary>
    Private Sub frmInstruments_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
		BroadcastQuote.ClientDisconnect(New BroadcastQuote.OnMsgArrivedDel(AddressOf onMsgArrived))

		RaiseEvent InstrumentFormClose(ContractTypes.IndividualFutures)
    End Sub

	''' <summary>
	''' A click on Bid or Bid Qty produces a Buy that takes its price and quantity from the row's
	''' Offer side. A click on Offer or Offer Qty produces a Sell that takes them from the Bid side.
	''' For example, with Offer 1.2010 and Offer Qty 5, clicking Bid yields a Buy of 5 at 1.2010.
	''' Counterparty, exchange, expiry and symbol come from the dictionary quote matched by
	''' Contract. Clicks on any other column do nothing, and a missing key or an empty cell throws
	''' and is reported as an error.
	''' </summary>
	Private Sub CheckForOrder(ByVal pcol As GridColumn, ByVal prow As Integer)
		Try
            If pcol.FieldName = "Bid" Or pcol.FieldName = "Bid Qty" Then
                Dim row As DataRow
                Dim q As CurrencyFutureQuote
				Dim order As SingleOrder

                row = GridView1.GetDataRow(prow)
				q = m_Quotes.Item(CType(row.Item("Contract"), String))

				order = New SingleOrder()
				With order
					.CounterParty = q.CounterParty
					.Exchange = q.Exchange
					.ExpiryDate = q.ExpiryDate
					.Name = q.Name
					.Price = CDbl(row.Item("Offer"))
					.Quantity = CInt(row.Item("Offer Qty"))
					.Side = Alvero.YieldX.Data.Side.Buy
					.Symbol = q.Symbol
					.TransactTime = Date.Now
                End With

                RaiseEvent ShowOrder(order)
			ElseIf pcol.FieldName = "Offer" Or pcol.FieldName = "Offer Qty" Then
				Dim row As DataRow
				Dim q As CurrencyFutureQuote
				Dim order As SingleOrder

				row = GridView1.GetDataRow(prow)
				q = m_Quotes.Item(CType(row.Item("Contract"), String))

				order = New SingleOrder()
				With order
					.CounterParty = q.CounterParty
					.Exchange = q.Exchange
					.ExpiryDate = q.ExpiryDate
					.Name = q.Name
					.Price = CDbl(row.Item("Bid"))
					.Quantity = CInt(row.Item("Bid Qty"))
					.Side = Alvero.YieldX.Data.Side.Sell
					.Symbol = q.Symbol
					.TransactTime = Date.Now
				End With

				RaiseEvent ShowOrder(order)
            End If
		Catch e As Exception
			RaiseEvent InstrumentFormError(e.ToString)
		End Try
	End Sub

	''' <summary>
	''' CalcHitInfo converts the mouse point into a row and column. A right click attaches the
	''' context menu and remembers the row only when it hits a cell, while a left click on a cell
	''' goes to CheckForOrder.
	''' </summary>
	Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
		Try
			If e.Button = MouseButtons.Right Then
				Dim ccinfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
				ccinfo = GridView1.CalcHitInfo(New Point(e.X, e.Y))
				If ccinfo.InRowCell Then
					m_Row = ccinfo.RowHandle
				End If
				GridControl1.ContextMenu = cmInstrument
			ElseIf e.Button = MouseButtons.Left Then
				Dim ccinfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
				ccinfo = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If ccinfo.InRowCell Then
                    CheckForOrder(ccinfo.Column, ccinfo.RowHandle)
                End If
			End If
		Catch e1 As Exception
			RaiseEvent InstrumentFormError(e1.ToString)
		End Try
    End Sub

    Private Sub GridView1_RowCellDefaultAlignment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles GridView1.RowCellDefaultAlignment
		Try

		Catch ex As Exception
			RaiseEvent InstrumentFormError(ex.ToString)
		End Try
    End Sub

	Private Sub mnuChangeStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
		ShowChangeStyle()
	End Sub

	Private Sub mnuContractDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContractDetails.Click
		Dim row As DataRow
		Try
			' Group row handles are excluded because they have no data row behind them.
			If Not GridView1.IsGroupRow(m_Row) Then
				row = GridView1.GetDataRow(m_Row)
			End If

		Catch ex As Exception
			RaiseEvent InstrumentFormError(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Quote updates are held off while the base class reloads the layout. The Finally block clears
	''' the flag even when loading fails.
	''' </summary>
	Public Sub LoadLayoutAndSettings()
		Try
			m_InInit = True
			MyBase.LoadLayoutAndSettings("")
		Catch e As Exception
			RaiseEvent InstrumentFormError("LoadLayoutAndSettings " & e.ToString)
		Finally
			m_InInit = False
		End Try
	End Sub

	''' <summary>
	''' Works on the row from the last right click and returns when that handle no longer maps to a
	''' data row. TryGetValue leaves q as Nothing for an unknown contract, so no window opens in
	''' that case.
	''' </summary>
	Private Sub mnuProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
		Dim row As DataRow
		Dim q As CurrencyFutureQuote
		Dim contractName As String

		row = GridView1.GetDataRow(m_Row)
		If row Is Nothing Then Return
		contractName = CType(row.Item("Contract"), String)
		m_Quotes.TryGetValue(contractName, q)


		If Not q Is Nothing Then
			Dim vForm As New frmProperties
			vForm.PropertyObject = q
			vForm.Show()
		End If
	End Sub

	Private Sub mnuExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExpandAll.Click
		GridView1.ExpandAllGroups()
	End Sub

	Private Sub mnuCollapseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCollapseAll.Click
		GridView1.CollapseAllGroups()
	End Sub

	Private Sub mnuBestFitColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
		GridView1.BestFitColumns()
	End Sub

    Private Sub mnuRemoveAllGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
		RemoveAllGroups()
    End Sub

    ''' <summary>
    ''' Grouped columns drop out of the visible columns, so their field names are gathered before
    ''' ClearGrouping. They are then placed after the highest visible index so they reappear at the
    ''' right. For example, if the highest visible index is 6, two grouped columns get 7 and 8.
    ''' </summary>
    Private Sub RemoveAllGroups()
        Dim al As New ArrayList
        Dim col As GridColumn
        Dim maxsort As Integer

        For Each col In GridView1.Columns
            If col.GroupIndex <> -1 Then
                al.Add(col.FieldName)
            End If
            If col.VisibleIndex > maxsort Then
                maxsort = col.VisibleIndex
            End If
        Next
        GridView1.ClearGrouping()
        For Each it As String In al
            maxsort += 1
            GridView1.Columns(it).VisibleIndex = maxsort
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        GridView1.ClearSorting()
    End Sub

	Public Sub BestFitColumns()
		GridView1.BestFitColumns()
	End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    ''' <summary>
    ''' Clears or sets the ShowGroupPanel flag without touching the other view options, and saves
    ''' the choice as a setting.
    ''' </summary>
    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            GridView1.ViewOptions = GridView1.ViewOptions And Not DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        End If
        SaveSetting("HideGroupPanel", hide)
    End Sub

    ''' <summary>
    ''' Does nothing unless a SortList setting exists. Each saved entry's SortOrder is written into
    ''' its contract's row, and the grid is then sorted ascending on the Sort column.
    ''' </summary>
    Private Sub UpdateSort()
        Dim it As InstrumentSort
        Dim row As DataRow

        If GetSetting("SortList") Is Nothing Then
            Return
        End If
        GridView1.ClearSorting()
        Dim list As Hashtable = CType(GetSetting("SortList"), Hashtable)

        For Each it In list.Values
            row = data.Rows.Find(it.Contract)
            If Not row Is Nothing Then
                row.BeginEdit()
                row.Item(11) = it.SortOrder
                row.EndEdit()
            End If
        Next

        GridView1.Columns("Sort").SortOrder = DevExpress.XtraGrid.ColumnSortOrder.Ascending

    End Sub
    ''' <summary>
    ''' Ungrouping first brings grouped columns back into view, then filters and sorting are
    ''' cleared. The column formats are reapplied, and the best fit runs last so widths match the
    ''' restored layout.
    ''' </summary>
    Private Sub mnuRemoveAllFormatting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFormatting.Click
        RemoveAllGroups()
        GridView1.ClearColumnsFilter()
        GridView1.ClearSorting()
        SetupColumns()
        BestFitColumns()

    End Sub

End Class
