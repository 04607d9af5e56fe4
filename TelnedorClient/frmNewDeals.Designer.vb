Partial Class frmNewDeals
    Inherits Ralmedex.Bases.BaseGridForm

#Region " Dispose "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmDeals As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAssignSplitDeals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAssingDealMember As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInstrumentExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExpandAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCollapseAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeStyle As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddSelectedDeals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddAllDealsGroup As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveDealsToCVS As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents pnlCount As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuBestFitColumns As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllGroups As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddDealsPrinciple As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveAllSorting As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHideGroupPanel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewDeals))
        Me.cmDeals = New System.Windows.Forms.ContextMenu
        Me.mnuAssignSplitDeals = New System.Windows.Forms.MenuItem
        Me.mnuAssingDealMember = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuAddAllDealsGroup = New System.Windows.Forms.MenuItem
        Me.mnuAddDealsPrinciple = New System.Windows.Forms.MenuItem
        Me.mnuAddSelectedDeals = New System.Windows.Forms.MenuItem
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
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuInstrumentExit = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.pnlCount = New System.Windows.Forms.StatusBarPanel
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Size = New System.Drawing.Size(712, 315)
        '
        'GridView1
        '
        Me.GridView1.BehaviorOptions = CType(427334, DevExpress.XtraGrid.Views.Grid.BehaviorOptionsFlags)
        '
        'cmDeals
        '
        Me.cmDeals.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAssignSplitDeals, Me.mnuAssingDealMember, Me.MenuItem7, Me.mnuAddAllDealsGroup, Me.mnuAddDealsPrinciple, Me.mnuAddSelectedDeals, Me.MenuItem9, Me.mnuHideGroupPanel, Me.mnuShowGroupPanel, Me.MenuItem2, Me.mnuExpandAll, Me.mnuCollapseAll, Me.MenuItem4, Me.mnuChangeStyle, Me.MenuItem1, Me.mnuSaveDealsToCVS, Me.MenuItem5, Me.mnuRemoveAllGroups, Me.mnuRemoveAllFilters, Me.mnuRemoveAllSorting, Me.mnuBestFitColumns, Me.MenuItem3, Me.mnuInstrumentExit, Me.MenuItem6})
        '
        'mnuAssignSplitDeals
        '
        Me.mnuAssignSplitDeals.Index = 0
        Me.mnuAssignSplitDeals.Text = "&Assign or Split Deal"
        '
        'mnuAssingDealMember
        '
        Me.mnuAssingDealMember.Index = 1
        Me.mnuAssingDealMember.Text = "Assign Deal To another &Member"
        Me.mnuAssingDealMember.Visible = False
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuAddAllDealsGroup
        '
        Me.mnuAddAllDealsGroup.Index = 3
        Me.mnuAddAllDealsGroup.Text = "Add All Deals for Group"
        Me.mnuAddAllDealsGroup.Visible = False
        '
        'mnuAddDealsPrinciple
        '
        Me.mnuAddDealsPrinciple.Index = 4
        Me.mnuAddDealsPrinciple.Text = "Add Deals for Principle"
        Me.mnuAddDealsPrinciple.Visible = False
        '
        'mnuAddSelectedDeals
        '
        Me.mnuAddSelectedDeals.Index = 5
        Me.mnuAddSelectedDeals.Text = "Add Selected Deals"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 6
        Me.MenuItem9.Text = "-"
        '
        'mnuHideGroupPanel
        '
        Me.mnuHideGroupPanel.Index = 7
        Me.mnuHideGroupPanel.Text = "Hide Group Panel"
        '
        'mnuShowGroupPanel
        '
        Me.mnuShowGroupPanel.Index = 8
        Me.mnuShowGroupPanel.Text = "Show Group Panel"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 9
        Me.MenuItem2.Text = "-"
        '
        'mnuExpandAll
        '
        Me.mnuExpandAll.Index = 10
        Me.mnuExpandAll.Text = "Expand All Groups"
        '
        'mnuCollapseAll
        '
        Me.mnuCollapseAll.Index = 11
        Me.mnuCollapseAll.Text = "Collapse All Groups"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 12
        Me.MenuItem4.Text = "-"
        '
        'mnuChangeStyle
        '
        Me.mnuChangeStyle.Index = 13
        Me.mnuChangeStyle.Text = "Change Style"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 14
        Me.MenuItem1.Text = "-"
        '
        'mnuSaveDealsToCVS
        '
        Me.mnuSaveDealsToCVS.Index = 15
        Me.mnuSaveDealsToCVS.Text = "Save Deals to CSV file"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 16
        Me.MenuItem5.Text = "-"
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
        'MenuItem3
        '
        Me.MenuItem3.Index = 21
        Me.MenuItem3.Text = "-"
        '
        'mnuInstrumentExit
        '
        Me.mnuInstrumentExit.Index = 22
        Me.mnuInstrumentExit.Text = "Exit"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 23
        Me.MenuItem6.Text = "Test"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.FileName = "Deals1"
        Me.SaveFileDialog1.Filter = "CSV Files|*.csv"
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 315)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.pnlCount})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(712, 22)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "StatusBar1"
        '
        'pnlCount
        '
        Me.pnlCount.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.pnlCount.Name = "pnlCount"
        Me.pnlCount.Text = "Total # of Deals : 0"
        Me.pnlCount.Width = 695
        '
        'frmNewDeals
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 337)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewDeals"
        Me.ShowInTaskbar = False
        Me.Text = "Deals"
        Me.Controls.SetChildIndex(Me.StatusBar1, 0)
        Me.Controls.SetChildIndex(Me.GridControl1, 0)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
