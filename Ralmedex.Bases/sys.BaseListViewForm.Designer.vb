Partial Class BaseListViewForm

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.lv = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.AutoArrange = False
        Me.lv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lv.CausesValidation = False
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv.FullRowSelect = True
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(704, 229)
        Me.lv.TabIndex = 4
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'BaseListViewForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 229)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lv})
        Me.Name = "BaseListViewForm"
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Form Controls lv, tv or dg "

    Public WithEvents lv As System.Windows.Forms.ListView

#End Region

End Class
