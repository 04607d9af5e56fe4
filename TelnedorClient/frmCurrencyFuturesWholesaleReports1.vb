' Shows silo auction records in a DevExpress grid bound to an in-memory DataTable keyed by Id. The
' constructor builds the table and then binds the grid. Callers push SiloAuction objects through
' SetData, which updates an existing row or inserts one, and remove rows through DeleteData or
' DeleteAllDeals. Failures are caught and reported as exception text through SiloAuctionsFormError
' rather than thrown. Context menu handlers change grouping, filtering, sorting and group panel
' visibility, and the visibility is saved with SaveSetting and restored by LoadLayoutAndSettings.
Imports System.ComponentModel
Imports Alvero.YieldX.Data

Public Class frmCurrencyFuturesWholesaleReports1

#Region "Defines"

    ''' <summary>
    ''' Raised from the Closing handler, so a listener hears about it before the form goes away.
    ''' </summary>
    Public Event CloseForm()

    ''' <summary>
    ''' Every catch block in the form reports here with the full exception text and then carries on.
    ''' </summary>
    Public Event SiloAuctionsFormError(ByVal pError As String)
#End Region

    ''' <summary>
    ''' Created in InitData and bound in InitGrid; its rows are found by the Id primary key.
    ''' </summary>
    Private data As DataTable
    ''' <summary>
    ''' Row handle of the last right-clicked cell; clicks outside a cell leave the previous value.
    ''' </summary>
    Private m_Row As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitData()
        ' Must run after InitData, because InitGrid binds to data and builds grid columns from its
        ' schema.
        InitGrid()

    End Sub

#Region "Public Methods"

    ''' <summary>
    ''' Each object goes through the single-object SetData in list order, so a later entry with the
    ''' same Id overwrites an earlier one.
    ''' </summary>
    Public Sub SetData(ByVal objs As List(Of SiloAuction))
        For Each obj As SiloAuction In objs
            SetData(obj)
        Next
    End Sub

    Public Sub SetData(ByVal obj As SiloAuction)
        Me.SuspendLayout()

        Dim UpdateRow As Boolean

        Try

            Dim Row As DataRow
            ' Find depends on the primary key set in InitData; Nothing means this Id is new.
            Row = data.Rows.Find(obj.Id)

            UpdateRow = False

            If (Row Is Nothing) Then
                ' A new row stays detached until every field is set, so the grid never shows a
                ' half-filled row.
                Row = data.NewRow()
                UpdateRow = True
            End If

            Row.BeginEdit()

            Row("Id") = obj.Id
            Row("Location") = obj.SiloLocation
            Row("Grade") = obj.Grade
            Row("Origin") = obj.Origin
            Row("Symbol") = obj.Symbol
            ' If an assignment fails, for example a value that cannot convert to the column type,
            ' the catch reports it and a new row is not added.
            Row("Offer Qty") = obj.QuantityOnOffer
            Row("Best Premium") = obj.BestPremium
            Row("Bid Qty") = obj.QuantityBid
            Row("High") = obj.High
            Row("Low") = obj.Low
            Row("Volume") = obj.VolumeTraded
            Row("Grade Description") = obj.GradeDescription

            Row.EndEdit()

            If UpdateRow = True Then
                data.Rows.Add(Row)
            End If


        Catch ex As Exception
            ' The exception is swallowed, so ResumeLayout below still runs.
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try

        Me.ResumeLayout(True)
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Column order here becomes grid column order when PopulateColumns runs, so Id is the last of
    ''' the twelve columns.
    ''' </summary>
    Private Sub InitData()
        ' Create table
        Try
            data = New DataTable("Auctions")
            data.BeginInit()

            AddColumn(data, "Location", System.Type.GetType("System.String"))
            AddColumn(data, "Grade", System.Type.GetType("System.String"))
            AddColumn(data, "Origin", System.Type.GetType("System.String"))
            AddColumn(data, "Symbol", System.Type.GetType("System.String"))
            AddColumn(data, "Offer Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Best Premium", System.Type.GetType("System.Double"))
            AddColumn(data, "Bid Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "High", System.Type.GetType("System.Double"))
            AddColumn(data, "Low", System.Type.GetType("System.Double"))
            AddColumn(data, "Volume", System.Type.GetType("System.Double"))
            AddColumn(data, "Grade Description", System.Type.GetType("System.String"))
            AddColumn(data, "Id", System.Type.GetType("System.Int32"))

            ' The key makes Id unique, so adding a second row with the same Id throws a
            ' ConstraintException, and it is what Rows.Find searches.
            data.PrimaryKey = New DataColumn() {data.Columns("Id")}

            data.EndInit()
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Private Sub InitGrid()

        Try
            GridControl1.DataSource = data
            ' Creates one grid column per table column, using the captions set in AddColumn.
            GridControl1.DefaultView.PopulateColumns()

            'set columns read only
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
                ' ORs in CanGrouped and keeps the other option flags, so every column can be
                ' dragged to the group panel.
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanGrouped
            Next

        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Private Sub AddConditionStyle(ByVal pName As String, ByVal pColor As Color, ByVal pBackColor As Color, _
                                  ByVal pCondition As DevExpress.XtraGrid.FormatConditionEnum, ByVal pColumn As String, _
                                  ByVal pValue As Object, ByVal pApplyToRow As Boolean)
        ' Static, so the counter persists across calls and each style gets its own "CustomN"
        ' appearance name.
        Static m_iStyleCount As Integer
        Try
            m_iStyleCount += 1
            GridControl1.Styles.Add(pName, "Custom" + m_iStyleCount.ToString)

            ' A color equal to Nothing (Color.Empty) is skipped and its Use flag is left unset, so
            ' the style falls back to the default for that color.
            If pColor <> Nothing Then
                GridControl1.Styles(pName).ForeColor = pColor
                GridControl1.Styles(pName).Options = DevExpress.Utils.StyleOptions.UseForeColor
            End If

            If pBackColor <> Nothing Then
                GridControl1.Styles(pName).BackColor = pBackColor
                GridControl1.Styles(pName).Options = GridControl1.Styles(pName).Options Or DevExpress.Utils.StyleOptions.UseBackColor
            End If

            GridView1.ViewStyles.Add(pName + "View", "Custom" + m_iStyleCount.ToString)
            GridView1.ViewStyles.Item(pName + "View") = pName

            Dim pFormatStyle As DevExpress.XtraGrid.StyleFormatCondition
            ' The condition compares pColumn against pValue; pApplyToRow decides whether the style
            ' covers the whole row or only that cell.
            pFormatStyle = New DevExpress.XtraGrid.StyleFormatCondition(pCondition, Nothing, pName, pValue, 0, GridView1.Columns(pColumn), pApplyToRow)

            GridView1.FormatConditions.Add(pFormatStyle)
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
        Dim c As New DataColumn(name, type)
        ' Caption equals the column name, so grid headers show the same text as the field names.
        c.Caption = name
        c.ReadOnly = False
        data.Columns.Add(c)
        Return c
    End Function


#End Region

#Region "Public Functions"

    Public Sub DeleteData(ByVal pID As Integer)
        Dim Row As DataRow
        ' Serializes deletions on this form instance.
        SyncLock Me
            Try
                Row = data.Rows.Find(pID)


                ' An Id that is not in the table is ignored.
                If (Not (Row Is Nothing)) Then
                    ' Rows added through SetData are never accepted, so Delete removes them from
                    ' the table outright.
                    Row.Delete()
                End If
            Catch ex As Exception
                RaiseEvent SiloAuctionsFormError(ex.ToString)
            End Try
        End SyncLock

    End Sub

    Public Sub DeleteAllDeals()
        data.Rows.Clear()
    End Sub

#End Region

#Region "Form events"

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
        MyBase.LoadLayoutAndSettings("")
        ' Reads the flag stored by HideGroupPanel and applies it again, which also writes it back.
        Dim bHideGroupPanel As Boolean = CType(GetSetting("HideGroupPanel"), Boolean)
        HideGroupPanel(bHideGroupPanel)
    End Sub

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        Try
            If (e.Button = MouseButtons.Right) Then
                Dim hit As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                hit = New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                ' Converts the click position into grid hit information to tell whether a row cell
                ' was hit.
                hit = GridView1.CalcHitInfo(New Point(e.X, e.Y))

                If hit.InRowCell Then
                    m_Row = hit.RowHandle
                End If

                ' The context menu is assigned on each right click, whether or not a cell was hit.
                GridControl1.ContextMenu = cmDeals
            End If
        Catch ex As Exception
            RaiseEvent SiloAuctionsFormError(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Group panel"

    Private Sub HideGroupPanel(ByVal hide As Boolean)
        If (hide) Then
            ' And Not clears only the ShowGroupPanel flag and leaves the other view flags intact.
            GridView1.ViewOptions = GridView1.ViewOptions And Not DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        Else
            GridView1.ViewOptions = GridView1.ViewOptions Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel
        End If
        ' Saved on every call, so the choice is restored the next time LoadLayoutAndSettings runs.
        SaveSetting("HideGroupPanel", hide)
    End Sub

#End Region

#Region "Remove groups, filters and sorting"

    Private Sub mnuRemoveAllGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllGroups.Click
        ' Grouped column field names are gathered before ClearGrouping, since afterwards no column
        ' has a group index left to test.
        Dim columnNames As New ArrayList()
        ' Example: with visible indices 0 to 4 and Grade and Origin grouped, after ClearGrouping
        ' Grade gets 5 and Origin gets 6, so both reappear at the right.
        Dim maxVisibleIndex As Integer = 0

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
            If col.GroupIndex <> -1 Then
                ' Names are collected in Columns collection order, not group level order, and that
                ' order decides the order they reappear in.
                columnNames.Add(col.FieldName)
            End If
            If col.VisibleIndex > maxVisibleIndex Then maxVisibleIndex = col.VisibleIndex
        Next
        GridView1.ClearGrouping()

        For Each columnName As String In columnNames
            maxVisibleIndex = maxVisibleIndex + 1
            GridView1.Columns(columnName).VisibleIndex = maxVisibleIndex
        Next
    End Sub

    Private Sub mnuRemoveAllFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllFilters.Click
        ' Removes column filters only; grouping and sorting stay.
        GridView1.ClearColumnsFilter()
    End Sub

    Private Sub mnuRemoveAllSorting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAllSorting.Click
        ' Removes sort order only; grouping and filters stay.
        GridView1.ClearSorting()
    End Sub

    Private Sub mnuBestFitColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBestFitColumns.Click
        ' Resizes each column to fit its contents.
        GridView1.BestFitColumns()
    End Sub

#End Region

End Class
