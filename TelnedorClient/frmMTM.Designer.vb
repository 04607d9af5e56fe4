Imports Ralmedex.Bases
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmMTM
	Inherits BaseListViewForm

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

	Friend PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository

#Region " Windows Form Designer generated code "
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMTM))
		Me.PersistentRepository1 = New DevExpress.XtraEditors.Repository.PersistentRepository()
		Me.SuspendLayout()
		'
		'lv
		'
		Me.lv.BackColor = System.Drawing.Color.White
		Me.lv.Size = New System.Drawing.Size(568, 213)
		Me.lv.Visible = True
		'
		'frmMTM
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(568, 213)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lv})
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmMTM"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Mark to Market Data"
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
