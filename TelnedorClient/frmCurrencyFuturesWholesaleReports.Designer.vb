<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCurrencyFuturesWholesaleReports
    Inherits Ralmedex.Bases.BaseGridForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PersistentRepository2 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents cmDeals As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHideGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExpandAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCollapseAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeStyle As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveDealsToCVS As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllGroups As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllSorting As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBestFitColumns As System.Windows.Forms.MenuItem
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCurrencyFuturesWholesaleReports))
        Me.PersistentRepository1 = New DevExpress.XtraEditors.Repository.PersistentRepository
        Me.PersistentRepository2 = New DevExpress.XtraEditors.Repository.PersistentRepository
        Me.cmDeals = New System.Windows.Forms.ContextMenu
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuHideGroupPanel = New System.Windows.Forms.MenuItem
        Me.mnuShowGroupPanel = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuExpandAll = New System.Windows.Forms.MenuItem
        Me.mnuCollapseAll = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuChangeStyle = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuSaveDealsToCVS = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllGroups = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllFilters = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllSorting = New System.Windows.Forms.MenuItem
        Me.mnuBestFitColumns = New System.Windows.Forms.MenuItem
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Size = New System.Drawing.Size(837, 368)
        '
        'GridView1
        '
        Me.GridView1.BehaviorOptions = CType(((((((((((((((DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.EnableDetailToolTip Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeColumnParent) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeBandParent) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowRecursiveNodeChanges) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowExpandCollapse) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeBandVisibility) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeColumnVisibility) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowPan) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeColumnSortGroupLayout) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowMoveColumnToDifferentBand) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.EnableFilterEditor) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowChangeColumnFilter) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowDragDropSort) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.AllowDragDropReposition) _
                    Or DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags.UseEnterAsTab), DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags)
        Me.GridView1.ViewOptions = CType(((((((((DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowColumnHeaders Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupedColumnHeaders) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowFilterMRU) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowKeepSortedMenuItem) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowCheckOrSelection) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.ShowGroupPanel) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.AlignGroupRowsByColumnCaption) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.EnableColumnHints) _
                    Or DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags.DrawOddOrEvenRows), DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags)
        '
        'cmDeals
        '
        Me.cmDeals.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.mnuHideGroupPanel, Me.mnuShowGroupPanel, Me.MenuItem2, Me.mnuExpandAll, Me.mnuCollapseAll, Me.MenuItem4, Me.mnuChangeStyle, Me.MenuItem1, Me.mnuSaveDealsToCVS, Me.MenuItem5, Me.mnuRemoveAllGroups, Me.mnuRemoveAllFilters, Me.mnuRemoveAllSorting, Me.mnuBestFitColumns})
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 0
        Me.MenuItem9.Text = "-"
        '
        'mnuHideGroupPanel
        '
        Me.mnuHideGroupPanel.Index = 1
        Me.mnuHideGroupPanel.Text = "Hide Group Panel"
        '
        'mnuShowGroupPanel
        '
        Me.mnuShowGroupPanel.Index = 2
        Me.mnuShowGroupPanel.Text = "Show Group Panel"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "-"
        '
        'mnuExpandAll
        '
        Me.mnuExpandAll.Index = 4
        Me.mnuExpandAll.Text = "Expand All Groups"
        '
        'mnuCollapseAll
        '
        Me.mnuCollapseAll.Index = 5
        Me.mnuCollapseAll.Text = "Collapse All Groups"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "-"
        '
        'mnuChangeStyle
        '
        Me.mnuChangeStyle.Index = 7
        Me.mnuChangeStyle.Text = "Change Style"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 8
        Me.MenuItem1.Text = "-"
        '
        'mnuSaveDealsToCVS
        '
        Me.mnuSaveDealsToCVS.Index = 9
        Me.mnuSaveDealsToCVS.Text = "Save Deals to CVS file"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 10
        Me.MenuItem5.Text = "-"
        '
        'mnuRemoveAllGroups
        '
        Me.mnuRemoveAllGroups.Index = 11
        Me.mnuRemoveAllGroups.Text = "Remove All Groups"
        '
        'mnuRemoveAllFilters
        '
        Me.mnuRemoveAllFilters.Index = 12
        Me.mnuRemoveAllFilters.Text = "Remove All Filters"
        '
        'mnuRemoveAllSorting
        '
        Me.mnuRemoveAllSorting.Index = 13
        Me.mnuRemoveAllSorting.Text = "Remove All Sorting"
        '
        'mnuBestFitColumns
        '
        Me.mnuBestFitColumns.Index = 14
        Me.mnuBestFitColumns.Text = "Best Fit Columns"
        '
        'frmCurrencyFuturesWholesaleReports
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(837, 368)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCurrencyFuturesWholesaleReports"
        Me.Text = "Currency Futures Wholesale Reports"
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
