<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lv = New System.Windows.Forms.ListView
        Me.cmUsers = New System.Windows.Forms.ContextMenu
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.mnuResetPassword = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Columns.Add("User Name", 100)
        Me.lv.Columns.Add("Name", 160)
        Me.lv.Columns.Add("Accounts", 160)
        Me.lv.Columns.Add("Dealer", 90)
        Me.lv.Columns.Add("Logged On", 70)
        Me.lv.ContextMenu = Me.cmUsers
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.FullRowSelect = True
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'cmUsers
        '
        Me.cmUsers.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd, Me.mnuEdit, Me.mnuDelete, Me.mnuResetPassword})
        Me.mnuAdd.Index = 0
        Me.mnuAdd.Text = "&Add User"
        Me.mnuEdit.Index = 1
        Me.mnuEdit.Text = "&Edit User"
        Me.mnuDelete.Index = 2
        Me.mnuDelete.Text = "&Delete User"
        Me.mnuResetPassword.Index = 3
        Me.mnuResetPassword.Text = "&Reset Password"
        '
        'frmUsers
        '
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.lv)
        Me.Name = "frmUsers"
        Me.Text = "Users"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents cmUsers As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetPassword As System.Windows.Forms.MenuItem
End Class
