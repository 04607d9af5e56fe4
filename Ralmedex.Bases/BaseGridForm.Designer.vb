Partial Class BaseGridForm

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(704, 229)
        Me.GridControl1.TabIndex = 4
        '
        'BaseGridForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 229)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GridControl1})
        Me.Name = "BaseGridForm"
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " Form Controls "

    Protected Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Protected Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView

#End Region

End Class
