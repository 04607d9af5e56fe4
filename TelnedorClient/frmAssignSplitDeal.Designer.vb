<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssignSplitDeal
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbQty As System.Windows.Forms.TextBox
    Friend WithEvents tbPrice As System.Windows.Forms.TextBox
    Friend WithEvents cbPrinciple As System.Windows.Forms.ComboBox
    Friend WithEvents cbSubAccount As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbExchangeRef As System.Windows.Forms.Label
    Friend WithEvents lbsa As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAssignSplitDeal))
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbExchangeRef = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbsa = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbQty = New System.Windows.Forms.TextBox
        Me.tbPrice = New System.Windows.Forms.TextBox
        Me.cbPrinciple = New System.Windows.Forms.ComboBox
        Me.cbSubAccount = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Exchange Ref:"
        '
        'tbExchangeRef
        '
        Me.tbExchangeRef.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tbExchangeRef.Location = New System.Drawing.Point(120, 8)
        Me.tbExchangeRef.Name = "tbExchangeRef"
        Me.tbExchangeRef.Size = New System.Drawing.Size(88, 16)
        Me.tbExchangeRef.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Qty:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Principle:"
        '
        'lbsa
        '
        Me.lbsa.Location = New System.Drawing.Point(8, 112)
        Me.lbsa.Name = "lbsa"
        Me.lbsa.Size = New System.Drawing.Size(100, 16)
        Me.lbsa.TabIndex = 7
        Me.lbsa.Text = "Sub Account:"
        Me.lbsa.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Price:"
        '
        'tbQty
        '
        Me.tbQty.BackColor = System.Drawing.Color.White
        Me.tbQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbQty.Location = New System.Drawing.Point(120, 32)
        Me.tbQty.Name = "tbQty"
        Me.tbQty.Size = New System.Drawing.Size(88, 20)
        Me.tbQty.TabIndex = 11
        Me.tbQty.Text = ""
        '
        'tbPrice
        '
        Me.tbPrice.BackColor = System.Drawing.Color.White
        Me.tbPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbPrice.Location = New System.Drawing.Point(120, 56)
        Me.tbPrice.Name = "tbPrice"
        Me.tbPrice.Size = New System.Drawing.Size(88, 20)
        Me.tbPrice.TabIndex = 12
        Me.tbPrice.Text = ""
        '
        'cbPrinciple
        '
        Me.cbPrinciple.BackColor = System.Drawing.Color.White
        Me.cbPrinciple.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPrinciple.Location = New System.Drawing.Point(120, 80)
        Me.cbPrinciple.Name = "cbPrinciple"
        Me.cbPrinciple.Size = New System.Drawing.Size(88, 21)
        Me.cbPrinciple.TabIndex = 14
        '
        'cbSubAccount
        '
        Me.cbSubAccount.BackColor = System.Drawing.Color.White
        Me.cbSubAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSubAccount.Location = New System.Drawing.Point(120, 104)
        Me.cbSubAccount.Name = "cbSubAccount"
        Me.cbSubAccount.Size = New System.Drawing.Size(88, 21)
        Me.cbSubAccount.TabIndex = 16
        Me.cbSubAccount.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightYellow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Bitmap)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(136, 136)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "      Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightYellow
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Bitmap)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(48, 136)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "   OK"
        '
        'frmAssignSplitDeal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(218, 167)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.cbSubAccount, Me.cbPrinciple, Me.tbPrice, Me.tbQty, Me.Label9, Me.lbsa, Me.Label4, Me.Label3, Me.tbExchangeRef, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssignSplitDeal"
        Me.ShowInTaskbar = False
        Me.Text = "Assign/Split Deal"
        Me.ResumeLayout(False)

    End Sub

End Class
