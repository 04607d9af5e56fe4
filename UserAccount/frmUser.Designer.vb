<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents labelCFDAccounts As System.Windows.Forms.Label
    Friend WithEvents comboCFDAccounts As System.Windows.Forms.ComboBox
    Friend WithEvents buttonDeleteCFDAccount As System.Windows.Forms.Button
    Friend WithEvents buttonEditCFDAccount As System.Windows.Forms.Button
    Friend WithEvents buttonAddCFDAccount As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tbCellphone As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbLast As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbFirst As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAddAccount As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboAccounts As System.Windows.Forms.ComboBox
    Friend WithEvents btnEditAccount As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAccount As System.Windows.Forms.Button
    Friend WithEvents chkSendSMS As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUser))
        Me.Label13 = New System.Windows.Forms.Label
        Me.tbCellphone = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbTelephone = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbLast = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbFirst = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbUserName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbPassword = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnAddAccount = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboAccounts = New System.Windows.Forms.ComboBox
        Me.btnEditAccount = New System.Windows.Forms.Button
        Me.btnDeleteAccount = New System.Windows.Forms.Button
        Me.chkSendSMS = New System.Windows.Forms.CheckBox
        Me.labelCFDAccounts = New System.Windows.Forms.Label
        Me.comboCFDAccounts = New System.Windows.Forms.ComboBox
        Me.buttonDeleteCFDAccount = New System.Windows.Forms.Button
        Me.buttonEditCFDAccount = New System.Windows.Forms.Button
        Me.buttonAddCFDAccount = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Gainsboro
        Me.Label13.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(116, 16)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "Cellphone"
        '
        'tbCellphone
        '
        Me.tbCellphone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCellphone.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCellphone.Location = New System.Drawing.Point(128, 128)
        Me.tbCellphone.Name = "tbCellphone"
        Me.tbCellphone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbCellphone.Size = New System.Drawing.Size(132, 13)
        Me.tbCellphone.TabIndex = 6
        Me.tbCellphone.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Gainsboro
        Me.Label11.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(116, 16)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "Email"
        '
        'tbEmail
        '
        Me.tbEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbEmail.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEmail.Location = New System.Drawing.Point(128, 104)
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbEmail.Size = New System.Drawing.Size(132, 13)
        Me.tbEmail.TabIndex = 5
        Me.tbEmail.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Gainsboro
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 16)
        Me.Label6.TabIndex = 71
        Me.Label6.Text = "Telephone"
        '
        'tbTelephone
        '
        Me.tbTelephone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbTelephone.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTelephone.Location = New System.Drawing.Point(128, 152)
        Me.tbTelephone.Name = "tbTelephone"
        Me.tbTelephone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbTelephone.Size = New System.Drawing.Size(132, 13)
        Me.tbTelephone.TabIndex = 7
        Me.tbTelephone.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Gainsboro
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 16)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "Last Name"
        '
        'tbLast
        '
        Me.tbLast.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbLast.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLast.Location = New System.Drawing.Point(128, 80)
        Me.tbLast.Name = "tbLast"
        Me.tbLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbLast.Size = New System.Drawing.Size(132, 13)
        Me.tbLast.TabIndex = 4
        Me.tbLast.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gainsboro
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 16)
        Me.Label3.TabIndex = 69
        Me.Label3.Text = "First Name"
        '
        'tbFirst
        '
        Me.tbFirst.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFirst.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFirst.Location = New System.Drawing.Point(128, 56)
        Me.tbFirst.Name = "tbFirst"
        Me.tbFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbFirst.Size = New System.Drawing.Size(132, 13)
        Me.tbFirst.TabIndex = 3
        Me.tbFirst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gainsboro
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "User Name"
        '
        'tbUserName
        '
        Me.tbUserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbUserName.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbUserName.Location = New System.Drawing.Point(128, 8)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbUserName.Size = New System.Drawing.Size(132, 13)
        Me.tbUserName.TabIndex = 0
        Me.tbUserName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Gainsboro
        Me.Label12.Enabled = False
        Me.Label12.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(116, 16)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "Password"
        '
        'tbPassword
        '
        Me.tbPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbPassword.Enabled = False
        Me.tbPassword.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPassword.Location = New System.Drawing.Point(128, 32)
        Me.tbPassword.MaxLength = 20
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbPassword.Size = New System.Drawing.Size(132, 13)
        Me.tbPassword.TabIndex = 1
        Me.tbPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(286, 325)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "      Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightBlue
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(286, 285)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnAddAccount
        '
        Me.btnAddAccount.BackColor = System.Drawing.Color.LightBlue
        Me.btnAddAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddAccount.Location = New System.Drawing.Point(272, 8)
        Me.btnAddAccount.Name = "btnAddAccount"
        Me.btnAddAccount.Size = New System.Drawing.Size(96, 28)
        Me.btnAddAccount.TabIndex = 9
        Me.btnAddAccount.Text = "Add Account"
        Me.btnAddAccount.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Gainsboro
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "Accounts"
        '
        'cboAccounts
        '
        Me.cboAccounts.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.cboAccounts.Location = New System.Drawing.Point(128, 176)
        Me.cboAccounts.Name = "cboAccounts"
        Me.cboAccounts.Size = New System.Drawing.Size(112, 24)
        Me.cboAccounts.TabIndex = 8
        '
        'btnEditAccount
        '
        Me.btnEditAccount.BackColor = System.Drawing.Color.LightBlue
        Me.btnEditAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditAccount.Location = New System.Drawing.Point(272, 40)
        Me.btnEditAccount.Name = "btnEditAccount"
        Me.btnEditAccount.Size = New System.Drawing.Size(96, 28)
        Me.btnEditAccount.TabIndex = 10
        Me.btnEditAccount.Text = "Edit Account"
        Me.btnEditAccount.UseVisualStyleBackColor = False
        '
        'btnDeleteAccount
        '
        Me.btnDeleteAccount.BackColor = System.Drawing.Color.LightBlue
        Me.btnDeleteAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteAccount.Location = New System.Drawing.Point(272, 72)
        Me.btnDeleteAccount.Name = "btnDeleteAccount"
        Me.btnDeleteAccount.Size = New System.Drawing.Size(96, 28)
        Me.btnDeleteAccount.TabIndex = 124
        Me.btnDeleteAccount.Text = "Delete Account"
        Me.btnDeleteAccount.UseVisualStyleBackColor = False
        '
        'chkSendSMS
        '
        Me.chkSendSMS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSendSMS.Location = New System.Drawing.Point(11, 247)
        Me.chkSendSMS.Name = "chkSendSMS"
        Me.chkSendSMS.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSendSMS.Size = New System.Drawing.Size(160, 24)
        Me.chkSendSMS.TabIndex = 126
        Me.chkSendSMS.Text = "?Send SMS Trade Reports"
        Me.chkSendSMS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelCFDAccounts
        '
        Me.labelCFDAccounts.BackColor = System.Drawing.Color.Gainsboro
        Me.labelCFDAccounts.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelCFDAccounts.Location = New System.Drawing.Point(8, 214)
        Me.labelCFDAccounts.Name = "labelCFDAccounts"
        Me.labelCFDAccounts.Size = New System.Drawing.Size(116, 16)
        Me.labelCFDAccounts.TabIndex = 128
        Me.labelCFDAccounts.Text = "CFD Accounts"
        Me.labelCFDAccounts.Visible = False
        '
        'comboCFDAccounts
        '
        Me.comboCFDAccounts.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.comboCFDAccounts.Location = New System.Drawing.Point(128, 206)
        Me.comboCFDAccounts.Name = "comboCFDAccounts"
        Me.comboCFDAccounts.Size = New System.Drawing.Size(112, 24)
        Me.comboCFDAccounts.TabIndex = 127
        Me.comboCFDAccounts.Visible = False
        '
        'buttonDeleteCFDAccount
        '
        Me.buttonDeleteCFDAccount.BackColor = System.Drawing.Color.LightBlue
        Me.buttonDeleteCFDAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonDeleteCFDAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonDeleteCFDAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.buttonDeleteCFDAccount.Location = New System.Drawing.Point(272, 204)
        Me.buttonDeleteCFDAccount.Name = "buttonDeleteCFDAccount"
        Me.buttonDeleteCFDAccount.Size = New System.Drawing.Size(96, 28)
        Me.buttonDeleteCFDAccount.TabIndex = 131
        Me.buttonDeleteCFDAccount.Text = "Delete CFD Account"
        Me.buttonDeleteCFDAccount.UseVisualStyleBackColor = False
        Me.buttonDeleteCFDAccount.Visible = False
        '
        'buttonEditCFDAccount
        '
        Me.buttonEditCFDAccount.BackColor = System.Drawing.Color.LightBlue
        Me.buttonEditCFDAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonEditCFDAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonEditCFDAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.buttonEditCFDAccount.Location = New System.Drawing.Point(272, 172)
        Me.buttonEditCFDAccount.Name = "buttonEditCFDAccount"
        Me.buttonEditCFDAccount.Size = New System.Drawing.Size(96, 28)
        Me.buttonEditCFDAccount.TabIndex = 130
        Me.buttonEditCFDAccount.Text = "Edit CFD Account"
        Me.buttonEditCFDAccount.UseVisualStyleBackColor = False
        Me.buttonEditCFDAccount.Visible = False
        '
        'buttonAddCFDAccount
        '
        Me.buttonAddCFDAccount.BackColor = System.Drawing.Color.LightBlue
        Me.buttonAddCFDAccount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonAddCFDAccount.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonAddCFDAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.buttonAddCFDAccount.Location = New System.Drawing.Point(272, 140)
        Me.buttonAddCFDAccount.Name = "buttonAddCFDAccount"
        Me.buttonAddCFDAccount.Size = New System.Drawing.Size(96, 28)
        Me.buttonAddCFDAccount.TabIndex = 129
        Me.buttonAddCFDAccount.Text = "Add CFD Account"
        Me.buttonAddCFDAccount.UseVisualStyleBackColor = False
        Me.buttonAddCFDAccount.Visible = False
        '
        'frmUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 362)
        Me.Controls.Add(Me.buttonDeleteCFDAccount)
        Me.Controls.Add(Me.buttonEditCFDAccount)
        Me.Controls.Add(Me.buttonAddCFDAccount)
        Me.Controls.Add(Me.labelCFDAccounts)
        Me.Controls.Add(Me.comboCFDAccounts)
        Me.Controls.Add(Me.chkSendSMS)
        Me.Controls.Add(Me.btnDeleteAccount)
        Me.Controls.Add(Me.btnEditAccount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboAccounts)
        Me.Controls.Add(Me.btnAddAccount)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbUserName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.tbCellphone)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.tbEmail)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbTelephone)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbLast)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUser"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
