<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDealReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEndDate As System.Windows.Forms.Button
    Friend WithEvents tbEndDate As System.Windows.Forms.TextBox
    Friend WithEvents btnStartDate As System.Windows.Forms.Button
    Friend WithEvents tbStartDate As System.Windows.Forms.TextBox
    Friend WithEvents tbDealer As System.Windows.Forms.TextBox
    Friend WithEvents lbDealer As System.Windows.Forms.Label
    Friend WithEvents chbSaveToFile As System.Windows.Forms.CheckBox
    Friend WithEvents clbAccounts As System.Windows.Forms.CheckedListBox
    Friend WithEvents chShowAllTelnedor As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDealReport))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnEndDate = New System.Windows.Forms.Button
        Me.tbEndDate = New System.Windows.Forms.TextBox
        Me.btnStartDate = New System.Windows.Forms.Button
        Me.tbStartDate = New System.Windows.Forms.TextBox
        Me.tbDealer = New System.Windows.Forms.TextBox
        Me.lbDealer = New System.Windows.Forms.Label
        Me.chbSaveToFile = New System.Windows.Forms.CheckBox
        Me.chShowAllTelnedor = New System.Windows.Forms.CheckBox
        Me.clbAccounts = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(240, 187)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(240, 219)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Account:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 23)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Start Date :"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 23)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "End Date :"
        '
        'btnEndDate
        '
        Me.btnEndDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEndDate.Location = New System.Drawing.Point(200, 171)
        Me.btnEndDate.Name = "btnEndDate"
        Me.btnEndDate.Size = New System.Drawing.Size(20, 20)
        Me.btnEndDate.TabIndex = 13
        Me.btnEndDate.TabStop = False
        Me.btnEndDate.Text = "..."
        '
        'tbEndDate
        '
        Me.tbEndDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbEndDate.Location = New System.Drawing.Point(104, 171)
        Me.tbEndDate.Name = "tbEndDate"
        Me.tbEndDate.ReadOnly = True
        Me.tbEndDate.Size = New System.Drawing.Size(100, 20)
        Me.tbEndDate.TabIndex = 2
        '
        'btnStartDate
        '
        Me.btnStartDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartDate.Location = New System.Drawing.Point(200, 147)
        Me.btnStartDate.Name = "btnStartDate"
        Me.btnStartDate.Size = New System.Drawing.Size(20, 20)
        Me.btnStartDate.TabIndex = 11
        Me.btnStartDate.TabStop = False
        Me.btnStartDate.Text = "..."
        '
        'tbStartDate
        '
        Me.tbStartDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbStartDate.Location = New System.Drawing.Point(104, 147)
        Me.tbStartDate.Name = "tbStartDate"
        Me.tbStartDate.ReadOnly = True
        Me.tbStartDate.Size = New System.Drawing.Size(100, 20)
        Me.tbStartDate.TabIndex = 1
        '
        'tbDealer
        '
        Me.tbDealer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDealer.Location = New System.Drawing.Point(104, 195)
        Me.tbDealer.Name = "tbDealer"
        Me.tbDealer.Size = New System.Drawing.Size(64, 20)
        Me.tbDealer.TabIndex = 3
        Me.tbDealer.Visible = False
        '
        'lbDealer
        '
        Me.lbDealer.Location = New System.Drawing.Point(8, 195)
        Me.lbDealer.Name = "lbDealer"
        Me.lbDealer.Size = New System.Drawing.Size(80, 23)
        Me.lbDealer.TabIndex = 17
        Me.lbDealer.Text = "Dealer Code:"
        Me.lbDealer.Visible = False
        '
        'chbSaveToFile
        '
        Me.chbSaveToFile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chbSaveToFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chbSaveToFile.Location = New System.Drawing.Point(8, 219)
        Me.chbSaveToFile.Name = "chbSaveToFile"
        Me.chbSaveToFile.Size = New System.Drawing.Size(112, 24)
        Me.chbSaveToFile.TabIndex = 18
        Me.chbSaveToFile.Text = "Save to File?"
        '
        'chShowAllTelnedor
        '
        Me.chShowAllTelnedor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chShowAllTelnedor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chShowAllTelnedor.Location = New System.Drawing.Point(8, 243)
        Me.chShowAllTelnedor.Name = "chShowAllTelnedor"
        Me.chShowAllTelnedor.Size = New System.Drawing.Size(112, 24)
        Me.chShowAllTelnedor.TabIndex = 19
        Me.chShowAllTelnedor.Text = "All TELNEDOR deals?"
        Me.chShowAllTelnedor.Visible = False
        '
        'clbAccounts
        '
        Me.clbAccounts.FormattingEnabled = True
        Me.clbAccounts.Location = New System.Drawing.Point(105, 13)
        Me.clbAccounts.Name = "clbAccounts"
        Me.clbAccounts.Size = New System.Drawing.Size(165, 124)
        Me.clbAccounts.TabIndex = 20
        '
        'frmDealReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 281)
        Me.Controls.Add(Me.clbAccounts)
        Me.Controls.Add(Me.chShowAllTelnedor)
        Me.Controls.Add(Me.chbSaveToFile)
        Me.Controls.Add(Me.lbDealer)
        Me.Controls.Add(Me.tbDealer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnEndDate)
        Me.Controls.Add(Me.tbEndDate)
        Me.Controls.Add(Me.btnStartDate)
        Me.Controls.Add(Me.tbStartDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDealReport"
        Me.Text = "Deals Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
