Partial Public Class frmErrors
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tbErrors As System.Windows.Forms.RichTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmErrors))
        Me.tbErrors = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'tbErrors
        '
        Me.tbErrors.BackColor = System.Drawing.Color.White
        Me.tbErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbErrors.Name = "tbErrors"
        Me.tbErrors.Size = New System.Drawing.Size(456, 273)
        Me.tbErrors.TabIndex = 1
        Me.tbErrors.Text = ""
        '
        'frmErrors
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 273)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbErrors})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmErrors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Errors"
        Me.ResumeLayout(False)

    End Sub

End Class
