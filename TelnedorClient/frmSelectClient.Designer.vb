<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectClient
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbClient As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbClient = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.SetBounds(8, 10, 80, 16)
        Me.Label1.Text = "Client"
        Me.cbClient.Name = "cbClient"
        Me.cbClient.SetBounds(92, 8, 160, 21)
        Me.cbClient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(96, 40, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(177, 40, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmSelectClient
        '
        Me.ClientSize = New System.Drawing.Size(262, 72)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cbClient, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSelectClient"
        Me.Text = "Select Client"
        Me.ResumeLayout(False)
    End Sub

End Class
