' Keeps a table of silo auction orders keyed by order sequence and shows it in a DevExpress grid
' that can be grouped. Callers push orders in through SetData, which updates the row with the same
' sequence or appends a new one, and remove them through DeleteData or DeleteAllDeals. The
' constructor builds the table schema before binding the grid, so the grid gets one column for
' each table column. Failures are caught and reported through SiloAuctionOrdersFormError instead
' of being thrown. Right-click menu handlers change grouping, filters, sorting, column widths and
' group panel visibility, and the panel choice is saved through the base form's settings.
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils

Imports DevExpress.XtraEditors.Repository
Imports Ralmedex.Telnedor.Controls
Imports Alvero.YieldX.Data


Public Class frmCurrencyFuturesWholesaleReports2
    Inherits Ralmedex.Bases.BaseGridForm

    Public Event CloseForm()
    Public Event SiloAuctionOrdersFormError(ByVal pError As String)

    Public Sub New()
        InitializeComponent()
        ' InitData must run before InitGrid, because PopulateColumns can only create grid columns
        ' for the columns that already exist in the table.
        InitData()
        InitGrid()
    End Sub

#Region " Data and Grid Variables "
    ''' <summary>
    ''' Holds the only copy of the rows that the grid shows; its primary key on Id is what lets
    ''' SetData and DeleteData find rows.
    ''' </summary>
    Private data As DataTable
#End Region

#Region " Grid Methods "

    ''' <summary>
    ''' Each order goes through the single-order overload, so orders that share an OrderSequence
    ''' overwrite one another and the last one wins; an empty list changes nothing.
    ''' </summary>
    Public Sub SetData(ByVal objs As List(Of SiloAuctionOrder))
        For Each obj As SiloAuctionOrder In objs
            SetData(obj)
        Next
    End Sub

    Public Sub SetData(ByVal obj As SiloAuctionOrder)
        Me.SuspendLayout()
        Try
            ' Get Row
            Dim Row As DataRow = data.Rows.Find(obj.OrderSequence)
            Dim found As Boolean = False
            If Row Is Nothing Then
                Row = data.NewRow
                ' found is True when no row existed, which marks the new, still detached row for
                ' adding at the end.
                found = True
            End If
            Row.BeginEdit()
            Row.Item("Id") = obj.OrderSequence
            Row.Item("Location") = obj.Location
            Row.Item("Grade") = obj.Grade
            Row.Item("Origin") = obj.Origin
            Row.Item("Symbol") = obj.Symbol
            Row.Item("Allocatedy Qty") = obj.AllocatedQuantity
            Row.Item("Premium") = obj.Premium
            Row.Item("Qty") = obj.Quantity
            Row.Item("Account") = obj.ClientCode
            Row.Item("Sub Account") = obj.SubAccount
            Row.Item("Grade Description") = obj.GradeDescription
            Row.Item("Entered Date") = obj.EnteredDate
            Row.EndEdit()
            ' A new row is added only after every field, including Id, is filled, so the primary
            ' key check runs against the real key; an existing row is already in the table and
            ' needs no Add.
            If found Then data.Rows.Add(Row)
        Catch ex As Exception
            ' Errors such as a value that does not convert to the column type end up here;
            ' ResumeLayout still runs because it sits outside the Try.
            RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
        End Try
        Me.ResumeLayout(True)
    End Sub

    Private Sub InitData()
        Try
            data = New DataTable("Auctions")
            data.BeginInit()
            ' Column order here sets the initial order of the grid columns, with Id last.
            AddColumn(data, "Location", System.Type.GetType("System.String"))
            AddColumn(data, "Grade", System.Type.GetType("System.String"))
            AddColumn(data, "Origin", System.Type.GetType("System.String"))
            AddColumn(data, "Symbol", System.Type.GetType("System.String"))
            AddColumn(data, "Allocatedy Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Premium", System.Type.GetType("System.Double"))
            AddColumn(data, "Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Account", System.Type.GetType("System.String"))
            AddColumn(data, "Sub Account", System.Type.GetType("System.String"))
            AddColumn(data, "Entered Date", System.Type.GetType("System.DateTime"))
            AddColumn(data, "Grade Description", System.Type.GetType("System.String"))
            AddColumn(data, "Id", System.Type.GetType("System.Int32"))
            ' The key lets Rows.Find work and makes Rows.Add reject a second row with the same Id.
            data.PrimaryKey = New DataColumn() {data.Columns("Id")}
            data.EndInit()
        Catch ex As Exception
            RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
        End Try
    End Sub

    Private Sub InitGrid()
        Try
            GridControl1.DataSource = data
            GridControl1.DefaultView.PopulateColumns()

            For Each c As GridColumn In GridView1.Columns
                ' Turns on grouping for each generated column, so any of them can be dragged to
                ' the group panel.
                c.Options = c.Options Or ColumnOptions.CanGrouped
            Next
        Catch ex As Exception
            RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Counts styles so that each one gets a unique internal name, Custom1, Custom2 and so on.
    ''' </summary>
    Private m_StyleCount As Integer
    Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, ByVal pBackColor As Color, ByVal pCondition As FormatConditionEnum, ByVal pColumn As String, ByVal pValue As Object, ByVal pApplyToRow As Boolean)
        Try
            m_StyleCount += 1

            GridControl1.Styles.Add(pName, "Custom" + m_StyleCount.ToString)
            ' For reg and risk mgmt
            If pColor <> Nothing Then
                GridControl1.Styles(pName).ForeColor = pColor
                ' This assignment replaces the options, and the back color step below ORs its flag
                ' in, so a style with only a back color gets UseBackColor alone.
                GridControl1.Styles(pName).Options = StyleOptions.UseForeColor
            End If
            If pBackColor <> Nothing Then
                GridControl1.Styles(pName).BackColor = pBackColor
                GridControl1.Styles(pName).Options = GridControl1.Styles(pName).Options Or StyleOptions.UseBackColor
            End If

            ' Code below is needed or else there will be no CustomDrawCell calls for this style
            GridView1.ViewStyles.Add(pName + "View", "Custom" + m_StyleCount.ToString)
            GridView1.ViewStyles(pName + "View") = pName

            ' Now add a condition to the style
            Dim f As New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, pValue, 0, GridView1.Columns(pColumn), pApplyToRow)
            GridView1.FormatConditions.Add(f)

        Catch ex As Exception
            RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' The table parameter shadows the field, so the column goes to whichever table is passed in.
    ''' </summary>
    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
        Dim h As New DataColumn(name, type)
        h.Caption = name
        h.ReadOnly = False
        data.Columns.Add(h)
        Return h
    End Function


#End Region

#Region " Public Methods "
    Public Sub DeleteData(ByVal pID As Integer)
        ' Calls to DeleteData are serialized on the form instance.
        SyncLock Me
            Try
                Dim Row As DataRow = data.Rows.Find(pID)
                ' A missing Id is ignored. A row that was never accepted is removed outright,
                ' while an accepted row is only marked Deleted.
                If Not Row Is Nothing Then Row.Delete()
            Catch ex As Exception
                RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub

    Public Sub DeleteAllDeals()
        ' Removes every row at once without going through Delete.
        data.Rows.Clear()
    End Sub

#End Region

#Region " Control Event Handlers "

    Private Sub frmNewDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Lets the owner react when the form closes.
        RaiseEvent CloseForm()
    End Sub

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
        ShowChangeStyle()
    End Sub

    Private Sub mnuSaveDealsToCVS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDealsToCVS.Click

    End Sub

    Public Sub LoadLayoutAndSettings()
        ' Loads the base layout first and then reapplies the saved group panel choice on top of
        ' it.
        MyBase.LoadLayoutAndSettings("")
        ' hide group panel
        Dim hide As Boolean = CType(MyBase.GetSetting("HideGroupPanel"), Boolean)
        HideGroupPanel(hide)
    End Sub

#End Region

#Region " Right-Hand Click Menu Methods "

    Private m_Row As Integer
    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            If e.Button = MouseButtons.Right Then
                Dim hitInfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                hitInfo = GridView1.CalcHitInfo(New Point(e.X, e.Y))
                If hitInfo.InRowCell Then
                    ' Only a click on a row cell updates m_Row, so a click elsewhere keeps the
                    ' last row handle.
                    m_Row = hitInfo.RowHandle
                End If
                ' The menu is attached on any right-click, whatever was hit.
                GridControl1.ContextMenu = cmDeals
            End If
        Catch ex As Exception
            RaiseEvent SiloAuctionOrdersFormError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Every call saves the choice again, including the call made from LoadLayoutAndSettings.
    ''' </summary>
    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If hide Then
            GridView1.ViewOptions = GridView1.ViewOptions And Not ViewOptionsFlags.ShowGroupPanel
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or ViewOptionsFlags.ShowGroupPanel
        End If
        ' save it to user preferences
        MyBase.SaveSetting("HideGroupPanel", hide)
    End Sub

    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        ' Reset all column grouping to invisible
        Dim grouping As New ArrayList
        Dim maxVisibleIndex As Integer = 0
        For Each c As GridColumn In GridView1.Columns
            ' A GroupIndex of -1 means the column is not grouped.
            If c.GroupIndex <> -1 Then grouping.Add(c.FieldName)
            If c.VisibleIndex > maxVisibleIndex Then maxVisibleIndex = c.VisibleIndex
        Next
        ' Grouped columns can be hidden while they are grouped, so they are placed after the last
        ' visible column; for example, with visible indexes 0 to 4, two grouped columns become 5
        ' and 6.
        GridView1.ClearGrouping()
        ' Add removed groups back to end of visible columns
        For Each s As String In grouping
            maxVisibleIndex += 1
            GridView1.Columns(s).VisibleIndex = maxVisibleIndex
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        ' Clears the filters on every column.
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        GridView1.ClearSorting()
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        ' Resizes every column to fit its content.
        GridView1.BestFitColumns()
    End Sub

#End Region

End Class
