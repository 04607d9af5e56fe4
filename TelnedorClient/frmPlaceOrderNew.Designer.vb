<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlaceOrderNew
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbSAFEXCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtPrice As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVols As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbExecuteType As System.Windows.Forms.ComboBox
    Friend WithEvents cbOrderType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbSlip As System.Windows.Forms.Label
    Friend WithEvents txtSlip As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPlaceOrderNew))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cbSAFEXCode = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.NumericUpDown
        Me.txtPrice = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtVols = New System.Windows.Forms.NumericUpDown
        Me.cbExecuteType = New System.Windows.Forms.ComboBox
        Me.cbOrderType = New System.Windows.Forms.ComboBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.lbSlip = New System.Windows.Forms.Label
        Me.txtSlip = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        CType(Me.txtQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVols, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSlip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbSlip, Me.txtSlip, Me.ComboBox3, Me.cbOrderType, Me.cbExecuteType, Me.Label1, Me.txtVols, Me.cbSAFEXCode, Me.Label3, Me.txtQty, Me.txtPrice, Me.Label4, Me.Label2})
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 248)
        Me.Panel1.TabIndex = 61
        '
        'cbSAFEXCode
        '
        Me.cbSAFEXCode.BackColor = System.Drawing.Color.White
        Me.cbSAFEXCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSAFEXCode.Location = New System.Drawing.Point(128, 8)
        Me.cbSAFEXCode.Name = "cbSAFEXCode"
        Me.cbSAFEXCode.Size = New System.Drawing.Size(80, 21)
        Me.cbSAFEXCode.TabIndex = 57
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "SAFEX Code:"
        '
        'txtQty
        '
        Me.txtQty.BackColor = System.Drawing.Color.White
        Me.txtQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtQty.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty.Location = New System.Drawing.Point(128, 56)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(80, 23)
        Me.txtQty.TabIndex = 53
        Me.txtQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPrice
        '
        Me.txtPrice.BackColor = System.Drawing.Color.White
        Me.txtPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrice.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(128, 32)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(80, 23)
        Me.txtPrice.TabIndex = 52
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 20)
        Me.Label4.TabIndex = 55
        Me.Label4.Text = "Order Price:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 20)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Quantity:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 20)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Volatility:"
        Me.Label1.Visible = False
        '
        'txtVols
        '
        Me.txtVols.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVols.DecimalPlaces = 2
        Me.txtVols.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVols.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtVols.Location = New System.Drawing.Point(128, 88)
        Me.txtVols.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtVols.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.txtVols.Name = "txtVols"
        Me.txtVols.Size = New System.Drawing.Size(80, 23)
        Me.txtVols.TabIndex = 58
        Me.txtVols.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtVols.Visible = False
        '
        'cbExecuteType
        '
        Me.cbExecuteType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExecuteType.Items.AddRange(New Object() {"Normal (NOR)", "Fill or Kill (FOK)", "Take or Kill (TOK)"})
        Me.cbExecuteType.Location = New System.Drawing.Point(128, 152)
        Me.cbExecuteType.Name = "cbExecuteType"
        Me.cbExecuteType.Size = New System.Drawing.Size(80, 21)
        Me.cbExecuteType.TabIndex = 62
        '
        'cbOrderType
        '
        Me.cbOrderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOrderType.Items.AddRange(New Object() {"Normal", "Stoploss", "Limit"})
        Me.cbOrderType.Location = New System.Drawing.Point(128, 184)
        Me.cbOrderType.Name = "cbOrderType"
        Me.cbOrderType.Size = New System.Drawing.Size(80, 21)
        Me.cbOrderType.TabIndex = 63
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(128, 120)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox3.TabIndex = 64
        Me.ComboBox3.Text = "ComboBox3"
        '
        'lbSlip
        '
        Me.lbSlip.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSlip.Location = New System.Drawing.Point(64, 216)
        Me.lbSlip.Name = "lbSlip"
        Me.lbSlip.Size = New System.Drawing.Size(64, 20)
        Me.lbSlip.TabIndex = 66
        Me.lbSlip.Text = "Slip points:"
        Me.lbSlip.Visible = False
        '
        'txtSlip
        '
        Me.txtSlip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSlip.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSlip.Location = New System.Drawing.Point(128, 216)
        Me.txtSlip.Name = "txtSlip"
        Me.txtSlip.Size = New System.Drawing.Size(56, 23)
        Me.txtSlip.TabIndex = 65
        Me.txtSlip.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSlip.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(64, 264)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 62
        Me.Button1.Text = "Button1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(152, 264)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 63
        Me.Button2.Text = "Button2"
        '
        'frmPlaceOrderNew
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 294)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button2, Me.Button1, Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlaceOrderNew"
        Me.ShowInTaskbar = False
        Me.Text = "frmPlaceOrderNew"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        CType(Me.txtQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSlip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
