<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccount
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMarginPercentage As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cbATS As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbOption As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbSpread As System.Windows.Forms.TextBox
    Friend WithEvents tbDelta As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbCash As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbMargin As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbComms As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbFuture As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbSAFEX As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtBalanceDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbMargin As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents cboMarketMaker As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAccount))
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbMarginPercentage = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.cbATS = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.tbOption = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.tbSpread = New System.Windows.Forms.TextBox
        Me.tbDelta = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbCash = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.tbMargin = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbComms = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbFuture = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tbSAFEX = New System.Windows.Forms.TextBox
        Me.cbMargin = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.dtBalanceDate = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbUserName = New System.Windows.Forms.TextBox
        Me.cboMarketMaker = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Gainsboro
        Me.Label21.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 320)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(116, 16)
        Me.Label21.TabIndex = 114
        Me.Label21.Text = "SSF Market Maker"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gainsboro
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 272)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 112
        Me.Label1.Text = "Margin %"
        '
        'tbMarginPercentage
        '
        Me.tbMarginPercentage.AutoSize = False
        Me.tbMarginPercentage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbMarginPercentage.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbMarginPercentage.Location = New System.Drawing.Point(144, 272)
        Me.tbMarginPercentage.Name = "tbMarginPercentage"
        Me.tbMarginPercentage.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbMarginPercentage.Size = New System.Drawing.Size(144, 16)
        Me.tbMarginPercentage.TabIndex = 10
        Me.tbMarginPercentage.Text = ""
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Gainsboro
        Me.Label20.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 128)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(116, 16)
        Me.Label20.TabIndex = 110
        Me.Label20.Text = "Option Limit"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Gainsboro
        Me.Label19.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 152)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(116, 16)
        Me.Label19.TabIndex = 109
        Me.Label19.Text = "Delta Limit"
        '
        'cbATS
        '
        Me.cbATS.BackColor = System.Drawing.Color.White
        Me.cbATS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbATS.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.cbATS.Location = New System.Drawing.Point(144, 248)
        Me.cbATS.Name = "cbATS"
        Me.cbATS.Size = New System.Drawing.Size(144, 16)
        Me.cbATS.TabIndex = 9
        Me.cbATS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Gainsboro
        Me.Label15.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(116, 16)
        Me.Label15.TabIndex = 105
        Me.Label15.Text = "Spread Limit"
        '
        'tbOption
        '
        Me.tbOption.AutoSize = False
        Me.tbOption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbOption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbOption.Location = New System.Drawing.Point(144, 128)
        Me.tbOption.Name = "tbOption"
        Me.tbOption.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbOption.Size = New System.Drawing.Size(144, 16)
        Me.tbOption.TabIndex = 4
        Me.tbOption.Text = ""
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Gainsboro
        Me.Label14.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 16)
        Me.Label14.TabIndex = 104
        Me.Label14.Text = "Future Limit"
        '
        'tbSpread
        '
        Me.tbSpread.AutoSize = False
        Me.tbSpread.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSpread.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbSpread.Location = New System.Drawing.Point(144, 104)
        Me.tbSpread.Name = "tbSpread"
        Me.tbSpread.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbSpread.Size = New System.Drawing.Size(144, 16)
        Me.tbSpread.TabIndex = 3
        Me.tbSpread.Text = ""
        '
        'tbDelta
        '
        Me.tbDelta.AutoSize = False
        Me.tbDelta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbDelta.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbDelta.Location = New System.Drawing.Point(144, 152)
        Me.tbDelta.Name = "tbDelta"
        Me.tbDelta.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbDelta.Size = New System.Drawing.Size(144, 16)
        Me.tbDelta.TabIndex = 5
        Me.tbDelta.Text = ""
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Gainsboro
        Me.Label9.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 16)
        Me.Label9.TabIndex = 99
        Me.Label9.Text = "Orders directly in ATS?"
        '
        'tbCash
        '
        Me.tbCash.AutoSize = False
        Me.tbCash.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCash.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbCash.Location = New System.Drawing.Point(144, 200)
        Me.tbCash.Name = "tbCash"
        Me.tbCash.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbCash.Size = New System.Drawing.Size(144, 16)
        Me.tbCash.TabIndex = 7
        Me.tbCash.Text = ""
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Gainsboro
        Me.Label8.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 16)
        Me.Label8.TabIndex = 98
        Me.Label8.Text = "Cash Balance"
        '
        'tbMargin
        '
        Me.tbMargin.AutoSize = False
        Me.tbMargin.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbMargin.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbMargin.Location = New System.Drawing.Point(144, 224)
        Me.tbMargin.Name = "tbMargin"
        Me.tbMargin.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbMargin.Size = New System.Drawing.Size(144, 16)
        Me.tbMargin.TabIndex = 8
        Me.tbMargin.Text = ""
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gainsboro
        Me.Label7.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 16)
        Me.Label7.TabIndex = 97
        Me.Label7.Text = "Margin Balance"
        '
        'tbComms
        '
        Me.tbComms.AutoSize = False
        Me.tbComms.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbComms.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbComms.Location = New System.Drawing.Point(144, 56)
        Me.tbComms.Name = "tbComms"
        Me.tbComms.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbComms.Size = New System.Drawing.Size(144, 16)
        Me.tbComms.TabIndex = 1
        Me.tbComms.Text = ""
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Gainsboro
        Me.Label5.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 16)
        Me.Label5.TabIndex = 95
        Me.Label5.Text = "Comms Points"
        '
        'tbFuture
        '
        Me.tbFuture.AutoSize = False
        Me.tbFuture.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFuture.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbFuture.Location = New System.Drawing.Point(144, 80)
        Me.tbFuture.Name = "tbFuture"
        Me.tbFuture.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbFuture.Size = New System.Drawing.Size(144, 16)
        Me.tbFuture.TabIndex = 2
        Me.tbFuture.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Gainsboro
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 92
        Me.Label2.Text = "SAFEX Code"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Bitmap)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(216, 352)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "      Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightBlue
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Bitmap)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(136, 352)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "   OK"
        '
        'tbSAFEX
        '
        Me.tbSAFEX.AutoSize = False
        Me.tbSAFEX.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSAFEX.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbSAFEX.Location = New System.Drawing.Point(144, 32)
        Me.tbSAFEX.Name = "tbSAFEX"
        Me.tbSAFEX.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbSAFEX.Size = New System.Drawing.Size(144, 16)
        Me.tbSAFEX.TabIndex = 0
        Me.tbSAFEX.Text = ""
        '
        'cbMargin
        '
        Me.cbMargin.BackColor = System.Drawing.Color.White
        Me.cbMargin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbMargin.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.cbMargin.Location = New System.Drawing.Point(144, 296)
        Me.cbMargin.Name = "cbMargin"
        Me.cbMargin.Size = New System.Drawing.Size(144, 16)
        Me.cbMargin.TabIndex = 11
        Me.cbMargin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gainsboro
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 296)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 16)
        Me.Label3.TabIndex = 116
        Me.Label3.Text = "Do Margin Calculations?"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Gainsboro
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 16)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "Balances Date"
        '
        'dtBalanceDate
        '
        Me.dtBalanceDate.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        Me.dtBalanceDate.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.dtBalanceDate.Location = New System.Drawing.Point(144, 176)
        Me.dtBalanceDate.Name = "dtBalanceDate"
        Me.dtBalanceDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.dtBalanceDate.Size = New System.Drawing.Size(144, 20)
        Me.dtBalanceDate.TabIndex = 6
        Me.dtBalanceDate.Value = New Date(2002, 7, 7, 0, 0, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Gainsboro
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 16)
        Me.Label6.TabIndex = 121
        Me.Label6.Text = "User Name"
        '
        'tbUserName
        '
        Me.tbUserName.AutoSize = False
        Me.tbUserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbUserName.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.tbUserName.Location = New System.Drawing.Point(144, 8)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.ReadOnly = True
        Me.tbUserName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbUserName.Size = New System.Drawing.Size(144, 16)
        Me.tbUserName.TabIndex = 122
        Me.tbUserName.Text = ""
        '
        'cboMarketMaker
        '
        Me.cboMarketMaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarketMaker.Location = New System.Drawing.Point(144, 320)
        Me.cboMarketMaker.Name = "cboMarketMaker"
        Me.cboMarketMaker.Size = New System.Drawing.Size(121, 21)
        Me.cboMarketMaker.TabIndex = 123
        '
        'frmAccount
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 389)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboMarketMaker, Me.tbUserName, Me.Label6, Me.dtBalanceDate, Me.Label4, Me.cbMargin, Me.Label3, Me.Label21, Me.Label1, Me.tbMarginPercentage, Me.Label20, Me.Label19, Me.cbATS, Me.Label15, Me.tbOption, Me.Label14, Me.tbSpread, Me.tbDelta, Me.Label9, Me.tbCash, Me.Label8, Me.tbMargin, Me.Label7, Me.tbComms, Me.Label5, Me.tbFuture, Me.Label2, Me.btnCancel, Me.btnOK, Me.tbSAFEX})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAccount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Account"
        Me.ResumeLayout(False)

    End Sub

End Class
