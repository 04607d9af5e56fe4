<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDate
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.SetBounds(8, 8, 230, 160)
        Me.MonthCalendar1.MaxSelectionCount = 1
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(86, 176, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(167, 176, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmSelectDate
        '
        Me.ClientSize = New System.Drawing.Size(250, 208)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.MonthCalendar1, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSelectDate"
        Me.Text = "Select Date"
        Me.ResumeLayout(False)
    End Sub

End Class
