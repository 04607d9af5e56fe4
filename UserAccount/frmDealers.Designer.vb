<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDealers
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
        Me.pnlDetails = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbUserName = New System.Windows.Forms.TextBox
        Me.tbFirst = New System.Windows.Forms.TextBox
        Me.tbLast = New System.Windows.Forms.TextBox
        Me.tbPassword = New System.Windows.Forms.TextBox
        Me.clbUsers = New System.Windows.Forms.CheckedListBox
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnResetPassword = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Columns.Add("Dealer", 100)
        Me.lv.Columns.Add("Name", 160)
        Me.lv.Columns.Add("Logged On", 70)
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'pnlDetails
        '
        Me.pnlDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.tbUserName, Me.tbFirst, Me.tbLast, Me.tbPassword, Me.clbUsers, Me.btnNew, Me.btnSave, Me.btnDelete, Me.btnResetPassword})
        Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlDetails.Size = New System.Drawing.Size(260, 300)
        Me.Label1.SetBounds(8, 10, 80, 16)
        Me.Label1.Text = "User Name"
        Me.Label2.SetBounds(8, 36, 80, 16)
        Me.Label2.Text = "First Name"
        Me.Label3.SetBounds(8, 62, 80, 16)
        Me.Label3.Text = "Last Name"
        Me.Label4.SetBounds(8, 88, 80, 16)
        Me.Label4.Text = "Password"
        Me.tbUserName.SetBounds(92, 8, 160, 20)
        Me.tbFirst.SetBounds(92, 34, 160, 20)
        Me.tbLast.SetBounds(92, 60, 160, 20)
        Me.tbPassword.SetBounds(92, 86, 160, 20)
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.clbUsers.SetBounds(8, 114, 244, 120)
        Me.clbUsers.CheckOnClick = True
        Me.btnNew.SetBounds(8, 240, 60, 24)
        Me.btnNew.Text = "&New"
        Me.btnSave.SetBounds(70, 240, 60, 24)
        Me.btnSave.Text = "&Save"
        Me.btnDelete.SetBounds(132, 240, 60, 24)
        Me.btnDelete.Text = "&Delete"
        Me.btnResetPassword.SetBounds(8, 268, 120, 24)
        Me.btnResetPassword.Text = "&Reset Password"
        '
        'frmDealers
        '
        Me.ClientSize = New System.Drawing.Size(620, 300)
        Me.Controls.Add(Me.lv)
        Me.Controls.Add(Me.pnlDetails)
        Me.Name = "frmDealers"
        Me.Text = "Dealers"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents tbFirst As System.Windows.Forms.TextBox
    Friend WithEvents tbLast As System.Windows.Forms.TextBox
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents clbUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnResetPassword As System.Windows.Forms.Button
End Class
