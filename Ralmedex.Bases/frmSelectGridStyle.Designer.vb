Partial Class frmSelectGridStyle

#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lbFormats = New System.Windows.Forms.ListBox
		Me.SuspendLayout()
		'
		'lbFormats
		'
		Me.lbFormats.BackColor = System.Drawing.Color.AliceBlue
		Me.lbFormats.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lbFormats.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lbFormats.ForeColor = System.Drawing.Color.MidnightBlue
		Me.lbFormats.Name = "lbFormats"
		Me.lbFormats.Size = New System.Drawing.Size(194, 273)
		Me.lbFormats.TabIndex = 3
		'
		'frmSelectGridStyle
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(194, 282)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbFormats})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.Name = "frmSelectGridStyle"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Select Style"
		Me.ResumeLayout(False)

	End Sub

#End Region

#Region " Form Elements "
	Friend WithEvents lbFormats As System.Windows.Forms.ListBox

#End Region

End Class
