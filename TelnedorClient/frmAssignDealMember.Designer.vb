Partial Class frmAssignDealMember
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbPrice As System.Windows.Forms.TextBox
    Friend WithEvents tbQty As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbExchangeRef As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMember As System.Windows.Forms.TextBox

    'Required method for Designer support - do not modify
    'the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAssignDealMember))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tbPrice = New System.Windows.Forms.TextBox
        Me.tbQty = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbExchangeRef = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbMember = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightYellow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(136, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 41
        Me.btnCancel.Text = "      Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightYellow
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(48, 112)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 40
        Me.btnOK.Text = "   OK"
        '
        'tbPrice
        '
        Me.tbPrice.BackColor = System.Drawing.Color.White
        Me.tbPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbPrice.ForeColor = System.Drawing.Color.Black
        Me.tbPrice.Location = New System.Drawing.Point(120, 56)
        Me.tbPrice.Name = "tbPrice"
        Me.tbPrice.Size = New System.Drawing.Size(88, 20)
        Me.tbPrice.TabIndex = 37
        Me.tbPrice.Text = ""
        '
        'tbQty
        '
        Me.tbQty.BackColor = System.Drawing.Color.White
        Me.tbQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbQty.ForeColor = System.Drawing.Color.Black
        Me.tbQty.Location = New System.Drawing.Point(120, 32)
        Me.tbQty.Name = "tbQty"
        Me.tbQty.Size = New System.Drawing.Size(88, 20)
        Me.tbQty.TabIndex = 36
        Me.tbQty.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Price:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Member:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Qty:"
        '
        'tbExchangeRef
        '
        Me.tbExchangeRef.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tbExchangeRef.Location = New System.Drawing.Point(120, 8)
        Me.tbExchangeRef.Name = "tbExchangeRef"
        Me.tbExchangeRef.Size = New System.Drawing.Size(88, 16)
        Me.tbExchangeRef.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Exchange Ref:"
        '
        'tbMember
        '
        Me.tbMember.BackColor = System.Drawing.Color.White
        Me.tbMember.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbMember.ForeColor = System.Drawing.Color.Black
        Me.tbMember.Location = New System.Drawing.Point(120, 80)
        Me.tbMember.Name = "tbMember"
        Me.tbMember.Size = New System.Drawing.Size(88, 20)
        Me.tbMember.TabIndex = 42
        Me.tbMember.Text = ""
        '
        'frmAssignDealMember
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(216, 149)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbMember, Me.btnCancel, Me.btnOK, Me.tbPrice, Me.tbQty, Me.Label9, Me.Label4, Me.Label3, Me.tbExchangeRef, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAssignDealMember"
        Me.Text = "Assign Deal to Member"
        Me.ResumeLayout(False)

    End Sub

End Class
