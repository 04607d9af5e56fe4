<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOKOrder
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnFail As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblOrder = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnFail = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.SetBounds(8, 8, 300, 100)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(70, 116, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnFail.Name = "btnFail"
        Me.btnFail.SetBounds(151, 116, 75, 24)
        Me.btnFail.Text = "&Fail"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(232, 116, 75, 24)
        Me.btnCancel.Text = "&Later"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmOKOrder
        '
        Me.ClientSize = New System.Drawing.Size(316, 148)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblOrder, Me.btnOK, Me.btnFail, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmOKOrder"
        Me.Text = "Approve Order"
        Me.ResumeLayout(False)
    End Sub

End Class
