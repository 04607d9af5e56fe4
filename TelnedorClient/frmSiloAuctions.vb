' Shows silo auction records in a DevExpress grid that is bound to an in-memory DataTable keyed on
' auction Id. The constructor builds the table schema first and then binds it to the grid, so the
' grid can build its columns from that schema. Callers push SiloAuction objects through Init or
' SetData, which insert or update rows by Id, and remove them with DeleteData or ClearData. Errors
' are not thrown to callers: each method catches them and raises SiloAuctionsFormError, and
' closing the form raises CloseForm. Context-menu handlers change grouping, filters, sorting and
' the group panel, whose visibility is kept through the base form's settings.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports Ralmedex.Bases
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports Alvero.YieldX.Data

Public Class frmSiloAuctions
    Inherits BaseGridForm

    Event CloseForm()
    Event SiloAuctionsFormError(ByVal pError As String)

    ''' <summary>
    ''' Table bound to the grid; every row method reads or writes it, and its primary key on Id is
    ''' what lets Rows.Find locate existing rows.
    ''' </summary>
    Private data As DataTable
    ''' <summary>
    ''' Row handle of the last cell that was right-clicked, set in GridView1_MouseDown.
    ''' </summary>
    Private m_Row As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' InitData must run before InitGrid, because InitGrid binds data and populates columns
        ' from its schema; in the other order data would still be Nothing when bound.
        InitData()
        InitGrid()
    End Sub

    Public Sub Init(ByVal pauctions As List(Of SiloAuction))
        ' Begin/EndUpdate lets the grid redraw once for the whole batch, and EndUpdate sits in
        ' Finally so the grid is released even if iterating a Nothing list throws.
        Try
            Me.GridControl1.BeginUpdate()

            For Each a As SiloAuction In pauctions
                Me.SetData(a)
            Next

        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        Finally
            Me.GridControl1.EndUpdate()
        End Try
    End Sub

    Private Sub InitData()
        Try
            data = New DataTable("Auctions")
            data.BeginInit()
            AddColumn(data, "Location", Type.GetType("System.String"))
            AddColumn(data, "Grade", Type.GetType("System.String"))
            AddColumn(data, "Origin", Type.GetType("System.String"))
            AddColumn(data, "Symbol", Type.GetType("System.String"))
            AddColumn(data, "Offer Qty", Type.GetType("System.Int32"))
            AddColumn(data, "Best Premium", Type.GetType("System.Double"))
            AddColumn(data, "Bid Qty", Type.GetType("System.Int32"))
            AddColumn(data, "High", Type.GetType("System.Double"))
            AddColumn(data, "Low", Type.GetType("System.Double"))
            AddColumn(data, "Volume", Type.GetType("System.Double"))
            AddColumn(data, "Grade Description", Type.GetType("System.String"))

            ' Id is added last, so it becomes the rightmost grid column.
            AddColumn(data, "Id", Type.GetType("System.Int32"))
            ' The primary key makes Rows.Find work and rejects a second row with the same Id.
            data.PrimaryKey = New DataColumn() {data.Columns("Id")}
            data.EndInit()
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Init, this overload does not wrap the loop in BeginUpdate, so the grid may refresh
    ''' after each row.
    ''' </summary>
    Public Sub SetData(ByVal objs As List(Of SiloAuction))
        For Each a As SiloAuction In objs
            Me.SetData(a)
        Next
    End Sub

    ''' <summary>
    ''' Upsert by Id: if a row with Id 7 exists, its fields are overwritten in place; otherwise a
    ''' detached row is filled and then added.
    ''' </summary>
    Public Sub SetData(ByVal obj As SiloAuction)
        Me.SuspendLayout()
        Try
            Dim row As DataRow
            Dim add As Boolean

            row = data.Rows.Find(obj.Id)
            add = False
            If row Is Nothing Then
                ' NewRow is detached until it is added below, after Id is set; a key column does
                ' not allow nulls, so adding it earlier would fail.
                row = data.NewRow
                add = True
            End If
            row.BeginEdit()

            row("Id") = obj.Id
            row("Location") = obj.SiloLocation
            row("Grade") = obj.Grade
            row("Origin") = obj.Origin
            row("Symbol") = obj.Symbol
            row("Offer Qty") = obj.QuantityOnOffer
            row("Best Premium") = obj.BestPremium
            row("Bid Qty") = obj.QuantityBid
            row("High") = obj.High
            row("Low") = obj.Low
            row("Volume") = obj.VolumeTraded
            row("Grade Description") = obj.GradeDescription

            row.EndEdit()

            If add Then data.Rows.Add(row)
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
        ' Sits outside the Try so layout resumes even when the update raised an error.
        Me.ResumeLayout(True)
    End Sub

    Private Sub InitGrid()
        Try
            GridControl1.DataSource = data
            ' Creates one grid column for each DataTable column, Id included.
            GridControl1.DefaultView.PopulateColumns()

            For Each c As GridColumn In GridView1.Columns
                ' Sets the CanGrouped flag with Or so each column can be dragged into the group
                ' panel without losing its other options.
                c.Options = c.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanGrouped
            Next

        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As System.Type) As DataColumn
        Dim col As New DataColumn(name, type)
        ' The caption equals the column name, so grid headers show these names.
        col.Caption = name
        col.ReadOnly = False
        data.Columns.Add(col)
        Return col
    End Function

    ''' <summary>
    ''' Counter that gives each added style a distinct "Custom" suffix, so repeated calls do not
    ''' reuse a style name.
    ''' </summary>
    Private m As Integer
    Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, ByVal pCondition As FormatConditionEnum, ByVal pColumn As String)
        Try
            m = m + 1
            Me.GridControl1.Styles.Add(pName, "Custom" & m.ToString)
            Me.GridControl1.Styles(pName).ForeColor = pColor
            Me.GridControl1.Styles(pName).Options = DevExpress.Utils.StyleOptions.UseForeColor
            Me.GridView1.ViewStyles.Add(pName & "View", "Custom" & m.ToString)
            Me.GridView1.ViewStyles(pName & "View") = pName
            ' The condition tests the named column with the given operator against 0 and 0; when
            ' it holds, the style's fore color is applied.
            Dim cnd As New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, 0, 0, Me.GridView1.Columns(pColumn))
            Me.GridView1.FormatConditions.Add(cnd)
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Public Sub ClearData()
        Me.data.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Row.Delete removes a row still in the Added state outright and marks any other row as
    ''' deleted; an unknown id is ignored. SyncLock serializes concurrent calls on this form.
    ''' </summary>
    Public Sub DeleteData(ByVal id As Integer)
        SyncLock Me
            Try
                Me.SuspendLayout()
                data.BeginInit()
                Dim row As DataRow
                row = data.Rows.Find(id)
                If Not row Is Nothing Then
                    row.Delete()
                End If
                data.EndInit()
                Me.ResumeLayout(True)
            Catch ex As Exception
                RaiseEvent SiloAuctionsFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    Private Sub frmNewDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RaiseEvent CloseForm()
    End Sub

#Region " Event Handling "
    Private Sub mnuHideGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideGroupPanel.Click
        HideGroupPanel(True)

    End Sub

    Private Sub mnuShowGroupPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowGroupPanel.Click
        HideGroupPanel(False)
    End Sub

    Private Sub mnuExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExpandAll.Click
        MyBase.GridView1.ExpandAllGroups()
    End Sub

    Private Sub mnuCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCollapseAll.Click
        MyBase.GridView1.CollapseAllGroups()
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        Me.ShowChangeStyle()
    End Sub

    Private Sub mnuSaveDealsToCVS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDealsToCVS.Click
    End Sub

    Public Overloads Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
        ' The stored setting is converted with CBool; HideGroupPanel then saves the same value
        ' again.
        Dim hide As Boolean = CBool(GetSetting("HideGroupPanel"))
        HideGroupPanel(hide)
    End Sub

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            ' Only right-clicks are handled: the row handle is recorded when the hit is inside a
            ' cell, and the context menu is attached on every right-click.
            If e.Button = MouseButtons.Right Then
                Dim info As New GridHitInfo
                info = Me.GridView1.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
                If info.InRowCell = True Then
                    Me.m_Row = info.RowHandle
                End If
                Me.GridControl1.ContextMenu = Me.cmDeals
            End If
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            Me.GridView1.ViewOptions = (Me.GridView1.ViewOptions And Not DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        Else
            Me.GridView1.ViewOptions = (Me.GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel)
        End If
        ' Persists the choice so that LoadLayoutAndSettings restores it the next time.
        MyBase.SaveSetting("HideGroupPanel", hide)
    End Sub

    ''' <summary>
    ''' Grouped columns are hidden from the visible column order, so their field names and the
    ''' highest visible index are collected before grouping is cleared. Each one is then placed
    ''' after the last visible column; with visible indexes 0 to 4 and two grouped columns, they get
    ''' 5 and 6.
    ''' </summary>
    Private Sub mnuRemoveAllGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        Dim groupedcolumns As New ArrayList()
        Dim maxvis As Integer = 0
        For Each c As GridColumn In Me.GridView1.Columns
            If c.GroupIndex <> -1 Then
                groupedcolumns.Add(c.FieldName)
            End If
            If c.VisibleIndex > maxvis Then maxvis = c.VisibleIndex
        Next
        Me.GridView1.ClearGrouping()

        Dim s As String
        For Each s In groupedcolumns
            maxvis = maxvis + 1
            Me.GridView1.Columns(s).VisibleIndex = maxvis

        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        ' Removes the filter from every column; grouping and sorting stay unchanged.
        Me.GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        Me.GridView1.ClearSorting()
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        Me.GridView1.BestFitColumns()
    End Sub
#End Region

End Class
