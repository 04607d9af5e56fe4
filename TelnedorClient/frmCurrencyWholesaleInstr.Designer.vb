Partial Class frmCurrencyWholesaleInstr
    Inherits Ralmedex.Bases.BaseGridForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
	Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
	Friend WithEvents cmInstrument As System.Windows.Forms.ContextMenu

    Friend WithEvents mnuInstrumentDepth As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInstrumentExit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuChangeStyle As System.Windows.Forms.MenuItem
	Friend WithEvents mnuContractDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBasketOrder As System.Windows.Forms.MenuItem
	Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

    Friend WithEvents mnuCard As System.Windows.Forms.MenuItem

    Friend WithEvents mnuProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExpandAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCollapseAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBestFitColumns As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllGroups As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllSorting As System.Windows.Forms.MenuItem

    Friend WithEvents mnuAddStrike As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHideGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustomFilter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllFormatting As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCurrencyWholesaleInstr))
        Me.PersistentRepository1 = New DevExpress.XtraEditors.Repository.PersistentRepository
        Me.cmInstrument = New System.Windows.Forms.ContextMenu
        Me.mnuInstrumentDepth = New System.Windows.Forms.MenuItem
        Me.mnuCard = New System.Windows.Forms.MenuItem
        Me.mnuAddStrike = New System.Windows.Forms.MenuItem
        Me.mnuBasketOrder = New System.Windows.Forms.MenuItem
        Me.mnuContractDetails = New System.Windows.Forms.MenuItem
        Me.mnuChangeStyle = New System.Windows.Forms.MenuItem
        Me.mnuProperties = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuCustomFilter = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuHideGroupPanel = New System.Windows.Forms.MenuItem
        Me.mnuShowGroupPanel = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExpandAll = New System.Windows.Forms.MenuItem
        Me.mnuCollapseAll = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllFormatting = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllGroups = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllFilters = New System.Windows.Forms.MenuItem
        Me.mnuRemoveAllSorting = New System.Windows.Forms.MenuItem
        Me.mnuBestFitColumns = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuInstrumentExit = New System.Windows.Forms.MenuItem
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Size = New System.Drawing.Size(668, 273)
        '
        'GridView1
        '
        Me.GridView1.BehaviorOptions = CType(442692, DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags)
        Me.GridView1.ViewOptions = CType(8262, DevExpress.XtraGrid.Views.Grid.ViewOptionsFlags)
        '
        'cmInstrument
        '
        Me.cmInstrument.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInstrumentDepth, Me.mnuCard, Me.mnuAddStrike, Me.mnuBasketOrder, Me.mnuContractDetails, Me.mnuChangeStyle, Me.mnuProperties, Me.MenuItem6, Me.mnuCustomFilter, Me.MenuItem2, Me.mnuHideGroupPanel, Me.mnuShowGroupPanel, Me.MenuItem1, Me.mnuExpandAll, Me.mnuCollapseAll, Me.MenuItem4, Me.mnuRemoveAllFormatting, Me.mnuRemoveAllGroups, Me.mnuRemoveAllFilters, Me.mnuRemoveAllSorting, Me.mnuBestFitColumns, Me.MenuItem5, Me.mnuInstrumentExit})
        '
        'mnuInstrumentDepth
        '
        Me.mnuInstrumentDepth.Index = 0
        Me.mnuInstrumentDepth.Text = "Depth"
        '
        'mnuCard
        '
        Me.mnuCard.Index = 1
        Me.mnuCard.Text = "Card"
        '
        'mnuAddStrike
        '
        Me.mnuAddStrike.Index = 2
        Me.mnuAddStrike.Text = "Add Strike"
        Me.mnuAddStrike.Visible = False
        '
        'mnuBasketOrder
        '
        Me.mnuBasketOrder.Index = 3
        Me.mnuBasketOrder.Text = "Basket Order"
        '
        'mnuContractDetails
        '
        Me.mnuContractDetails.Index = 4
        Me.mnuContractDetails.Text = "Contract Details"
        '
        'mnuChangeStyle
        '
        Me.mnuChangeStyle.Index = 5
        Me.mnuChangeStyle.Text = "&Change Style"
        '
        'mnuProperties
        '
        Me.mnuProperties.Index = 6
        Me.mnuProperties.Text = "Properties"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 7
        Me.MenuItem6.Text = "-"
        '
        'mnuCustomFilter
        '
        Me.mnuCustomFilter.Index = 8
        Me.mnuCustomFilter.Text = "Custom Filter"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 9
        Me.MenuItem2.Text = "-"
        '
        'mnuHideGroupPanel
        '
        Me.mnuHideGroupPanel.Index = 10
        Me.mnuHideGroupPanel.Text = "Hide Group Panel"
        '
        'mnuShowGroupPanel
        '
        Me.mnuShowGroupPanel.Index = 11
        Me.mnuShowGroupPanel.Text = "Show Group Panel"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 12
        Me.MenuItem1.Text = "-"
        '
        'mnuExpandAll
        '
        Me.mnuExpandAll.Index = 13
        Me.mnuExpandAll.Text = "Expand All Groups"
        '
        'mnuCollapseAll
        '
        Me.mnuCollapseAll.Index = 14
        Me.mnuCollapseAll.Text = "Collapse All Groups"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 15
        Me.MenuItem4.Text = "-"
        '
        'mnuRemoveAllFormatting
        '
        Me.mnuRemoveAllFormatting.Index = 16
        Me.mnuRemoveAllFormatting.Text = "Remove All Formatting"
        '
        'mnuRemoveAllGroups
        '
        Me.mnuRemoveAllGroups.Index = 17
        Me.mnuRemoveAllGroups.Text = "Remove All Groups"
        '
        'mnuRemoveAllFilters
        '
        Me.mnuRemoveAllFilters.Index = 18
        Me.mnuRemoveAllFilters.Text = "Remove All Filters"
        '
        'mnuRemoveAllSorting
        '
        Me.mnuRemoveAllSorting.Index = 19
        Me.mnuRemoveAllSorting.Text = "Remove All Sorting"
        '
        'mnuBestFitColumns
        '
        Me.mnuBestFitColumns.Index = 20
        Me.mnuBestFitColumns.Text = "Best Fit Columns"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 21
        Me.MenuItem5.Text = "-"
        '
        'mnuInstrumentExit
        '
        Me.mnuInstrumentExit.Index = 22
        Me.mnuInstrumentExit.Text = "Exit"
        '
        'frmCurrencyWholesaleInstr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(668, 273)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCurrencyWholesaleInstr"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Currency Futures Wholesale"
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
