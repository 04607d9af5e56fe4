''' <summary>
''' Shows silo certificate spot deals in a DevExpress grid bound to an in-memory DataTable keyed by
''' sequence number, and lets the user raise a split/assign request for a right-clicked row. The
''' constructor builds the table schema before binding the grid, so the grid's columns come from
''' that schema. SetData inserts or updates rows, and its dictionary overload also keeps the deals
''' so the context-menu handler can rebuild the full deal from a row's sequence number. Errors are
''' passed to the host through the FormError event instead of being thrown. Group panel visibility
''' is saved as a setting whenever it changes and is reapplied by LoadLayoutAndSettings.
''' </summary>
Public Class frmSpotDeals

    ''' <summary>
    ''' Grid data source; its primary key on SequenceNumber lets SetData find and update an existing
    ''' row instead of adding a duplicate.
    ''' </summary>
    Private data As DataTable
    ''' <summary>
    ''' Deals from the last dictionary call to SetData, keyed by sequence number; the split/assign
    ''' handler reads the selected deal from here.
    ''' </summary>
    Private m_SpotDeals As Dictionary(Of Integer, Alvero.Safex.API.SiloCertificateSpotDeal)

    Public Event CloseForm()
    Public Event FormError(ByVal pError As String)
    ''' <summary>
    ''' Raised with a SpotSplitDeal copied from the selected deal, with Principal and SubAccount
    ''' left blank.
    ''' </summary>
    Public Event SplitAssignDeal(ByVal pObj As Alvero.Safex.API.SpotSplitDeal)

    Public Sub New()
        MyBase.New()

        Call InitializeComponent()

        'Initialization
        Call InitData()
        Call InitGrid()

    End Sub

    ''' <summary>
    ''' Upserts every deal in the dictionary; rows already in the table that are not in it stay, so
    ''' call ClearData first to replace the whole set. Example: rows 1 and 2 shown, then keys {2, 3}
    ''' passed, leaves 1, an updated 2 and a new 3.
    ''' </summary>
    Public Sub SetData(ByVal spotdeals As Dictionary(Of Integer, Alvero.Safex.API.SiloCertificateSpotDeal))
        m_SpotDeals = spotdeals
        For Each obj As Alvero.Safex.API.SiloCertificateSpotDeal In m_SpotDeals.Values
            SetData(obj)
        Next
    End Sub

    Public Sub SetData(ByVal obj As Alvero.Safex.API.SiloCertificateSpotDeal)

        Me.SuspendLayout()

        Try
            ' Rows.Find takes one key value per primary key column, and the table has only
            ' SequenceNumber.
            Dim keys(0) As Object
            keys(0) = obj.SequenceNumber
            Dim row As DataRow = data.Rows.Find(keys)
            Dim rowCreated As Boolean = False
            ' A new row stays detached until after EndEdit, so the table only receives it once
            ' every column is filled.
            If row Is Nothing Then
                row = data.NewRow
                rowCreated = True
            End If

            row.BeginEdit()

            ' Positions match the column order added in InitData; moving a column there means
            ' renumbering here.
            row(0) = obj.SequenceNumber
            row(1) = obj.SiloReceiptNumber
            row(2) = obj.Quantity
            row(3) = obj.BuySell
            row(4) = obj.SpotContractName
            row(5) = obj.SiloLocationCode
            row(6) = obj.GradeCode
            row(7) = obj.CountryOfOrigin
            row(8) = obj.InstrumentShortName
            row(9) = obj.DealtPremium
            row(10) = obj.Principal
            row(11) = obj.SubAccount
            row(12) = obj.ExchangeReference
            row(13) = obj.PrincipalAgency
            row(14) = obj.Dealer
            row(15) = obj.TradeDateTime
            row(16) = obj.UserReference
            row(17) = obj.AdditionalUserReference
            row(18) = obj.Reason
            row(19) = obj.Symbol
            ' Symbol is split on spaces: parts 0 to 3 fill Grade, Silo Owner, Silo Name and
            ' Origin, and Group is part 0 up to its first hyphen. Example: "A-B X Y Z" gives Grade
            ' "A-B", Group "A", Silo Owner "X", Silo Name "Y", Origin "Z". With fewer than four
            ' parts the indexing throws, the Catch reports it, and a new row is not added.
            Dim symbol() As String = obj.Symbol.Split(" "c)
            row(20) = symbol(0)
            row(21) = symbol(1)
            row(22) = symbol(2)
            row(23) = symbol(0).Split("-"c)(0)
            row(24) = symbol(3)


            row.EndEdit()

            If rowCreated Then
                data.Rows.Add(row)
            End If

        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try

        ' Outside the Try so layout resumes even after a caught error.
        Me.ResumeLayout(True)

    End Sub

    ''' <summary>
    ''' Caption is the column name, which the grid shows as the header.
    ''' </summary>
    Private Sub AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type)

        Dim col As DataColumn = New DataColumn(name, type)
        col.Caption = name
        col.ReadOnly = False
        data.Columns.Add(col)

    End Sub

    Private Sub InitData()
        Try
            data = New DataTable("ColumnsTable")
            data.BeginInit()

            AddColumn(data, "SequenceNumber", System.Type.GetType("System.Int32"))
            AddColumn(data, "SiloReceiptNumber", System.Type.GetType("System.String"))
            AddColumn(data, "Quantity", System.Type.GetType("System.Int32"))
            AddColumn(data, "BuySell", System.Type.GetType("System.String"))
            AddColumn(data, "SpotContractName", System.Type.GetType("System.String"))
            AddColumn(data, "SiloLocationCode", System.Type.GetType("System.String"))
            AddColumn(data, "GradeCode", System.Type.GetType("System.String"))
            AddColumn(data, "CountryOfOrigin", System.Type.GetType("System.String"))
            AddColumn(data, "InstrumentShortName", System.Type.GetType("System.String"))
            AddColumn(data, "DealtPremium", System.Type.GetType("System.Double"))
            AddColumn(data, "Principal", System.Type.GetType("System.String"))
            AddColumn(data, "SubAccount", System.Type.GetType("System.String"))
            AddColumn(data, "ExchangeReference", System.Type.GetType("System.String"))
            AddColumn(data, "PrincipalAgency", System.Type.GetType("System.String"))
            AddColumn(data, "Dealer", System.Type.GetType("System.String"))
            AddColumn(data, "TradeDateTime", System.Type.GetType("System.DateTime"))
            AddColumn(data, "UserReference", System.Type.GetType("System.String"))
            AddColumn(data, "AdditionalUserReference", System.Type.GetType("System.String"))
            AddColumn(data, "Reason", System.Type.GetType("System.String"))
            AddColumn(data, "Symbol", System.Type.GetType("System.String"))
            AddColumn(data, "Grade", System.Type.GetType("System.String"))
            AddColumn(data, "Silo Owner", System.Type.GetType("System.String"))
            AddColumn(data, "Silo Name", System.Type.GetType("System.String"))
            AddColumn(data, "Group", System.Type.GetType("System.String"))
            AddColumn(data, "Origin", System.Type.GetType("System.String"))

            ' Makes SequenceNumber unique; Rows.Add with a repeated number would throw, which is
            ' why SetData looks up the row first.
            data.PrimaryKey = New DataColumn() {data.Columns("SequenceNumber")}

            data.EndInit()

        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Empties the table only; m_SpotDeals keeps the deals it last received.
    ''' </summary>
    Public Sub ClearData()
        data.Rows.Clear()
    End Sub

    Private Sub InitGrid()
        Try

            GridControl1.SmoothDrawing = True
            GridControl1.DataSource = data
            ' Builds one grid column per table column from the bound schema.
            GridControl1.DefaultView.PopulateColumns()

            ' Flags are combined with Or, so options already set on each column are kept.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanMoved
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanFiltered
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanResized
            Next

        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try

    End Sub

    Private Sub frmNewPositions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' Removes rows whose contract name and principal both equal the given strings exactly.
    ''' Select() returns an array copy of the rows, so deleting inside the loop does not disturb the
    ''' iteration. SyncLock Me only serializes calls that lock the same form.
    ''' </summary>
    Public Sub DeleteData(ByVal pContract As String, ByVal pPrinciple As String)

        SyncLock Me
            Try
                For Each row As DataRow In data.Select()
                    If row("SpotContractName").ToString() = pContract AndAlso row("Principal").ToString() = pPrinciple Then
                        ' Rows added by SetData are in the Added state, so Delete removes them
                        ' from the table outright.
                        row.Delete()
                    End If
                Next
            Catch ex As Exception
                RaiseEvent FormError(ex.ToString)
            End Try
        End SyncLock

    End Sub

    Public Sub DeleteAllPositions()
        data.Rows.Clear()
    End Sub

    Private Sub GridView1_RowCellDefaultAlignment(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles GridView1.RowCellDefaultAlignment
        Try

        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try
    End Sub

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            ' Only a right-click over a data cell updates m_Row; elsewhere the earlier handle
            ' remains and the menu is still attached.
            If (e.Button = MouseButtons.Right) Then
                Dim ht As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                ht = New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo()
                ht = GridView1.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
                If (ht.InRowCell) Then
                    m_Row = ht.RowHandle
                End If
                GridControl1.ContextMenu = cmOXE
            End If
        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Grid row handle of the last right-clicked cell; it is 0 until a cell is right-clicked.
    ''' </summary>
    Private m_Row As Integer
    Private m_SortList As Hashtable

    ''' <summary>
    ''' Maps the stored row handle back to its DataRow, reads the sequence number, and fetches the
    ''' full deal from m_SpotDeals. A row added only through the single-deal overload of SetData has
    ''' no entry there, so the lookup throws and is reported through FormError.
    ''' </summary>
    Private Sub mnuSpliAsssignDeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSplitAssignDeal.Click
        Try
            Dim row As DataRow = GridView1.GetDataRow(m_Row)
            Dim seqNumber As Integer = CInt(row("SequenceNumber"))
            Dim obj As Alvero.Safex.API.SiloCertificateSpotDeal = m_SpotDeals(seqNumber)

            Dim spotSplit As New Alvero.Safex.API.SpotSplitDeal
            spotSplit.SequenceNumber = obj.SequenceNumber
            spotSplit.ContractName = obj.SpotContractName
            spotSplit.Quantity = obj.Quantity
            spotSplit.Dealer = obj.Dealer
            ' The deal's DealtPremium becomes the split's price.
            spotSplit.Price = obj.DealtPremium
            spotSplit.Principal = ""
            spotSplit.SubAccount = ""
            spotSplit.UserReference = obj.UserReference
            spotSplit.AdditionalReference = obj.AdditionalUserReference
            RaiseEvent SplitAssignDeal(spotSplit)

        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpandAllGroups.Click
        GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCollapseAllGroups.Click
        GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        ShowChangeStyle()
    End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        GridView1.BestFitColumns()
    End Sub

    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        ' Collects the grouped field names and the highest visible index, clears grouping, then
        ' places the formerly grouped columns after the last visible one in column-collection
        ' order. Example: highest index 5 with Grade and Origin grouped gives them indices 6 and
        ' 7.
        Dim groupedColumns As New ArrayList
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        Dim startIndex As Integer = 0
        For Each col In GridView1.Columns
            If col.GroupIndex <> -1 Then
                groupedColumns.Add(col.FieldName)
            End If
            If col.VisibleIndex > startIndex Then
                startIndex = col.VisibleIndex
            End If
        Next

        GridView1.ClearGrouping()

        Dim groupedColumn As String
        For Each groupedColumn In groupedColumns
            startIndex += 1
            GridView1.Columns(groupedColumn).VisibleIndex = startIndex
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        GridView1.ClearSorting()
    End Sub

    ''' <summary>
    ''' Clears or sets only the ShowGroupPanel bit, keeping the other view flags, and stores the
    ''' choice for LoadLayoutAndSettings.
    ''' </summary>
    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If (hide) Then
            GridView1.ViewOptions = GridView1.ViewOptions And Not DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        End If
        SaveSetting("HideGroupPanel", hide)
    End Sub

    ''' <summary>
    ''' Restores the base layout first, then reapplies the saved group panel choice; going through
    ''' HideGroupPanel saves that value again.
    ''' </summary>
    Public Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
        Dim hideGP As Boolean = CBool(GetSetting("HideGroupPanel"))
        HideGroupPanel(hideGP)
    End Sub

    Private Sub WriteCSVFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToCVS.Click
    End Sub

End Class
