Partial Class frmAddStike
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVols As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbContractMonth As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudStrike As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbPUT As System.Windows.Forms.RadioButton
    Friend WithEvents rbCall As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbBuy As System.Windows.Forms.RadioButton
    Friend WithEvents rbSell As System.Windows.Forms.RadioButton
    Friend WithEvents cbSAFEXCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btTest As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddStike))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.NumericUpDown
        Me.txtQty = New System.Windows.Forms.NumericUpDown
        Me.txtVols = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbContractMonth = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudStrike = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbPUT = New System.Windows.Forms.RadioButton
        Me.rbCall = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbBuy = New System.Windows.Forms.RadioButton
        Me.rbSell = New System.Windows.Forms.RadioButton
        Me.cbSAFEXCode = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btTest = New System.Windows.Forms.Button
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVols, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStrike, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 20)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Quantity:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 20)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Order Price:"
        '
        'txtPrice
        '
        Me.txtPrice.BackColor = System.Drawing.Color.White
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrice.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(128, 152)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(112, 23)
        Me.txtPrice.TabIndex = 7
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQty
        '
        Me.txtQty.BackColor = System.Drawing.Color.White
        Me.txtQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtQty.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty.Location = New System.Drawing.Point(128, 184)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(112, 23)
        Me.txtQty.TabIndex = 8
        Me.txtQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVols
        '
        Me.txtVols.BackColor = System.Drawing.Color.White
        Me.txtVols.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVols.DecimalPlaces = 2
        Me.txtVols.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVols.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtVols.Location = New System.Drawing.Point(128, 216)
        Me.txtVols.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtVols.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.txtVols.Name = "txtVols"
        Me.txtVols.Size = New System.Drawing.Size(112, 23)
        Me.txtVols.TabIndex = 9
        Me.txtVols.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Volatility:"
        '
        'cbContractMonth
        '
        Me.cbContractMonth.BackColor = System.Drawing.Color.White
        Me.cbContractMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbContractMonth.Location = New System.Drawing.Point(120, 40)
        Me.cbContractMonth.Name = "cbContractMonth"
        Me.cbContractMonth.Size = New System.Drawing.Size(121, 24)
        Me.cbContractMonth.Sorted = True
        Me.cbContractMonth.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(80, 248)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "   OK"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(168, 248)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "      Cancel"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Strike Price:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 20)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Futures Contract:"
        '
        'nudStrike
        '
        Me.nudStrike.BackColor = System.Drawing.Color.White
        Me.nudStrike.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudStrike.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStrike.Location = New System.Drawing.Point(120, 72)
        Me.nudStrike.Name = "nudStrike"
        Me.nudStrike.TabIndex = 2
        Me.nudStrike.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbPUT, Me.rbCall})
        Me.GroupBox1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 48)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Option Type"
        '
        'rbPUT
        '
        Me.rbPUT.BackColor = System.Drawing.Color.White
        Me.rbPUT.Checked = True
        Me.rbPUT.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbPUT.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPUT.Location = New System.Drawing.Point(12, 16)
        Me.rbPUT.Name = "rbPUT"
        Me.rbPUT.Size = New System.Drawing.Size(48, 24)
        Me.rbPUT.TabIndex = 5
        Me.rbPUT.TabStop = True
        Me.rbPUT.Text = "Put"
        '
        'rbCall
        '
        Me.rbCall.BackColor = System.Drawing.Color.White
        Me.rbCall.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCall.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbCall.Location = New System.Drawing.Point(60, 16)
        Me.rbCall.Name = "rbCall"
        Me.rbCall.Size = New System.Drawing.Size(48, 24)
        Me.rbCall.TabIndex = 6
        Me.rbCall.Text = "Call"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbBuy, Me.rbSell})
        Me.GroupBox2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(128, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(112, 48)
        Me.GroupBox2.TabIndex = 33
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Order Type"
        '
        'rbBuy
        '
        Me.rbBuy.BackColor = System.Drawing.Color.White
        Me.rbBuy.Checked = True
        Me.rbBuy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbBuy.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbBuy.Location = New System.Drawing.Point(12, 16)
        Me.rbBuy.Name = "rbBuy"
        Me.rbBuy.Size = New System.Drawing.Size(48, 24)
        Me.rbBuy.TabIndex = 7
        Me.rbBuy.TabStop = True
        Me.rbBuy.Text = "Buy"
        '
        'rbSell
        '
        Me.rbSell.BackColor = System.Drawing.Color.White
        Me.rbSell.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbSell.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSell.Location = New System.Drawing.Point(60, 16)
        Me.rbSell.Name = "rbSell"
        Me.rbSell.Size = New System.Drawing.Size(40, 24)
        Me.rbSell.TabIndex = 8
        Me.rbSell.Text = "Sell"
        '
        'cbSAFEXCode
        '
        Me.cbSAFEXCode.BackColor = System.Drawing.Color.White
        Me.cbSAFEXCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSAFEXCode.Location = New System.Drawing.Point(120, 8)
        Me.cbSAFEXCode.Name = "cbSAFEXCode"
        Me.cbSAFEXCode.Size = New System.Drawing.Size(120, 24)
        Me.cbSAFEXCode.TabIndex = 35
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 20)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "SAFEX Code:"
        '
        'btTest
        '
        Me.btTest.Location = New System.Drawing.Point(16, 248)
        Me.btTest.Name = "btTest"
        Me.btTest.Size = New System.Drawing.Size(24, 23)
        Me.btTest.TabIndex = 36
        Me.btTest.Text = "?"
        '
        'frmAddStike
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(250, 279)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btTest, Me.cbSAFEXCode, Me.Label6, Me.GroupBox2, Me.GroupBox1, Me.nudStrike, Me.Label5, Me.Label3, Me.btnCancel, Me.btnOK, Me.cbContractMonth, Me.Label1, Me.txtVols, Me.txtQty, Me.txtPrice, Me.Label4, Me.Label2})
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddStike"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Option Strike"
        Me.TopMost = True
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStrike, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
