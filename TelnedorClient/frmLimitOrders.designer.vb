Partial Class frmLimitOrders
    Inherits Ralmedex.Bases.BaseListViewForm

    'Form overrides dispose to clean up the component list.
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


    Friend WithEvents cmOrders As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSuspendOrder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSuspendAllOrders As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    'Do not modify or move this method's contents with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLimitOrders))
        Me.cmOrders = New System.Windows.Forms.ContextMenu
        Me.mnuSuspendOrder = New System.Windows.Forms.MenuItem
        Me.mnuSuspendAllOrders = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Size = New System.Drawing.Size(512, 165)
        Me.lv.Visible = True
        '
        'cmOrders
        '
        Me.cmOrders.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSuspendOrder, Me.mnuSuspendAllOrders, Me.MenuItem2, Me.mnuExit})
        '
        'mnuSuspendOrder
        '
        Me.mnuSuspendOrder.Index = 0
        Me.mnuSuspendOrder.Text = "Suspend LimitOrder"
        '
        'mnuSuspendAllOrders
        '
        Me.mnuSuspendAllOrders.Index = 1
        Me.mnuSuspendAllOrders.Text = "Suspend All Orders"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "Exit"
        '
        'frmLimitOrders
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 165)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lv})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLimitOrders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Limit Orders"
        Me.ResumeLayout(False)

    End Sub

End Class
