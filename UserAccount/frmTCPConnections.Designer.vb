Imports Ralmedex.Bases
Partial Class frmTCPConnections
    Inherits BaseListViewForm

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

#Region "Menus"
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDisconnectUser As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDisconnectAll As System.Windows.Forms.MenuItem
#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTCPConnections))
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuDisconnectUser = New System.Windows.Forms.MenuItem
        Me.mnuDisconnectAll = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Size = New System.Drawing.Size(248, 333)
        Me.lv.Visible = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDisconnectUser, Me.mnuDisconnectAll})
        '
        'mnuDisconnectUser
        '
        Me.mnuDisconnectUser.Index = 0
        Me.mnuDisconnectUser.Text = "Disconnect Selected User"
        '
        'mnuDisconnectAll
        '
        Me.mnuDisconnectAll.Index = 1
        Me.mnuDisconnectAll.Text = "Disconnect All"
        '
        'frmTCPConnections
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(248, 333)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lv})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTCPConnections"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Client Connections"
        Me.ResumeLayout(False)

    End Sub

End Class
