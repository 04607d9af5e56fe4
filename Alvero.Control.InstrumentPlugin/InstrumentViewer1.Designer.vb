Partial Class InstrumentViewer1

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GlacialList1 As GlacialComponents.Controls.GlacialList
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GLColumn1 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn2 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn3 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn4 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn5 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn6 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn7 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn8 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim GLColumn9 As GlacialComponents.Controls.GLColumn = New GlacialComponents.Controls.GLColumn
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InstrumentViewer1))
        Me.GlacialList1 = New GlacialComponents.Controls.GlacialList
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'GlacialList1
        '
        Me.GlacialList1.BackColor = System.Drawing.SystemColors.Window
        GLColumn1.Name = "cName"
        GLColumn1.Text = "Name"
        GLColumn1.Width = 200
        GLColumn2.Name = "cSymbol"
        GLColumn2.Text = "Symbol"
        GLColumn2.Width = 50
        GLColumn3.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn3.Name = "cLow"
        GLColumn3.Text = "Low"
        GLColumn3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn3.Width = 60
        GLColumn4.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn4.Name = "cHigh"
        GLColumn4.Text = "High"
        GLColumn4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn4.Width = 60
        GLColumn5.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn5.Name = "cBid"
        GLColumn5.Text = "Bid"
        GLColumn5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn5.Width = 60
        GLColumn6.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn6.Name = "cOffer"
        GLColumn6.Text = "Offer"
        GLColumn6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn6.Width = 60
        GLColumn7.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn7.Name = "cLast"
        GLColumn7.Text = "Last"
        GLColumn7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn7.Width = 60
        GLColumn8.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.Decimal
        GLColumn8.Name = "cChange"
        GLColumn8.Text = "Change"
        GLColumn8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        GLColumn8.Width = 50
        GLColumn9.ItemComparerType = GlacialComponents.Controls.Common.ItemComparerTypes.DateTime
        GLColumn9.Name = "cTime"
        GLColumn9.Text = "Time"
        GLColumn9.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.GlacialList1.Columns.AddRange(New GlacialComponents.Controls.GLColumn() {GLColumn1, GLColumn2, GLColumn3, GLColumn4, GLColumn5, GLColumn6, GLColumn7, GLColumn8, GLColumn9})
        Me.GlacialList1.ControlStyle = GlacialComponents.Controls.GLControlStyles.XP
        Me.GlacialList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GlacialList1.FullRowSelect = False
        Me.GlacialList1.GridLineStyle = GlacialComponents.Controls.GLGridLineStyles.gridNone
        Me.GlacialList1.HotTrackingColor = System.Drawing.SystemColors.HotTrack
        Me.GlacialList1.ImageList = Me.ImageList1
        Me.GlacialList1.ItemHeight = 17
        Me.GlacialList1.Name = "GlacialList1"
        Me.GlacialList1.SelectedTextColor = System.Drawing.SystemColors.HighlightText
        Me.GlacialList1.SelectionColor = System.Drawing.SystemColors.Highlight
        Me.GlacialList1.ShowBorder = False
        Me.GlacialList1.Size = New System.Drawing.Size(704, 224)
        Me.GlacialList1.TabIndex = 0
        Me.GlacialList1.Text = "GlacialList1"
        Me.GlacialList1.UnfocusedSelectionColor = System.Drawing.SystemColors.Highlight
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'InstrumentViewer1
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GlacialList1})
        Me.Name = "InstrumentViewer1"
        Me.Size = New System.Drawing.Size(704, 224)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
