Partial Class frmSpotOrders
    Inherits Ralmedex.Bases.BaseGridForm

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmOrders As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCancelOrder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeStyle As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmOrders = New System.Windows.Forms.ContextMenu
        Me.mnuCancelOrder = New System.Windows.Forms.MenuItem
        Me.mnuChangeStyle = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'cmOrders
        '
        Me.cmOrders.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCancelOrder, Me.mnuChangeStyle})
        Me.mnuCancelOrder.Index = 0
        Me.mnuCancelOrder.Text = "&Cancel Order"
        Me.mnuChangeStyle.Index = 1
        Me.mnuChangeStyle.Text = "Change &Style"
        '
        'frmSpotOrders
        '
        Me.ClientSize = New System.Drawing.Size(500, 300)
        Me.Name = "frmSpotOrders"
        Me.Text = "Spot Active Orders"
        Me.ResumeLayout(False)

    End Sub

End Class
