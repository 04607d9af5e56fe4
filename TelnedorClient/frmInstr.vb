' Shows a live market grid for one contract type. It fills a DataTable from depth snapshots and
' single-contract broadcasts, and raises events so the host can open order, depth, card, strike
' and basket windows. The constructor hooks three broadcaster callbacks, sets the caption and menu
' for the type, builds and binds the table, then loads every matching depth; Closing unhooks the
' same callbacks. Every row write goes through SetData, which inserts or updates one row keyed by
' Contract, while futures updates on option and delta forms refresh rows through UpdateVolsMid.
' Single updates are dropped while m_InInit is set, and context-menu commands act on the row
' handle a right-click stored in m_Row.
Imports Ralmedex.Bases
Imports DevExpress.XtraEditors

Public Class frmInstr
    Inherits Ralmedex.Bases.BaseGridForm

    ''' <summary>
    ''' Raised from Closing with this form's type so the host can tell which instrument form went
    ''' away.
    ''' </summary>
    Public Event InstrumentFormClose(ByVal pType As Ralmedex.Telnedor.ContractTypes)
    ''' <summary>
    ''' Carries the text of exceptions caught throughout the form; the handlers report them here
    ''' instead of rethrowing.
    ''' </summary>
    Public Event InstrumentFormError(ByVal pError As String)
    Public Event NewDepthForm(ByVal pContract As String)
    Public Event NewCardForm(ByVal pContract As String)
    ''' <summary>
    ''' pBS is "B" when a bid-side cell was clicked and "S" for an offer-side cell, as chosen in
    ''' CheckForOrder.
    ''' </summary>
    Public Event ShowOrder(ByVal pContract As String, ByVal pBS As String)
    Public Event AddNewStrike(ByVal pType As Ralmedex.Telnedor.ContractTypes)
    Public Event ShowBaseContract(ByVal Contract As String)
    Public Event ShowBasketOrder()
    ''' <summary>
    ''' Raised after each full snapshot has been applied to the grid.
    ''' </summary>
    Public Event Subscribe(ByVal type As Ralmedex.Telnedor.ContractTypes)

    ''' <summary>
    ''' Backing table of the grid; SetData, UpdateVolsMid and UpdateSort address its columns by
    ''' position, so the column order built in InitData must stay fixed.
    ''' </summary>
    Private data As DataTable
    Private m_Type As Ralmedex.Telnedor.ContractTypes
    ''' <summary>
    ''' Row handle of the last right-clicked cell, read later by the context-menu commands; a
    ''' right-click outside a cell leaves the previous value.
    ''' </summary>
    Private m_Row As Integer
    ''' <summary>
    ''' Collection keyed by contract string, as used by Contains and the indexer in onMsgArrived and
    ''' mnuProperties.
    ''' </summary>
    Private m_Depths As Ralmedex.Telnedor.Depths
    Private m_Contracts As Ralmedex.Telnedor.Contracts
    ''' <summary>
    ''' While True, onMsgArrived ignores single-contract updates; set by the broadcaster's init
    ''' callback and around layout loading.
    ''' </summary>
    Private m_InInit As Boolean = False

    Public Sub New(ByVal pType As Ralmedex.Telnedor.ContractTypes, ByVal pDepths As Ralmedex.Telnedor.Depths)
        MyBase.New()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BroadcastDepth.ClientConnect(AddressOf onMsgArrived)
        ' Snapshot callback; this and the single-update and init callbacks are removed again by
        ' matching Disconnect calls in frmInstruments_Closing.
        BroadcastDepth.ClientConnectAll(AddressOf onMsgAllArrived)
        BroadcastDepth.InitConnect(AddressOf onInit)

        m_Depths = pDepths
        ' m_Type must be set before InitForm, because InitData, InitGrid, SetupColumns and SetData
        ' all branch on it.
        m_Type = pType

        'Set form text
        If m_Type = Ralmedex.Telnedor.ContractTypes.Future Then Me.Text = "Futures"
        ' The checks run in order and later ones overwrite Text, so EquityOption first gets
        ' "Options" and then "Equity Options" below, and EquityDelta likewise ends as "Equity
        ' Deltas"; Add Strike is shown for Option, EquityOption, Delta and EquityDelta.
        If m_Type = Ralmedex.Telnedor.ContractTypes.EquityOption Or m_Type = Ralmedex.Telnedor.ContractTypes.Option Then
            Me.Text = "Options"
            mnuAddStrike.Visible = True
        End If
        If m_Type = Ralmedex.Telnedor.ContractTypes.Spread Then Me.Text = "Spreads"
        If m_Type = Ralmedex.Telnedor.ContractTypes.Split Then Me.Text = "Splits"
        If m_Type = Ralmedex.Telnedor.ContractTypes.SpotAgri Then Me.Text = "Spot Agris"
        If m_Type = Ralmedex.Telnedor.ContractTypes.Delta Or m_Type = Ralmedex.Telnedor.ContractTypes.EquityDelta Then
            Me.Text = "Deltas"
            mnuAddStrike.Visible = True
        End If
        If m_Type = Ralmedex.Telnedor.ContractTypes.EquityFutures Then Me.Text = "Equity Futures"
        If m_Type = Ralmedex.Telnedor.ContractTypes.EquityOption Then Me.Text = "Equity Options"
        If m_Type = Ralmedex.Telnedor.ContractTypes.EquitySpread Then Me.Text = "Equity Spreads"
        If m_Type = Ralmedex.Telnedor.ContractTypes.EquityDelta Then Me.Text = "Equity Deltas"

        InitForm(m_Depths)
    End Sub

    ''' <summary>
    ''' Clears the filters on all columns first, so only this one custom filter remains, with Filter
    ''' passed as the filter string of a Custom ColumnFilterInfo.
    ''' </summary>
    Public Sub SetFilter(ByVal Column As String, ByVal Filter As String)
        GridView1.ClearColumnsFilter()
        GridView1.Columns(Column).FilterInfo = New DevExpress.XtraGrid.Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, Filter)
    End Sub

    ''' <summary>
    ''' Loads matching depths between BeginUpdate and EndUpdate so the grid redraws once; EndUpdate
    ''' sits in Finally so a failure does not leave the grid locked in update mode.
    ''' </summary>
    Private Sub InitForm(ByVal pDepths As Ralmedex.Telnedor.Depths)
        Try
            'Init Instrument grid
            InitData(m_Type)
            InitGrid(m_Type)

            m_Depths = pDepths
            GridControl1.BeginUpdate()
            For Each lDepth As Ralmedex.Telnedor.Depth In pDepths
                If lDepth.ContractType = m_Type Then SetData(lDepth)
            Next
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString & " " & ex.StackTrace)
        Finally
            GridControl1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies a whole depth collection; SetData updates existing rows in place, so repeated
    ''' snapshots never duplicate a contract, and rows for contracts missing from pDepths stay in
    ''' the table.
    ''' </summary>
    Public Sub UpdateDepths(ByVal pDepths As Ralmedex.Telnedor.Depths)
        Try
            m_Depths = pDepths
            GridControl1.BeginUpdate()
            For Each lDepth As Ralmedex.Telnedor.Depth In pDepths
                If lDepth.ContractType = m_Type Then SetData(lDepth)
            Next
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString & " " & ex.StackTrace)
        Finally
            GridControl1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Same loading loop as UpdateDepths, but with no Try block around it.
    ''' </summary>
    Private WriteOnly Property InstrumentData() As Ralmedex.Telnedor.Depths
        Set(ByVal Value As Ralmedex.Telnedor.Depths)
            m_Depths = Value

            GridControl1.BeginUpdate()
            For Each lDepth As Ralmedex.Telnedor.Depth In m_Depths
                If lDepth.ContractType = m_Type Then SetData(lDepth)
            Next
            GridControl1.EndUpdate()
        End Set
    End Property

    ''' <summary>
    ''' Adds last * 34 * ton * days * 12/365 to last, with days as fractional days between the two
    ''' dates; last 100, ton 1 and 30 days give 100 * 34 * 30 * 0.032877 + 100, about 3453.4.
    ''' </summary>
    Private Function CalcFairValue(ByVal last As Single, ByVal ton As Integer, ByVal neardate As DateTime, ByVal fardate As DateTime) As Single
        Dim days As Double = fardate.Subtract(neardate).TotalDays
        '*** Special FV-Calculation ***
        Dim res As Single = CSng((last * 34 * ton * days * (12 / 365)) + last)
        Return res
    End Function

    ''' <summary>
    ''' Full-snapshot callback: applies every depth of this form's type, then raises Subscribe with
    ''' that type.
    ''' </summary>
    Private Sub onMsgAllArrived(ByVal pDepths As Ralmedex.Telnedor.Depths)
        UpdateDepths(pDepths)
        RaiseEvent Subscribe(m_Type)
    End Sub

    ''' <summary>
    ''' Init callback from the broadcaster; it overwrites m_InInit with whatever the broadcaster
    ''' sends.
    ''' </summary>
    Private Sub onInit(ByVal init As Boolean)
        m_InInit = init
    End Sub

    ''' <summary>
    ''' Single-contract broadcast. It is ignored while m_InInit is set. Only this form's contract
    ''' type is stored and shown, but a futures depth also refreshes option and delta rows.
    ''' m_Depths is kept in step, adding an unseen contract or replacing the stored one.
    ''' </summary>
    Private Sub onMsgArrived(ByVal pDepth As Ralmedex.Telnedor.Depth)
        If Not m_InInit Then
            If pDepth.ContractType = m_Type Then
                If Not m_Depths.Contains(pDepth.Contract) Then
                    m_Depths.Add(pDepth)
                Else
                    m_Depths(pDepth.Contract) = pDepth
                End If

                SetData(pDepth)
            End If
            ' Futures depths also reach option and delta forms, where they refresh Volatility and
            ' Mid on every row whose contract begins with the future's contract; this runs even
            ' when the depth's type matches m_Type.
            If pDepth.ContractType = Ralmedex.Telnedor.ContractTypes.Future Or pDepth.ContractType = Ralmedex.Telnedor.ContractTypes.EquityFutures Then
                If m_Type = Ralmedex.Telnedor.ContractTypes.Delta Or m_Type = Ralmedex.Telnedor.ContractTypes.EquityDelta Or m_Type = Ralmedex.Telnedor.ContractTypes.EquityOption Or m_Type = Ralmedex.Telnedor.ContractTypes.Option Then
                    UpdateVolsMid(pDepth)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upserts one row: Rows.Find relies on the Contract primary key set in InitData, and a missing
    ''' row is created, filled and added. Fields are written by column position, and the descriptive
    ''' columns come from splitting Contract on spaces. Any exception, such as a contract with too
    ''' few space-separated parts, is reported through InstrumentFormError and a new row is then not
    ''' added.
    ''' </summary>
    Public Sub SetData(ByVal pInstr As Ralmedex.Telnedor.Depth, Optional ByVal fairValue As Single = 0)
        ' Depths of other types are ignored, so callers may pass a mixed collection.
        If pInstr.ContractType <> m_Type Then Exit Sub
        SuspendLayout()
        Try
            Dim lRow As DataRow = data.Rows.Find(pInstr.Contract)
            Dim lNewRow As Boolean = False
            If lRow Is Nothing Then
                lRow = data.NewRow()
                lNewRow = True
            End If

            lRow.BeginEdit()
            lRow(0) = pInstr.Contract
            lRow(1) = pInstr.BidQty
            lRow(2) = pInstr.Bid
            lRow(3) = pInstr.Offer
            lRow(4) = pInstr.OfferQty
            lRow(5) = pInstr.Last
            lRow(6) = pInstr.LastTime
            lRow(7) = pInstr.Change
            lRow(8) = pInstr.High
            lRow(9) = pInstr.Low
            lRow(10) = pInstr.Volume
            ' Volatility is rounded to two decimals through string formatting before storing, so
            ' 0.456 is stored as 0.46.
            lRow(11) = CType(pInstr.Volatility.ToString("#.#0"), Single)
            lRow(12) = pInstr.Mid
            ' Zero means no fair value was given: an existing row keeps its previous Fair Value
            ' and a new row leaves it empty.
            If Not fairValue = 0 Then lRow(13) = fairValue
            ' Example for an Option: "MAR24 ABC 150 C" gives Month "MAR24", Group "ABC", Future
            ' "MAR24 ABC", Strike 150, Put/Call "Call" and YM 202403.
            Dim lContract() As String = pInstr.Contract.Split(New Char() {" "})
            lRow(14) = lContract(0)

            If Not m_Type = Ralmedex.Telnedor.ContractTypes.SpotAgri Then
                ' Delta contracts take the group from the third part instead of the second; every
                ' other non-spot type, EquityDelta included, uses the second part.
                If Not m_Type = Ralmedex.Telnedor.ContractTypes.Delta Then
                    lRow(15) = lContract(1)
                    lRow(16) = lContract(0) & " " & lContract(1)
                Else
                    lRow(15) = lContract(2)
                    lRow(16) = lContract(0) & " " & lContract(2)
                End If
                ' Only Option and Delta rows get Strike and Put/Call; the strike is the
                ' next-to-last part, and any last part other than "P" is shown as "Call".
                If m_Type = Ralmedex.Telnedor.ContractTypes.Option Or m_Type = Ralmedex.Telnedor.ContractTypes.Delta Then
                    lRow(17) = CSng(lContract(lContract.Length - 2))
                    If lContract(lContract.Length - 1) = "P" Then
                        lRow(18) = "Put"
                    Else
                        lRow(18) = "Call"
                    End If
                End If
                ' YM is numeric yyyyMM, so sorting on it orders months chronologically rather than
                ' alphabetically.
                lRow(19) = GetYearMonth(lContract(0))

            Else
                ' Spot agri layout by position: the first part is Grade, then Silo Owner, Silo
                ' Name, Group taken from the first part up to its first dash, and Origin from the
                ' fourth part; YM is not written.
                lRow(15) = lContract(1)
                lRow(16) = lContract(2)
                lRow(17) = lContract(0).Split(New Char() {"-"})(0)
                lRow(18) = lContract(3)
            End If

            ' Sort takes this contract's SortOrder from the SortList setting, a Hashtable of
            ' InstrumentSort keyed by contract, and 0 when the setting or the entry is absent.
            If Not GetSetting("SortList") Is Nothing Then
                If CType(GetSetting("SortList"), Hashtable).ContainsKey(pInstr.Contract) Then
                    Dim si As InstrumentSort = CType(GetSetting("SortList"), Hashtable)(pInstr.Contract)
                    lRow(20) = si.SortOrder
                Else
                    lRow(20) = 0
                End If
            Else
                lRow(20) = 0
            End If
            lRow.EndEdit()

            ' A new row joins the table only after all its fields are set, so the grid does not
            ' see it half filled.
            If lNewRow Then data.Rows.Add(lRow)

        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
        ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Turns the first five characters, an upper-case month abbreviation and a two-digit year, into
    ''' yyyyMM; "MAR24" becomes "20" &amp; "24" &amp; "03", which is 202403. A prefix not in the
    ''' list leaves lMonth unset, so the result is only 20yy, and a string shorter than five
    ''' characters makes Substring throw.
    ''' </summary>
    Private Function GetYearMonth(ByVal pFuture As String) As Integer
        Dim lMonthNumber As String
        Dim lYear As String

        lMonthNumber = pFuture.Substring(0, 3)
        lYear = pFuture.Substring(3, 2)

        Dim lMonth As String

        Select Case lMonthNumber
            Case "JAN"
                lMonth = "01"
            Case "FEB"
                lMonth = "02"
            Case "MAR"
                lMonth = "03"
            Case "APR"
                lMonth = "04"
            Case "MAY"
                lMonth = "05"
            Case "JUN"
                lMonth = "06"
            Case "JUL"
                lMonth = "07"
            Case "AUG"
                lMonth = "08"
            Case "SEP"
                lMonth = "09"
            Case "OCT"
                lMonth = "10"
            Case "NOV"
                lMonth = "11"
            Case "DEC"
                lMonth = "12"

        End Select
        Dim complete As String = "20" & lYear & lMonth
        Return CInt(complete)
    End Function

    ''' <summary>
    ''' Mid is the average of the top bid and top offer when both exist and are non-zero, so 99.5
    ''' and 100.5 give 100; otherwise the depth's own Mid is used. Every row whose Contract begins
    ''' with this depth's contract then gets the depth's Volatility and this Mid, each rounded to
    ''' two decimals.
    ''' </summary>
    Public Sub UpdateVolsMid(ByVal pInstr As Ralmedex.Telnedor.Depth)
        Dim lMid As Single
        GridControl1.BeginUpdate()
        SuspendLayout()
        Try
            If pInstr.BidPrices.Count > 0 And pInstr.OfferPrices.Count > 0 Then
                If pInstr.BidPrices(0) <> 0 And pInstr.OfferPrices(0) <> 0 Then
                    lMid = CType((pInstr.BidPrices(0) + pInstr.OfferPrices(0)) / 2, Single)
                Else
                    lMid = pInstr.Mid
                End If
            Else
                lMid = pInstr.Mid
            End If

            For Each lRow As DataRow In data.Rows
                Dim contract As String = CStr(lRow(0))
                ' IndexOf returning 0 is a prefix test: "MAR24 ABC" matches the row "MAR24 ABC 150
                ' C".
                If contract.IndexOf(pInstr.Contract) = 0 Then
                    lRow.BeginEdit()
                    lRow(11) = Math.Round(CType(pInstr.Volatility, Double), 2)
                    lRow(12) = Math.Round(CType(lMid, Double), 2)
                    lRow.EndEdit()
                End If
            Next

        Catch ex As Exception
            RaiseEvent InstrumentFormError("UpdateVolsMid:" & ex.ToString)
        End Try

        ' Reached after a caught exception as well, because the Catch does not rethrow, so
        ' BeginUpdate and SuspendLayout are always paired here.
        GridControl1.EndUpdate()
        ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Caption is set equal to the name, so grid headers show the same text that the column lookups
    ''' by name use.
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
    ''' Builds the columns in a fixed order: Contract at 0 through Fair Value at 13, five
    ''' type-dependent columns at 14 to 18, YM at 19 and Sort at 20. SpotAgri puts Grade, Silo
    ''' Owner, Silo Name, Group and Origin where the other types have Month, Group, Future, Strike
    ''' and Put/Call.
    ''' </summary>
    Private Sub InitData(ByVal pType As Ralmedex.Telnedor.ContractTypes)
        Try
            data = New DataTable("ColumnsTable")
            data.BeginInit()

            AddColumn(data, "Contract", System.Type.GetType("System.String"))
            AddColumn(data, "Bid Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Bid", System.Type.GetType("System.Single"))
            AddColumn(data, "Offer", System.Type.GetType("System.Single"))
            AddColumn(data, "Offer Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Last", System.Type.GetType("System.Single"))
            AddColumn(data, "Time", System.Type.GetType("System.String"))
            AddColumn(data, "Change", System.Type.GetType("System.Single"))
            AddColumn(data, "High", System.Type.GetType("System.Single"))
            AddColumn(data, "Low", System.Type.GetType("System.Single"))
            AddColumn(data, "Total", System.Type.GetType("System.Int32"))
            AddColumn(data, "Volatility", System.Type.GetType("System.Single"))
            AddColumn(data, "Mid", System.Type.GetType("System.Single"))
            AddColumn(data, "Fair Value", System.Type.GetType("System.Single"))
            If Not pType = Ralmedex.Telnedor.ContractTypes.SpotAgri Then
                AddColumn(data, "Month", System.Type.GetType("System.String"))
                AddColumn(data, "Group", System.Type.GetType("System.String"))
                AddColumn(data, "Future", System.Type.GetType("System.String"))
                AddColumn(data, "Strike", System.Type.GetType("System.Single"))
                AddColumn(data, "Put/Call", System.Type.GetType("System.String"))
            Else
                AddColumn(data, "Grade", System.Type.GetType("System.String"))
                AddColumn(data, "Silo Owner", System.Type.GetType("System.String"))
                AddColumn(data, "Silo Name", System.Type.GetType("System.String"))
                AddColumn(data, "Group", System.Type.GetType("System.String"))
                AddColumn(data, "Origin", System.Type.GetType("System.String"))
            End If
            AddColumn(data, "YM", System.Type.GetType("System.Int32"))
            AddColumn(data, "Sort", System.Type.GetType("System.Int32"))

            ' The primary key on Contract is what Rows.Find in SetData and UpdateSort searches,
            ' and it rejects a second row for the same contract.
            Me.data.PrimaryKey = New System.Data.DataColumn() {data.Columns("Contract")}

            data.EndInit()

        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the table, creates grid columns from it, colors Change red below zero and blue above,
    ''' applies the visibility rules for this type and adds a per-group row count on Put/Call.
    ''' </summary>
    Private Sub InitGrid(ByVal pType As Ralmedex.Telnedor.ContractTypes)
        Try
            GridControl1.SmoothDrawing = True

            GridControl1.DataSource = data
            GridControl1.DefaultView.PopulateColumns()

            AddConditionStyle("NegativeChange", Color.Red, DevExpress.XtraGrid.FormatConditionEnum.Less, "Change")
            AddConditionStyle("PositiveChange", Color.Blue, DevExpress.XtraGrid.FormatConditionEnum.Greater, "Change")

            SetupColumns(pType)

            GridView1.GroupSummary.Add(DevExpress.XtraGrid.SummaryItemType.Count, "Put/Call")

        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hides columns by setting VisibleIndex to -1; it never shows a column, so running it again
    ''' from mnuRemoveAllFormatting only reapplies the hiding defaults.
    ''' </summary>
    Private Sub SetupColumns(ByVal pType As Ralmedex.Telnedor.ContractTypes)
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
            If col.Name = "Change" Then
                Dim style As New DevExpress.XtraGrid.StyleFormatCondition(DevExpress.XtraGrid.FormatConditionEnum.Less, Nothing, "NegativeChange", 0, 0, col)
                GridView1.FormatConditions.Add(style)
                style = New DevExpress.XtraGrid.StyleFormatCondition(DevExpress.XtraGrid.FormatConditionEnum.Greater, Nothing, "PositiveChange", 0, 0, col)
                GridView1.FormatConditions.Add(style)
            End If
            ' Futures forms hide Volatility and Mid.
            If col.Name = "Volatility" Or col.Name = "Mid" Then
                If m_Type = Ralmedex.Telnedor.ContractTypes.Future OrElse m_Type = Ralmedex.Telnedor.ContractTypes.EquityFutures Then
                    col.VisibleIndex = -1
                End If
            End If
            ' Spread, Split and EquitySpread forms keep the bid and offer columns and hide the
            ' trade-history, Volatility and Mid columns.
            If col.Name = "Last" Or col.Name = "Change" Or col.Name = "Time" Or col.Name = "High" Or col.Name = "Low" Or col.Name = "Total" Or col.Name = "Volatility" Or col.Name = "Mid" Then
                If m_Type = Ralmedex.Telnedor.ContractTypes.Spread OrElse m_Type = Ralmedex.Telnedor.ContractTypes.Split OrElse m_Type = Ralmedex.Telnedor.ContractTypes.EquitySpread Then col.VisibleIndex = -1
            End If
            ' Fair Value stays visible only on Spread forms.
            If col.Name = "Fair Value" Then
                If Not m_Type = Ralmedex.Telnedor.ContractTypes.Spread Then col.VisibleIndex = -1
            End If
            ' Strike, Put/Call and Future stay visible only for Option, Delta and SpotAgri forms.
            If col.Name = "Strike" Or col.Name = "Put/Call" Or col.Name = "Future" Then
                If Not m_Type = Ralmedex.Telnedor.ContractTypes.Option AndAlso Not m_Type = Ralmedex.Telnedor.ContractTypes.Delta AndAlso Not m_Type = Ralmedex.Telnedor.ContractTypes.SpotAgri Then
                    col.VisibleIndex = -1
                End If
            End If
            If col.Name = "YM" Then
                If m_Type = Ralmedex.Telnedor.ContractTypes.SpotAgri Then
                    col.VisibleIndex = -1
                End If
            End If
            ' These columns hold the contract name or values derived from it and are made
            ' read-only in the grid.
            If col.Name = "Contract" Or col.Name = "Month" Or col.Name = "Group" Or col.Name = "Put/Call" Or col.Name = "Future" Or col.Name = "YM" Then col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.ReadOnly
            ' Sort is a hidden key column that UpdateSort orders the grid by.
            If col.Name = "Sort" Then
                col.VisibleIndex = -1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Registers a named style with a fore color, maps a view style to it and adds a format
    ''' condition comparing pColumn with 0. The Static counter keeps the generated Custom style
    ''' names distinct across calls on this form, giving Custom1 and Custom2 for the two Change
    ''' styles.
    ''' </summary>
    Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, ByVal pCondition As DevExpress.XtraGrid.FormatConditionEnum, ByVal pColumn As String)
        Static h As Integer
        Try
            h += 1
            GridControl1.Styles.Add(pName, "Custom" & h.ToString)
            GridControl1.Styles(pName).ForeColor = pColor
            GridControl1.Styles(pName).Options = DevExpress.Utils.StyleOptions.UseForeColor
            CType(GridView1.ViewStyles, Hashtable).Add(pName & "View", "Custom" & h.ToString)
            CType(GridView1.ViewStyles, Hashtable)(pName & "View") = pName
            Dim style As New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, 0, 0, GridView1.Columns(pColumn))
            GridView1.FormatConditions.Add(style)
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unhooks all three broadcaster callbacks so no further updates reach this form, then tells
    ''' the host which type closed.
    ''' </summary>
    Private Sub frmInstruments_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        BroadcastDepth.ClientDisconnect(AddressOf onMsgArrived)
        BroadcastDepth.ClientDisconnectAll(AddressOf onMsgAllArrived)
        BroadcastDepth.InitDisconnect(AddressOf onInit)

        RaiseEvent InstrumentFormClose(m_Type)
    End Sub

    ''' <summary>
    ''' Uses m_Row from the last right-click; any exception, such as no data row at that handle, is
    ''' reported as InstrumentFormError.
    ''' </summary>
    Private Sub ShowDepth()
        Try
            Dim lRow As DataRow = GridView1.GetDataRow(m_Row)
            RaiseEvent NewDepthForm(CStr(lRow("Contract")))
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub ShowCard()
        Try
            Dim lRow As DataRow = GridView1.GetDataRow(m_Row)
            RaiseEvent NewCardForm(CStr(lRow("Contract")))
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuInstrumentDepth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInstrumentDepth.Click
        Try
            ShowDepth()
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A left click on Bid or Bid Qty asks for a buy ("B") and on Offer or Offer Qty for a sell
    ''' ("S"); clicks on other columns do nothing.
    ''' </summary>
    Private Sub CheckForOrder(ByVal pcol As DevExpress.XtraGrid.Columns.GridColumn, ByVal prow As Integer)
        Try
            If pcol.FieldName = "Bid" Or pcol.FieldName = "Bid Qty" Then
                Dim lRow1 As DataRow = GridView1.GetDataRow(prow)
                RaiseEvent ShowOrder(CStr(lRow1("Contract")), "B")
            ElseIf pcol.FieldName = "Offer" Or pcol.FieldName = "Offer Qty" Then
                Dim lRow1 As DataRow = GridView1.GetDataRow(prow)
                RaiseEvent ShowOrder(CStr(lRow1("Contract")), "S")
            End If
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Right-click records the clicked row and attaches the context menu, so the menu commands act
    ''' on that row; left-click on a cell may open an order.
    ''' </summary>
    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            If e.Button = MouseButtons.Right Then
                Dim rowHit As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                rowHit = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If rowHit.InRowCell Then m_Row = rowHit.RowHandle
                GridControl1.ContextMenu = cmInstrument
            ElseIf e.Button = MouseButtons.Left Then
                Dim rowHit As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                rowHit = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If rowHit.InRowCell Then CheckForOrder(rowHit.Column, rowHit.RowHandle)

            End If
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub GridView1_RowCellDefaultAlignment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles GridView1.RowCellDefaultAlignment
        Try
            ' Bid and Bid Qty are right-aligned and Offer and Offer Qty left-aligned, so the
            ' adjacent Bid and Offer values sit close together.
            If e.Column.FieldName = "Bid" Or e.Column.FieldName = "Bid Qty" Then
                e.HorzAlignment = DevExpress.Utils.HorzAlignment.Far
            ElseIf e.Column.FieldName = "Offer" Or e.Column.FieldName = "Offer Qty" Then
                e.HorzAlignment = DevExpress.Utils.HorzAlignment.Near
            End If
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        ShowChangeStyle()
    End Sub

    Private Sub mnuContractDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContractDetails.Click
        Try
            ' Group rows carry no contract, so the command is skipped for them.
            If Not GridView1.IsGroupRow(m_Row) Then
                Dim lRow As DataRow = GridView1.GetDataRow(m_Row)
                RaiseEvent ShowBaseContract(CStr(lRow("Contract")))
            End If
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Suppresses single updates while the base class restores layout and settings, and clears the
    ''' flag in Finally even if loading fails; this also clears a True value set earlier by onInit.
    ''' </summary>
    Public Sub LoadLayoutAndSettings()
        Try
            m_InInit = True
            MyBase.LoadLayoutAndSettings("")
        Catch ex As Exception
            RaiseEvent InstrumentFormError("LoadLayoutAndSettings " & ex.ToString)
        Finally
            m_InInit = False
        End Try
    End Sub

    Private Sub mnuCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCard.Click
        Try
            ShowCard()
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        Try
            ' Looks up the contract in m_Depths and opens a non-modal property window on that
            ' Depth; nothing opens when the lookup gives Nothing.
            Dim lRow As DataRow = GridView1.GetDataRow(m_Row)
            Dim lContract As String = CStr(lRow("Contract"))
            Dim lDepth As Ralmedex.Telnedor.Depth = m_Depths(lContract)
            If Not lDepth Is Nothing Then
                Dim pf As New frmProperties
                pf.PropertyObject = lDepth
                pf.Show()
            End If
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

    Private Sub frmInstr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpandAll.Click
        GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCollapseAll.Click
        GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBestFitColumns.Click
        GridView1.BestFitColumns()
    End Sub

    Private Sub mnuRemoveAllGroups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveAllGroups.Click
        RemoveAllGroups()
    End Sub

    ''' <summary>
    ''' Records the grouped columns and the highest visible index, clears grouping, then places the
    ''' formerly grouped columns after the last visible one so they show again; with visible indexes
    ''' up to 7 and Month and Group grouped, they become 8 and 9.
    ''' </summary>
    Private Sub RemoveAllGroups()
        Dim lGridGroups As New ArrayList()
        Dim maxVisibleIndex As Integer = 0
        For Each lCol As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
            If lCol.GroupIndex <> -1 Then
                lGridGroups.Add(lCol.Name)
            End If
            If lCol.VisibleIndex > maxVisibleIndex Then maxVisibleIndex = lCol.VisibleIndex
        Next
        GridView1.ClearGrouping()

        For Each lGroup As String In lGridGroups
            maxVisibleIndex += 1
            GridView1.Columns(lGroup).VisibleIndex = maxVisibleIndex
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveAllFilters.Click
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveAllSorting.Click
        GridView1.ClearSorting()
    End Sub

    Public Sub BestFitColumns()
        GridView1.BestFitColumns()
    End Sub

    Private Sub mnuAddStrike_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddStrike.Click
        RaiseEvent AddNewStrike(m_Type)
    End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            ' Clears or sets only the ShowGroupPanel flag, leaving the other view options as they
            ' were, and then stores the choice as the HideGroupPanel setting.
            GridView1.ViewOptions = GridView1.ViewOptions And Not (DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        End If
        SaveSetting("HideGroupPanel", hide)

    End Sub

    Private Sub mnuCustomFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCustomFilter.Click
        Dim lFilter As New frmContractFilter
        ' Collects every contract in table order for the filter dialog; an empty table gives an
        ' empty array and the loop is skipped.
        Dim lArray(data.Rows.Count - 1) As String
        Dim i As Integer
        Dim lRow As DataRow
        For i = 0 To data.Rows.Count - 1
            lRow = CType(data.Rows(i), DataRow)
            lArray(i) = CStr(lRow("Contract"))
        Next

        lFilter.InitContractFilter(lArray, m_Type)
        lFilter.ShowDialog()
        ' On OK the filter string is saved and applied as a value filter on Contract, and the
        ' hidden Sort column is refreshed from the saved list.
        If lFilter.DialogResult = DialogResult.OK Then
            SaveSetting("Filter", lFilter.FilterString)
            ' SortList is saved only when the dialog returns one, so an earlier saved list
            ' otherwise stays in force.
            If Not lFilter.SortList Is Nothing Then SaveSetting("SortList", lFilter.SortList)
            GridView1.Columns("Contract").FilterInfo = New DevExpress.XtraGrid.Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Value, Nothing, lFilter.FilterString)
            UpdateSort()
        End If
    End Sub

    ''' <summary>
    ''' Copies each saved SortOrder into the Sort column of the contract's row, skipping contracts
    ''' not in the table, then sorts ascending on Sort; rows without an entry keep the 0 written by
    ''' SetData.
    ''' </summary>
    Private Sub UpdateSort()
        If Not GetSetting("SortList") Is Nothing Then
            GridView1.ClearSorting()
            Dim lSortList As Hashtable = CType(GetSetting("SortList"), Hashtable)
            Dim lEnum As IEnumerator = lSortList.Values.GetEnumerator
            Dim lInstrSort As InstrumentSort
            Dim lRow As DataRow
            While lEnum.MoveNext()
                lInstrSort = CType(lEnum.Current, InstrumentSort)
                lRow = Me.data.Rows.Find(lInstrSort.Contract)
                If Not lRow Is Nothing Then
                    lRow.BeginEdit()
                    lRow(20) = lInstrSort.SortOrder
                    lRow.EndEdit()
                End If
            End While

            GridView1.Columns("Sort").SortOrder = DevExpress.XtraGrid.ColumnSortOrder.Ascending
        End If
    End Sub

    ''' <summary>
    ''' Resets in order: ungroup, clear filters, clear sorting, reapply the default hidden columns
    ''' for this type, then fit column widths.
    ''' </summary>
    Private Sub mnuRemoveAllFormatting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveAllFormatting.Click
        RemoveAllGroups()
        GridView1.ClearColumnsFilter()
        GridView1.ClearSorting()
        SetupColumns(m_Type)
        BestFitColumns()
    End Sub

    ''' <summary>
    ''' The host decides what to show; this form only raises the request.
    ''' </summary>
    Private Sub mnuBasketOrder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBasketOrder.Click
        Try
            RaiseEvent ShowBasketOrder()
        Catch ex As Exception
            RaiseEvent InstrumentFormError(ex.ToString)
        End Try
    End Sub

End Class
