Partial Class frmSelectGraph
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents cbContract As System.Windows.Forms.ComboBox
    Friend WithEvents cbInterval As System.Windows.Forms.ComboBox
    Friend WithEvents tbStartDate As System.Windows.Forms.TextBox
    Friend WithEvents btnStartDate As System.Windows.Forms.Button
    Friend WithEvents btnEndDate As System.Windows.Forms.Button
    Friend WithEvents tbEndDate As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelectGraph))
        Me.cbContract = New System.Windows.Forms.ComboBox()
        Me.cbInterval = New System.Windows.Forms.ComboBox()
        Me.tbStartDate = New System.Windows.Forms.TextBox()
        Me.btnStartDate = New System.Windows.Forms.Button()
        Me.btnEndDate = New System.Windows.Forms.Button()
        Me.tbEndDate = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cbContract
        '
        Me.cbContract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbContract.Location = New System.Drawing.Point(112, 8)
        Me.cbContract.Name = "cbContract"
        Me.cbContract.Size = New System.Drawing.Size(136, 21)
        Me.cbContract.TabIndex = 0
        '
        'cbInterval
        '
        Me.cbInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInterval.Location = New System.Drawing.Point(112, 32)
        Me.cbInterval.Name = "cbInterval"
        Me.cbInterval.Size = New System.Drawing.Size(72, 21)
        Me.cbInterval.TabIndex = 1
        '
        'tbStartDate
        '
        Me.tbStartDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbStartDate.Location = New System.Drawing.Point(112, 56)
        Me.tbStartDate.Name = "tbStartDate"
        Me.tbStartDate.ReadOnly = True
        Me.tbStartDate.TabIndex = 2
        Me.tbStartDate.Text = ""
        '
        'btnStartDate
        '
        Me.btnStartDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartDate.Location = New System.Drawing.Point(208, 56)
        Me.btnStartDate.Name = "btnStartDate"
        Me.btnStartDate.Size = New System.Drawing.Size(20, 20)
        Me.btnStartDate.TabIndex = 3
        Me.btnStartDate.Text = "..."
        '
        'btnEndDate
        '
        Me.btnEndDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEndDate.Location = New System.Drawing.Point(208, 80)
        Me.btnEndDate.Name = "btnEndDate"
        Me.btnEndDate.Size = New System.Drawing.Size(20, 20)
        Me.btnEndDate.TabIndex = 5
        Me.btnEndDate.Text = "..."
        '
        'tbEndDate
        '
        Me.tbEndDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbEndDate.Location = New System.Drawing.Point(112, 80)
        Me.tbEndDate.Name = "tbEndDate"
        Me.tbEndDate.ReadOnly = True
        Me.tbEndDate.TabIndex = 4
        Me.tbEndDate.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Contract :"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Interval :"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "End Date :"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Start Date :"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(256, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(256, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'frmSelectGraph
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 101)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.btnEndDate, Me.tbEndDate, Me.btnStartDate, Me.tbStartDate, Me.cbInterval, Me.cbContract})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectGraph"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Graph Data"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
