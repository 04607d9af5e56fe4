<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonths
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents clbMonths As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.clbMonths = New System.Windows.Forms.CheckedListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.clbMonths.Name = "clbMonths"
        Me.clbMonths.SetBounds(8, 8, 200, 150)
        Me.clbMonths.CheckOnClick = True
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(52, 166, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(133, 166, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmMonths
        '
        Me.ClientSize = New System.Drawing.Size(216, 198)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.clbMonths, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmMonths"
        Me.Text = "Months"
        Me.ResumeLayout(False)
    End Sub

End Class
