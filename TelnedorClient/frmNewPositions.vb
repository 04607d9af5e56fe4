' Shows trading positions in a grid bound to an in-memory DataTable keyed on contract plus
' account. The constructor builds the table first and then binds the grid to it; callers push
' updates through SetData and remove rows through DeleteData, ClearData or DeleteAllPositions.
' Most methods catch exceptions and report them through the PositionFormError event instead of
' letting them propagate. A right-click records the clicked row handle, which the exercise menu
' item later reads to raise ExcerciseOption. The remaining menu items change grouping, filtering,
' sorting and group-panel visibility, and can export the rows to a CSV file.
Imports Ralmedex.Bases
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.IO
Public Class frmNewPositions
    Inherits Ralmedex.Bases.BaseGridForm
    ''' <summary>
    ''' Backing table for GridControl1 and for every row lookup; its two-column primary key is what
    ''' lets Rows.Find locate a position by contract and account.
    ''' </summary>
    Private data As DataTable
    Public Event CloseForm()
    Public Event PositionFormError(ByVal pError As String)
    Public Event ExcerciseOption(ByVal pOXE As Ralmedex.Telnedor.Position)


    ''' <summary>
    ''' Grid row handle from the last right-click that landed in a cell; it keeps its previous
    ''' value, initially 0, when a right-click misses the cells.
    ''' </summary>
    Private m_Row As Integer
    Dim m_SortList As Hashtable

    ''' <summary>
    ''' InitData must run before InitGrid, because InitGrid binds the table as the data source and
    ''' builds grid columns from its columns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitData()
        InitGrid()
    End Sub

    ''' <summary>
    ''' Upserts one position: a matching row is updated in place, otherwise a new row is added, so a
    ''' second call for the same contract and account overwrites the first instead of duplicating
    ''' it.
    ''' </summary>
    Public Sub SetData(ByVal pPoz As Ralmedex.Telnedor.Position)
        Me.SuspendLayout()
        Try
            ' Key values must follow the PrimaryKey order, Contract then Account, or Find matches
            ' the wrong columns.
            Dim Keys(1) As Object
            Keys(0) = pPoz.Contract
            Keys(1) = pPoz.Principle
            Dim row As DataRow = data.Rows.Find(Keys)
            ' New rows are added from strings; the table converts each value to its column type,
            ' and a non-numeric count throws into the Catch below.
            Dim values(5) As String
            If Not row Is Nothing Then
                row.BeginEdit()
                row.Item(0) = pPoz.Contract
                row.Item(1) = pPoz.OpenPos
                row.Item(2) = pPoz.Bought
                row.Item(3) = pPoz.Sold
                row.Item(4) = pPoz.ClosePos
                row.Item(5) = pPoz.Principle
                row.EndEdit()
            Else
                values(0) = pPoz.Contract
                values(1) = pPoz.OpenPos
                values(2) = pPoz.Bought
                values(3) = pPoz.Sold
                values(4) = pPoz.ClosePos
                values(5) = pPoz.Principle
                data.Rows.Add(values)
            End If
        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
        ' Sits outside the Try, so layout is resumed even when the update fails.
        Me.ResumeLayout(True)
    End Sub

    Private Sub AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type)

        Dim column As DataColumn = New DataColumn(name, type)
        ' The caption equals the field name, so grid headers show the same text that the handlers
        ' and the CSV export use as field names.
        column.Caption = name
        column.ReadOnly = False
        data.Columns.Add(column)
    End Sub

    Private Sub InitData()
        Try
            data = New DataTable("ColumnsTable")
            data.BeginInit()

            AddColumn(data, "Contract", Type.GetType("System.String"))
            AddColumn(data, "Open", Type.GetType("System.Int32"))
            AddColumn(data, "Bought", Type.GetType("System.Int32"))
            AddColumn(data, "Sold", Type.GetType("System.Int32"))
            AddColumn(data, "Close", Type.GetType("System.Int32"))
            AddColumn(data, "Account", Type.GetType("System.String"))

            ' The key combines Contract and Account, so the same contract may appear once per
            ' account.
            data.PrimaryKey = New DataColumn() {data.Columns("Contract"), data.Columns("Account")}
            data.EndInit()
        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
    End Sub

    Public Sub ClearData()
        data.Rows.Clear()
    End Sub

    Private Sub InitGrid()

        Try

            '-- don't forget to add data source to your grid.
            GridControl1.SmoothDrawing = True
            GridControl1.DataSource = data
            ' PopulateColumns creates one grid column per table column, so the loop below sets
            ' focus, move and sort options on all six.
            GridControl1.DefaultView.PopulateColumns()

            Dim Col As DevExpress.XtraGrid.Columns.GridColumn
            For Each Col In GridView1.Columns
                Col.Options = Col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanFocus
                Col.Options = Col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanMoved
                Col.Options = Col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanSorted
            Next

        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
    End Sub


    Private Sub frmNewPositions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only notifies listeners; the close itself is not cancelled here.
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' Removes one position by its key. If no row matches, row is Nothing and the Delete call
    ''' throws, which the Catch reports through PositionFormError.
    ''' </summary>
    Public Sub DeleteData(ByVal pContract As String, ByVal pPrinciple As String)
        SyncLock Me
            Try

                Dim Keys(1) As Object
                Keys(0) = pContract
                Keys(1) = pPrinciple
                Dim row As DataRow = data.Rows.Find(Keys)
                row.Delete()
            Catch err As Exception
                RaiseEvent PositionFormError(err.ToString)
            End Try


        End SyncLock
    End Sub

    Public Sub DeleteAllPositions()
        data.Rows.Clear()
    End Sub

    Private Sub GridView1_RowCellDefaultAlignment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellAlignmentEventArgs) Handles GridView1.RowCellDefaultAlignment
        Try
            ' Account is right-aligned and the four count columns are centred; Contract keeps the
            ' default alignment.
            If e.Column.FieldName = "Account" Then
                e.HorzAlignment = DevExpress.Utils.HorzAlignment.Far
            End If
            If e.Column.FieldName = "Open" Or e.Column.FieldName = "Bought" Or e.Column.FieldName = "Sold" Or e.Column.FieldName = "Close" Then
                e.HorzAlignment = DevExpress.Utils.HorzAlignment.Center
            End If
        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
    End Sub

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            ' The context menu is attached on every right-click, but the remembered row changes
            ' only when the click hits a row cell.
            If e.Button = MouseButtons.Right Then
                Dim hInfo As New GridHitInfo
                hInfo = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If hInfo.InRowCell Then
                    m_Row = hInfo.RowHandle
                End If
                GridControl1.ContextMenu = cmOXE
            End If
        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a Position carrying only the contract and account of the remembered row, lets
    ''' IsOption decide whether it may be exercised, and raises ExcerciseOption with the result of
    ''' Clone.
    ''' </summary>
    Private Sub mnuExcerciseOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExcerciseOption.Click
        Try
            Dim row As DataRow = CType(GridView1.GetDataRow(m_Row), DataRow)
            With New Ralmedex.Telnedor.Position
                .Contract = CType(row("Contract"), String)
                .Principle = CType(row("Account"), String)
                If Not .IsOption Then
                    MessageBox.Show("Contract is not an Option contract!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                RaiseEvent ExcerciseOption(.Clone)
            End With
        Catch err As Exception
            RaiseEvent PositionFormError(err.ToString)
        End Try
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpandAllGroups.Click
        Me.GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCollapseAllGroups.Click
        Me.GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        Me.ShowChangeStyle()
    End Sub

    Private Sub mnuHideGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        Me.HideGroupPanel(True)
    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        Me.HideGroupPanel(False)
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        GridView1.BestFitColumns()
    End Sub

    ''' <summary>
    ''' Ungroups all columns and keeps the formerly grouped ones visible by placing them after the
    ''' last visible column. For example, with visible indexes 0 to 3 and two grouped columns, those
    ''' two receive indexes 4 and 5 in the order they were found.
    ''' </summary>
    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        Dim groups As ArrayList = New ArrayList
        Dim index As Integer = 0
        For Each item As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
            If item.GroupIndex <> -1 Then
                ' The column Name is stored because it is the key later used to look the column up
                ' again in GridView1.Columns.
                groups.Add(item.Name)
            End If
            If item.VisibleIndex > index Then
                index = item.VisibleIndex
            End If
        Next

        GridView1.ClearGrouping()
        For Each item As String In groups
            index += 1
            GridView1.Columns(item).VisibleIndex = index
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        Me.GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        Me.GridView1.ClearSorting()
    End Sub

    ''' <summary>
    ''' Sets or clears the ShowGroupPanel flag bit without touching the other view options, then
    ''' saves the choice so that LoadLayoutAndSettings can restore it.
    ''' </summary>
    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If (hide) Then
            GridView1.ViewOptions = GridView1.ViewOptions And Not (DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        End If
        Me.SaveSetting("HideGroupPanel", hide)
    End Sub

    ''' <summary>
    ''' Restores the base layout first, then reapplies the saved group-panel state, which also saves
    ''' that state again.
    ''' </summary>
    Public Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
        Dim hide As Boolean = CBool(MyBase.GetSetting("HideGroupPanel"))
        Me.HideGroupPanel(hide)
    End Sub

    ''' <summary>
    ''' Exports every table row in table order, whether or not a filter, sort or grouping applies,
    ''' with Account written first under the Principle header.
    ''' </summary>
    Private Sub WriteCSVFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToCVS.Click
        Me.SaveFileDialog1.AddExtension = True
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "CSV files (*.csv)|*.csv"
        Me.SaveFileDialog1.FileName = "positions"
        Me.SaveFileDialog1.InitialDirectory = CStr(0)
        Dim res As DialogResult
        res = Me.SaveFileDialog1.ShowDialog(Me)
        If res = DialogResult.OK Then
            Try
                ' The stream comes from the dialog's OpenFile, while FileName is read only for the
                ' confirmation message.
                Dim sr As New StreamWriter(Me.SaveFileDialog1.OpenFile)
                Dim fpath As String = Me.SaveFileDialog1.FileName
                Dim i As Integer

                Dim C As Integer = 0
                sr.WriteLine("Principle,Contract,Open,Bought,Sold,Close")
                C = data.Rows.Count
                For i = 0 To C - 1
                    Dim dr As DataRow = data.Rows(i)
                    ' Fields are joined with commas exactly as they are, with no quoting, so the
                    ' header and every line keep the same six-field order.
                    sr.WriteLine(dr.Item("Account") + _
                        "," + dr.Item("Contract") + _
                        "," + dr.Item("Open").ToString() + _
                        "," + dr.Item("Bought").ToString() + _
                        "," + dr.Item("Sold").ToString() + _
                        "," + dr.Item("Close").ToString())
                Next
                sr.Close()
                MessageBox.Show(Me, "Position file has been saved to " & fpath, "Positions Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch err As Exception
                MessageBox.Show(Me, "Error in saving positions file to disk : " & err.ToString, "Position file save error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class
