<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSortOrder
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbContracts As System.Windows.Forms.ListBox
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbContracts = New System.Windows.Forms.ListBox
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lbContracts.Name = "lbContracts"
        Me.lbContracts.SetBounds(8, 8, 200, 180)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.SetBounds(216, 8, 75, 24)
        Me.btnUp.Text = "&Up"
        Me.btnDown.Name = "btnDown"
        Me.btnDown.SetBounds(216, 36, 75, 24)
        Me.btnDown.Text = "&Down"
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(216, 136, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(216, 164, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmSortOrder
        '
        Me.ClientSize = New System.Drawing.Size(300, 196)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbContracts, Me.btnUp, Me.btnDown, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSortOrder"
        Me.Text = "Sort Order"
        Me.ResumeLayout(False)
    End Sub

End Class
