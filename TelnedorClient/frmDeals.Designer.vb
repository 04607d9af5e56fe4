Partial Class frmDeals
    Inherits Ralmedex.Bases.BaseListViewForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddDeals As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddSelectedDeals As System.Windows.Forms.MenuItem
    Friend WithEvents cmDeals As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAssignSplitDeals As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInstrumentExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAssingDealMember As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDeals))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuAddDeals = New System.Windows.Forms.MenuItem
        Me.mnuAddSelectedDeals = New System.Windows.Forms.MenuItem
        Me.cmDeals = New System.Windows.Forms.ContextMenu
        Me.mnuAssignSplitDeals = New System.Windows.Forms.MenuItem
        Me.mnuAssingDealMember = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuInstrumentExit = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.BackColor = System.Drawing.Color.White
        Me.lv.Size = New System.Drawing.Size(568, 213)
        Me.lv.Visible = True
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddDeals, Me.mnuAddSelectedDeals})
        Me.MenuItem1.Text = "&Deals"
        '
        'mnuAddDeals
        '
        Me.mnuAddDeals.Index = 0
        Me.mnuAddDeals.Text = "&Add All Deals"
        '
        'mnuAddSelectedDeals
        '
        Me.mnuAddSelectedDeals.Index = 1
        Me.mnuAddSelectedDeals.Text = "Add &Selected Deals"
        '
        'cmDeals
        '
        Me.cmDeals.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAssignSplitDeals, Me.mnuAssingDealMember, Me.MenuItem5, Me.mnuInstrumentExit})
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
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'mnuInstrumentExit
        '
        Me.mnuInstrumentExit.Index = 3
        Me.mnuInstrumentExit.Text = "Exit"
        '
        'frmDeals
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 213)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lv})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmDeals"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Deals"
        Me.ResumeLayout(False)

    End Sub

End Class
