Partial Class frmMarginCash
    Inherits Ralmedex.Bases.BaseForm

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

    Public WithEvents _lblCaption_0 As System.Windows.Forms.Label
    Public WithEvents lbProfitLoss As System.Windows.Forms.Label
    Public WithEvents _lblCaption_1 As System.Windows.Forms.Label
    Public WithEvents lbCosts As System.Windows.Forms.Label
    Public WithEvents _lblCaption_2 As System.Windows.Forms.Label
    Public WithEvents lbNet As System.Windows.Forms.Label
    Public WithEvents _lblCaption_3 As System.Windows.Forms.Label
    Public WithEvents lbOpenMargin As System.Windows.Forms.Label
    Public WithEvents _lblCaption_4 As System.Windows.Forms.Label
    Public WithEvents lbOpenCash As System.Windows.Forms.Label
    Public WithEvents _lblCaption_5 As System.Windows.Forms.Label
    Public WithEvents lbOpeningTotal As System.Windows.Forms.Label
    Public WithEvents _lblCaption_6 As System.Windows.Forms.Label
    Public WithEvents lbCurrentMargin As System.Windows.Forms.Label
    Public WithEvents _lblCaption_7 As System.Windows.Forms.Label
    Public WithEvents lbCurrentCash As System.Windows.Forms.Label
    Public WithEvents _lblCaption_8 As System.Windows.Forms.Label
    Public WithEvents lbCurrentTotal As System.Windows.Forms.Label
    Friend WithEvents lbAC As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cbSAFEXCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvOpenPosition As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnSaveToFile As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMarginCash))
        Me._lblCaption_0 = New System.Windows.Forms.Label
        Me.lbProfitLoss = New System.Windows.Forms.Label
        Me._lblCaption_1 = New System.Windows.Forms.Label
        Me.lbCosts = New System.Windows.Forms.Label
        Me._lblCaption_2 = New System.Windows.Forms.Label
        Me.lbNet = New System.Windows.Forms.Label
        Me._lblCaption_3 = New System.Windows.Forms.Label
        Me.lbOpenMargin = New System.Windows.Forms.Label
        Me._lblCaption_4 = New System.Windows.Forms.Label
        Me.lbOpenCash = New System.Windows.Forms.Label
        Me._lblCaption_5 = New System.Windows.Forms.Label
        Me.lbOpeningTotal = New System.Windows.Forms.Label
        Me._lblCaption_6 = New System.Windows.Forms.Label
        Me.lbCurrentMargin = New System.Windows.Forms.Label
        Me._lblCaption_7 = New System.Windows.Forms.Label
        Me.lbCurrentCash = New System.Windows.Forms.Label
        Me._lblCaption_8 = New System.Windows.Forms.Label
        Me.lbCurrentTotal = New System.Windows.Forms.Label
        Me.lbAC = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cbSAFEXCode = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lvOpenPosition = New System.Windows.Forms.ListView
        Me.btnClose = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnSaveToFile = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_lblCaption_0
        '
        Me._lblCaption_0.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_0.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_0.Location = New System.Drawing.Point(8, 36)
        Me._lblCaption_0.Name = "_lblCaption_0"
        Me._lblCaption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_0.Size = New System.Drawing.Size(117, 17)
        Me._lblCaption_0.TabIndex = 76
        Me._lblCaption_0.Text = "Today's Profit/Loss"
        '
        'lbProfitLoss
        '
        Me.lbProfitLoss.BackColor = System.Drawing.Color.White
        Me.lbProfitLoss.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbProfitLoss.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbProfitLoss.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbProfitLoss.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbProfitLoss.Location = New System.Drawing.Point(128, 36)
        Me.lbProfitLoss.Name = "lbProfitLoss"
        Me.lbProfitLoss.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbProfitLoss.Size = New System.Drawing.Size(67, 17)
        Me.lbProfitLoss.TabIndex = 75
        Me.lbProfitLoss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_1
        '
        Me._lblCaption_1.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_1.Location = New System.Drawing.Point(8, 64)
        Me._lblCaption_1.Name = "_lblCaption_1"
        Me._lblCaption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_1.Size = New System.Drawing.Size(117, 17)
        Me._lblCaption_1.TabIndex = 74
        Me._lblCaption_1.Text = "Trading Costs"
        '
        'lbCosts
        '
        Me.lbCosts.BackColor = System.Drawing.Color.White
        Me.lbCosts.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbCosts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCosts.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbCosts.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbCosts.Location = New System.Drawing.Point(128, 64)
        Me.lbCosts.Name = "lbCosts"
        Me.lbCosts.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbCosts.Size = New System.Drawing.Size(67, 17)
        Me.lbCosts.TabIndex = 73
        Me.lbCosts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_2
        '
        Me._lblCaption_2.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_2.Location = New System.Drawing.Point(8, 88)
        Me._lblCaption_2.Name = "_lblCaption_2"
        Me._lblCaption_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_2.Size = New System.Drawing.Size(117, 17)
        Me._lblCaption_2.TabIndex = 72
        Me._lblCaption_2.Text = "Today's Net Movement"
        '
        'lbNet
        '
        Me.lbNet.BackColor = System.Drawing.Color.White
        Me.lbNet.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbNet.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbNet.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbNet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbNet.Location = New System.Drawing.Point(128, 88)
        Me.lbNet.Name = "lbNet"
        Me.lbNet.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbNet.Size = New System.Drawing.Size(67, 17)
        Me.lbNet.TabIndex = 71
        Me.lbNet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_3
        '
        Me._lblCaption_3.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_3.Location = New System.Drawing.Point(196, 36)
        Me._lblCaption_3.Name = "_lblCaption_3"
        Me._lblCaption_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_3.Size = New System.Drawing.Size(83, 17)
        Me._lblCaption_3.TabIndex = 70
        Me._lblCaption_3.Text = "Opening Margin"
        '
        'lbOpenMargin
        '
        Me.lbOpenMargin.BackColor = System.Drawing.Color.White
        Me.lbOpenMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbOpenMargin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbOpenMargin.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbOpenMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbOpenMargin.Location = New System.Drawing.Point(320, 36)
        Me.lbOpenMargin.Name = "lbOpenMargin"
        Me.lbOpenMargin.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbOpenMargin.Size = New System.Drawing.Size(67, 17)
        Me.lbOpenMargin.TabIndex = 69
        Me.lbOpenMargin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_4
        '
        Me._lblCaption_4.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_4.Location = New System.Drawing.Point(196, 64)
        Me._lblCaption_4.Name = "_lblCaption_4"
        Me._lblCaption_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_4.Size = New System.Drawing.Size(122, 17)
        Me._lblCaption_4.TabIndex = 68
        Me._lblCaption_4.Text = "Opening Available Cash"
        '
        'lbOpenCash
        '
        Me.lbOpenCash.BackColor = System.Drawing.Color.White
        Me.lbOpenCash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbOpenCash.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbOpenCash.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbOpenCash.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbOpenCash.Location = New System.Drawing.Point(320, 64)
        Me.lbOpenCash.Name = "lbOpenCash"
        Me.lbOpenCash.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbOpenCash.Size = New System.Drawing.Size(67, 17)
        Me.lbOpenCash.TabIndex = 67
        Me.lbOpenCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_5
        '
        Me._lblCaption_5.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_5.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_5.Location = New System.Drawing.Point(196, 88)
        Me._lblCaption_5.Name = "_lblCaption_5"
        Me._lblCaption_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_5.Size = New System.Drawing.Size(118, 17)
        Me._lblCaption_5.TabIndex = 66
        Me._lblCaption_5.Text = "Opening Total Balance"
        '
        'lbOpeningTotal
        '
        Me.lbOpeningTotal.BackColor = System.Drawing.Color.White
        Me.lbOpeningTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbOpeningTotal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbOpeningTotal.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbOpeningTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbOpeningTotal.Location = New System.Drawing.Point(320, 88)
        Me.lbOpeningTotal.Name = "lbOpeningTotal"
        Me.lbOpeningTotal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbOpeningTotal.Size = New System.Drawing.Size(67, 17)
        Me.lbOpeningTotal.TabIndex = 65
        Me.lbOpeningTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_6
        '
        Me._lblCaption_6.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_6.Location = New System.Drawing.Point(388, 36)
        Me._lblCaption_6.Name = "_lblCaption_6"
        Me._lblCaption_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_6.Size = New System.Drawing.Size(104, 17)
        Me._lblCaption_6.TabIndex = 64
        Me._lblCaption_6.Text = "Current Margin"
        '
        'lbCurrentMargin
        '
        Me.lbCurrentMargin.BackColor = System.Drawing.Color.White
        Me.lbCurrentMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbCurrentMargin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCurrentMargin.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbCurrentMargin.ForeColor = System.Drawing.Color.Black
        Me.lbCurrentMargin.Location = New System.Drawing.Point(508, 36)
        Me.lbCurrentMargin.Name = "lbCurrentMargin"
        Me.lbCurrentMargin.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbCurrentMargin.Size = New System.Drawing.Size(67, 17)
        Me.lbCurrentMargin.TabIndex = 63
        Me.lbCurrentMargin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_7
        '
        Me._lblCaption_7.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_7.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_7.Location = New System.Drawing.Point(388, 64)
        Me._lblCaption_7.Name = "_lblCaption_7"
        Me._lblCaption_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_7.Size = New System.Drawing.Size(120, 17)
        Me._lblCaption_7.TabIndex = 62
        Me._lblCaption_7.Text = "Current Available Cash"
        '
        'lbCurrentCash
        '
        Me.lbCurrentCash.BackColor = System.Drawing.Color.White
        Me.lbCurrentCash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbCurrentCash.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCurrentCash.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbCurrentCash.ForeColor = System.Drawing.Color.Black
        Me.lbCurrentCash.Location = New System.Drawing.Point(508, 64)
        Me.lbCurrentCash.Name = "lbCurrentCash"
        Me.lbCurrentCash.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbCurrentCash.Size = New System.Drawing.Size(67, 17)
        Me.lbCurrentCash.TabIndex = 61
        Me.lbCurrentCash.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblCaption_8
        '
        Me._lblCaption_8.BackColor = System.Drawing.Color.Gainsboro
        Me._lblCaption_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCaption_8.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me._lblCaption_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCaption_8.Location = New System.Drawing.Point(388, 88)
        Me._lblCaption_8.Name = "_lblCaption_8"
        Me._lblCaption_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCaption_8.Size = New System.Drawing.Size(112, 17)
        Me._lblCaption_8.TabIndex = 60
        Me._lblCaption_8.Text = "Current Total Balance"
        '
        'lbCurrentTotal
        '
        Me.lbCurrentTotal.BackColor = System.Drawing.Color.White
        Me.lbCurrentTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbCurrentTotal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCurrentTotal.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.lbCurrentTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbCurrentTotal.Location = New System.Drawing.Point(508, 88)
        Me.lbCurrentTotal.Name = "lbCurrentTotal"
        Me.lbCurrentTotal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbCurrentTotal.Size = New System.Drawing.Size(67, 17)
        Me.lbCurrentTotal.TabIndex = 59
        Me.lbCurrentTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbAC
        '
        Me.lbAC.BackColor = System.Drawing.Color.LightBlue
        Me.lbAC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbAC.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAC.Location = New System.Drawing.Point(8, 8)
        Me.lbAC.Name = "lbAC"
        Me.lbAC.Size = New System.Drawing.Size(568, 23)
        Me.lbAC.TabIndex = 58
        Me.lbAC.Text = "Account Status"
        Me.lbAC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbSAFEXCode, Me.Label3, Me._lblCaption_0, Me.lbProfitLoss, Me._lblCaption_1, Me.lbCosts, Me._lblCaption_2, Me.lbNet, Me._lblCaption_3, Me.lbOpenMargin, Me._lblCaption_4, Me.lbOpenCash, Me._lblCaption_5, Me.lbOpeningTotal, Me._lblCaption_6, Me.lbCurrentMargin, Me._lblCaption_7, Me.lbCurrentCash, Me._lblCaption_8, Me.lbCurrentTotal, Me.lbAC})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(586, 112)
        Me.Panel1.TabIndex = 59
        '
        'cbSAFEXCode
        '
        Me.cbSAFEXCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSAFEXCode.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.cbSAFEXCode.Location = New System.Drawing.Point(128, 8)
        Me.cbSAFEXCode.Name = "cbSAFEXCode"
        Me.cbSAFEXCode.Size = New System.Drawing.Size(80, 24)
        Me.cbSAFEXCode.TabIndex = 78
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LightBlue
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "SAFEX Code:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvOpenPosition})
        Me.GroupBox1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 116)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(580, 300)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Open Positions"
        '
        'lvOpenPosition
        '
        Me.lvOpenPosition.AutoArrange = False
        Me.lvOpenPosition.BackColor = System.Drawing.Color.White
        Me.lvOpenPosition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvOpenPosition.CausesValidation = False
        Me.lvOpenPosition.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvOpenPosition.FullRowSelect = True
        Me.lvOpenPosition.Location = New System.Drawing.Point(4, 16)
        Me.lvOpenPosition.Name = "lvOpenPosition"
        Me.lvOpenPosition.Size = New System.Drawing.Size(572, 280)
        Me.lvOpenPosition.TabIndex = 64
        Me.lvOpenPosition.View = System.Windows.Forms.View.Details
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Bitmap)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(504, 424)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 24)
        Me.btnClose.TabIndex = 65
        Me.btnClose.Text = "      Close"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 424)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 66
        Me.Button1.Text = "Test"
        Me.Button1.Visible = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.FileName = "Account1"
        Me.SaveFileDialog1.Filter = "CSV Files|*.csv"
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'btnSaveToFile
        '
        Me.btnSaveToFile.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToFile.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSaveToFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveToFile.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveToFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveToFile.Location = New System.Drawing.Point(392, 424)
        Me.btnSaveToFile.Name = "btnSaveToFile"
        Me.btnSaveToFile.Size = New System.Drawing.Size(80, 24)
        Me.btnSaveToFile.TabIndex = 67
        Me.btnSaveToFile.Text = "Save to File"
        '
        'frmMarginCash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(586, 454)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSaveToFile, Me.Button1, Me.btnClose, Me.GroupBox1, Me.Panel1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMarginCash"
        Me.Text = "Account"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
