<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePassword
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbCurrent As System.Windows.Forms.TextBox
    Friend WithEvents tbNew As System.Windows.Forms.TextBox
    Friend WithEvents tbConfirm As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbCurrent = New System.Windows.Forms.TextBox
        Me.tbNew = New System.Windows.Forms.TextBox
        Me.tbConfirm = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.SetBounds(8, 10, 110, 16)
        Me.Label1.Text = "Current Password"
        Me.Label2.SetBounds(8, 36, 110, 16)
        Me.Label2.Text = "New Password"
        Me.Label3.SetBounds(8, 62, 110, 16)
        Me.Label3.Text = "Confirm Password"
        Me.tbCurrent.SetBounds(120, 8, 150, 20)
        Me.tbCurrent.Name = "tbCurrent"
        Me.tbCurrent.PasswordChar = "*"c
        Me.tbNew.SetBounds(120, 34, 150, 20)
        Me.tbNew.Name = "tbNew"
        Me.tbNew.PasswordChar = "*"c
        Me.tbConfirm.SetBounds(120, 60, 150, 20)
        Me.tbConfirm.Name = "tbConfirm"
        Me.tbConfirm.PasswordChar = "*"c
        Me.btnOK.SetBounds(114, 92, 75, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Text = "&OK"
        Me.btnCancel.SetBounds(195, 92, 75, 24)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "&Cancel"
        Me.ClientSize = New System.Drawing.Size(280, 124)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.tbCurrent, Me.tbNew, Me.tbConfirm, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmChangePassword"
        Me.Text = "Change Password"
        Me.ResumeLayout(False)
    End Sub

End Class
