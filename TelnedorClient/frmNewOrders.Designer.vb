Partial Class frmOrders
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

    Friend WithEvents cmOrders As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSuspendOrder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSuspendAllOrders As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditOrder As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrders))
        Me.cmOrders = New System.Windows.Forms.ContextMenu()
        Me.mnuSuspendOrder = New System.Windows.Forms.MenuItem()
        Me.mnuSuspendAllOrders = New System.Windows.Forms.MenuItem()
        Me.mnuEditOrder = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Size = New System.Drawing.Size(512, 165)
        '
        'cmOrders
        '
        Me.cmOrders.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSuspendOrder, Me.mnuSuspendAllOrders, Me.mnuEditOrder, Me.MenuItem2, Me.mnuExit})
        '
        'mnuSuspendOrder
        '
        Me.mnuSuspendOrder.Index = 0
        Me.mnuSuspendOrder.Text = "Suspend Order"
        '
        'mnuSuspendAllOrders
        '
        Me.mnuSuspendAllOrders.Index = 1
        Me.mnuSuspendAllOrders.Text = "Suspend All Orders"
        '
        'mnuEditOrder
        '
        Me.mnuEditOrder.Index = 2
        Me.mnuEditOrder.Text = "Edit Order Quantity"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 4
        Me.mnuExit.Text = "Exit"
        '
        'frmNewOrders
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 165)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewOrders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Orders"
        Me.ResumeLayout(False)

    End Sub

End Class
