Partial Public Class frmIndicators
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
    Friend WithEvents lvPriceIndicators As System.Windows.Forms.ListView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lvTechnicalIndicators As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmIndicators))
        Me.lvPriceIndicators = New System.Windows.Forms.ListView
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lvTechnicalIndicators = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'lvPriceIndicators
        '
        Me.lvPriceIndicators.BackColor = System.Drawing.Color.White
        Me.lvPriceIndicators.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvPriceIndicators.CheckBoxes = True
        Me.lvPriceIndicators.Location = New System.Drawing.Point(12, 32)
        Me.lvPriceIndicators.MultiSelect = False
        Me.lvPriceIndicators.Name = "lvPriceIndicators"
        Me.lvPriceIndicators.Size = New System.Drawing.Size(214, 196)
        Me.lvPriceIndicators.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvPriceIndicators.TabIndex = 3
        Me.lvPriceIndicators.View = System.Windows.Forms.View.List
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Bitmap)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(384, 236)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "      Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Bitmap)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(304, 236)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "    Save"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Price Indicators:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(240, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Technical Indicators:"
        '
        'lvTechnicalIndicators
        '
        Me.lvTechnicalIndicators.BackColor = System.Drawing.Color.White
        Me.lvTechnicalIndicators.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvTechnicalIndicators.CheckBoxes = True
        Me.lvTechnicalIndicators.Location = New System.Drawing.Point(240, 32)
        Me.lvTechnicalIndicators.MultiSelect = False
        Me.lvTechnicalIndicators.Name = "lvTechnicalIndicators"
        Me.lvTechnicalIndicators.Size = New System.Drawing.Size(214, 196)
        Me.lvTechnicalIndicators.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvTechnicalIndicators.TabIndex = 17
        Me.lvTechnicalIndicators.View = System.Windows.Forms.View.List
        '
        'frmIndicators
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(462, 270)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.lvTechnicalIndicators, Me.Label1, Me.btnCancel, Me.btnOK, Me.lvPriceIndicators})
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmIndicators"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select/Change Indicators"
        Me.ResumeLayout(False)

    End Sub

End Class
