<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbUserName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbPassword = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.SetBounds(8, 10, 80, 16)
        Me.Label1.Text = "User Name"
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.SetBounds(92, 8, 160, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.SetBounds(8, 36, 80, 16)
        Me.Label2.Text = "Password"
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.SetBounds(92, 34, 160, 20)
        Me.tbPassword.PasswordChar = "*"c
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(96, 64, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(177, 64, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmLogin
        '
        Me.ClientSize = New System.Drawing.Size(262, 96)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.tbUserName, Me.Label2, Me.tbPassword, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmLogin"
        Me.Text = "Login"
        Me.ResumeLayout(False)
    End Sub

End Class
