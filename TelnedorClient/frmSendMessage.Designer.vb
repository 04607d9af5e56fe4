<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendMessage
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tbMessage = New System.Windows.Forms.TextBox
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.tbMessage.Name = "tbMessage"
        Me.tbMessage.SetBounds(8, 8, 300, 80)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.SetBounds(152, 96, 75, 24)
        Me.btnSend.Text = "&Send"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(233, 96, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmSendMessage
        '
        Me.ClientSize = New System.Drawing.Size(316, 128)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbMessage, Me.btnSend, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSendMessage"
        Me.Text = "Send Message"
        Me.ResumeLayout(False)
    End Sub

End Class
