Partial Class frmGraphProperties
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>The chart settings this dialog edits.</summary>
    Private _Settings As New Ralmedex.Bases.IsolatedSettings("Graph Properties.dro")

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lbVolumeColor As System.Windows.Forms.Label
    Friend WithEvents btnVolumeColor As System.Windows.Forms.Button
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cbLineLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents nudVolumeSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbLineColor As System.Windows.Forms.Label
    Friend WithEvents btnLineColor As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents nudLineLineSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbDCandleColor As System.Windows.Forms.Label
    Friend WithEvents btnDCandleColor As System.Windows.Forms.Button
    Friend WithEvents lbUCandleColor As System.Windows.Forms.Label
    Friend WithEvents btnUCandleColor As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents nudNoOFTicks As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbBB3LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cbBB2LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cbBB1LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents nudBB3Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbBB3Color As System.Windows.Forms.Label
    Friend WithEvents btnBB3Color As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents nudBB2Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbBB2Color As System.Windows.Forms.Label
    Friend WithEvents btnBB2Color As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents nudBB1Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbBB1Color As System.Windows.Forms.Label
    Friend WithEvents nudBBSD As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudBBP As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnBB1Color As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cbEMA3LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cbEMA2LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cbEMA1LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nudEMA3Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbEMA3Color As System.Windows.Forms.Label
    Friend WithEvents btnEMA3Color As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nudEMA2Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbEMA2Color As System.Windows.Forms.Label
    Friend WithEvents btnEMA2Color As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents nudEMA1Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbEMA1Color As System.Windows.Forms.Label
    Friend WithEvents nudEMA3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudEMA2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudEMA1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnEMA1Color As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cbMA3LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cbMA2LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cbMA1LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nudMA3Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbMA3Color As System.Windows.Forms.Label
    Friend WithEvents btnMA3Color As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudMA2Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbMA2Color As System.Windows.Forms.Label
    Friend WithEvents btnMA2Color As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudMA1Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbMA1Color As System.Windows.Forms.Label
    Friend WithEvents nudMA3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMA2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMA1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnMA1Color As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbRSIMLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudRSIMLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbRSIMColor As System.Windows.Forms.Label
    Friend WithEvents nudRSIM As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRSIMColor As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cbRSILineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents nudRSILine As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbRSIColor As System.Windows.Forms.Label
    Friend WithEvents nudRSI As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRSIColor As System.Windows.Forms.Button
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSE As System.Windows.Forms.RadioButton
    Friend WithEvents rbSS As System.Windows.Forms.RadioButton
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents cbSTOC2LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents cbSTOC1LineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents nudSTOC2Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbSTOC2Color As System.Windows.Forms.Label
    Friend WithEvents btnSTOC2Color As System.Windows.Forms.Button
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents nudSTOC1Line As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbSTOC1Color As System.Windows.Forms.Label
    Friend WithEvents nudSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSD As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSK As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSTOC1Color As System.Windows.Forms.Button
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cbMACDSLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cbMACDLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents nudMACDSLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbMACDSColor As System.Windows.Forms.Label
    Friend WithEvents btnMACDSColor As System.Windows.Forms.Button
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents nudMACDLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbMACDColor As System.Windows.Forms.Label
    Friend WithEvents nudMACDS As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMACD2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMACD1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnMACDColor As System.Windows.Forms.Button
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents chkDoNotShowDayLines As System.Windows.Forms.CheckBox


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGraphProperties))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.lbVolumeColor = New System.Windows.Forms.Label()
        Me.btnVolumeColor = New System.Windows.Forms.Button()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cbLineLineStyle = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.nudVolumeSize = New System.Windows.Forms.NumericUpDown()
        Me.lbLineColor = New System.Windows.Forms.Label()
        Me.btnLineColor = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.nudLineLineSize = New System.Windows.Forms.NumericUpDown()
        Me.lbDCandleColor = New System.Windows.Forms.Label()
        Me.btnDCandleColor = New System.Windows.Forms.Button()
        Me.lbUCandleColor = New System.Windows.Forms.Label()
        Me.btnUCandleColor = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.nudNoOFTicks = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbBB3LineStyle = New System.Windows.Forms.ComboBox()
        Me.cbBB2LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cbBB1LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.nudBB3Line = New System.Windows.Forms.NumericUpDown()
        Me.lbBB3Color = New System.Windows.Forms.Label()
        Me.btnBB3Color = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nudBB2Line = New System.Windows.Forms.NumericUpDown()
        Me.lbBB2Color = New System.Windows.Forms.Label()
        Me.btnBB2Color = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.nudBB1Line = New System.Windows.Forms.NumericUpDown()
        Me.lbBB1Color = New System.Windows.Forms.Label()
        Me.nudBBSD = New System.Windows.Forms.NumericUpDown()
        Me.nudBBP = New System.Windows.Forms.NumericUpDown()
        Me.btnBB1Color = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cbEMA3LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cbEMA2LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cbEMA1LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.nudEMA3Line = New System.Windows.Forms.NumericUpDown()
        Me.lbEMA3Color = New System.Windows.Forms.Label()
        Me.btnEMA3Color = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.nudEMA2Line = New System.Windows.Forms.NumericUpDown()
        Me.lbEMA2Color = New System.Windows.Forms.Label()
        Me.btnEMA2Color = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.nudEMA1Line = New System.Windows.Forms.NumericUpDown()
        Me.lbEMA1Color = New System.Windows.Forms.Label()
        Me.nudEMA3 = New System.Windows.Forms.NumericUpDown()
        Me.nudEMA2 = New System.Windows.Forms.NumericUpDown()
        Me.nudEMA1 = New System.Windows.Forms.NumericUpDown()
        Me.btnEMA1Color = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cbMA3LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cbMA2LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cbMA1LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nudMA3Line = New System.Windows.Forms.NumericUpDown()
        Me.lbMA3Color = New System.Windows.Forms.Label()
        Me.btnMA3Color = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nudMA2Line = New System.Windows.Forms.NumericUpDown()
        Me.lbMA2Color = New System.Windows.Forms.Label()
        Me.btnMA2Color = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nudMA1Line = New System.Windows.Forms.NumericUpDown()
        Me.lbMA1Color = New System.Windows.Forms.Label()
        Me.nudMA3 = New System.Windows.Forms.NumericUpDown()
        Me.nudMA2 = New System.Windows.Forms.NumericUpDown()
        Me.nudMA1 = New System.Windows.Forms.NumericUpDown()
        Me.btnMA1Color = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbRSIMLineStyle = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nudRSIMLine = New System.Windows.Forms.NumericUpDown()
        Me.lbRSIMColor = New System.Windows.Forms.Label()
        Me.nudRSIM = New System.Windows.Forms.NumericUpDown()
        Me.btnRSIMColor = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.cbRSILineStyle = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.nudRSILine = New System.Windows.Forms.NumericUpDown()
        Me.lbRSIColor = New System.Windows.Forms.Label()
        Me.nudRSI = New System.Windows.Forms.NumericUpDown()
        Me.btnRSIColor = New System.Windows.Forms.Button()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbSE = New System.Windows.Forms.RadioButton()
        Me.rbSS = New System.Windows.Forms.RadioButton()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cbSTOC2LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cbSTOC1LineStyle = New System.Windows.Forms.ComboBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.nudSTOC2Line = New System.Windows.Forms.NumericUpDown()
        Me.lbSTOC2Color = New System.Windows.Forms.Label()
        Me.btnSTOC2Color = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.nudSTOC1Line = New System.Windows.Forms.NumericUpDown()
        Me.lbSTOC1Color = New System.Windows.Forms.Label()
        Me.nudSP = New System.Windows.Forms.NumericUpDown()
        Me.nudSD = New System.Windows.Forms.NumericUpDown()
        Me.nudSK = New System.Windows.Forms.NumericUpDown()
        Me.btnSTOC1Color = New System.Windows.Forms.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cbMACDSLineStyle = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cbMACDLineStyle = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.nudMACDSLine = New System.Windows.Forms.NumericUpDown()
        Me.lbMACDSColor = New System.Windows.Forms.Label()
        Me.btnMACDSColor = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.nudMACDLine = New System.Windows.Forms.NumericUpDown()
        Me.lbMACDColor = New System.Windows.Forms.Label()
        Me.nudMACDS = New System.Windows.Forms.NumericUpDown()
        Me.nudMACD2 = New System.Windows.Forms.NumericUpDown()
        Me.nudMACD1 = New System.Windows.Forms.NumericUpDown()
        Me.btnMACDColor = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.chkDoNotShowDayLines = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.nudVolumeSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineLineSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNoOFTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudBB3Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBB2Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBB1Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBBSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBBP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudEMA3Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEMA2Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEMA1Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEMA3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEMA2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEMA1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudMA3Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMA2Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMA1Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMA3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMA2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMA1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.nudRSIMLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRSIM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRSILine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRSI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.nudSTOC2Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSTOC1Line, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nudMACDSLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMACDLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMACDS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMACD2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMACD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2, Me.TabPage3})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(538, 362)
        Me.TabControl1.TabIndex = 31
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkDoNotShowDayLines, Me.GroupBox7, Me.btnCancel, Me.btnOK, Me.nudNoOFTicks, Me.Label4})
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(530, 333)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox7.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbVolumeColor, Me.btnVolumeColor, Me.Label58, Me.Label35, Me.cbLineLineStyle, Me.Label37, Me.nudVolumeSize, Me.lbLineColor, Me.btnLineColor, Me.Label39, Me.nudLineLineSize, Me.lbDCandleColor, Me.btnDCandleColor, Me.lbUCandleColor, Me.btnUCandleColor, Me.Label47, Me.Label48, Me.Label57})
        Me.GroupBox7.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(7, 40)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(520, 136)
        Me.GroupBox7.TabIndex = 39
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Charts"
        '
        'lbVolumeColor
        '
        Me.lbVolumeColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbVolumeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbVolumeColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVolumeColor.Location = New System.Drawing.Point(156, 104)
        Me.lbVolumeColor.Name = "lbVolumeColor"
        Me.lbVolumeColor.Size = New System.Drawing.Size(32, 20)
        Me.lbVolumeColor.TabIndex = 41
        '
        'btnVolumeColor
        '
        Me.btnVolumeColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnVolumeColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVolumeColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVolumeColor.Location = New System.Drawing.Point(192, 104)
        Me.btnVolumeColor.Name = "btnVolumeColor"
        Me.btnVolumeColor.Size = New System.Drawing.Size(28, 20)
        Me.btnVolumeColor.TabIndex = 40
        Me.btnVolumeColor.Text = "<>"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label58.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(8, 104)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(148, 20)
        Me.Label58.TabIndex = 39
        Me.Label58.Text = "Volume Bar Color"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label35.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(320, 76)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 20)
        Me.Label35.TabIndex = 36
        Me.Label35.Text = "Line Style"
        '
        'cbLineLineStyle
        '
        Me.cbLineLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLineLineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLineLineStyle.ItemHeight = 16
        Me.cbLineLineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbLineLineStyle.Location = New System.Drawing.Point(376, 76)
        Me.cbLineLineStyle.Name = "cbLineLineStyle"
        Me.cbLineLineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbLineLineStyle.TabIndex = 35
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label37.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(224, 104)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(56, 20)
        Me.Label37.TabIndex = 28
        Me.Label37.Text = "Line Size"
        '
        'nudVolumeSize
        '
        Me.nudVolumeSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudVolumeSize.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudVolumeSize.Location = New System.Drawing.Point(280, 104)
        Me.nudVolumeSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudVolumeSize.Name = "nudVolumeSize"
        Me.nudVolumeSize.Size = New System.Drawing.Size(32, 20)
        Me.nudVolumeSize.TabIndex = 27
        Me.nudVolumeSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudVolumeSize.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'lbLineColor
        '
        Me.lbLineColor.BackColor = System.Drawing.Color.Blue
        Me.lbLineColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbLineColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineColor.Location = New System.Drawing.Point(156, 76)
        Me.lbLineColor.Name = "lbLineColor"
        Me.lbLineColor.Size = New System.Drawing.Size(32, 20)
        Me.lbLineColor.TabIndex = 26
        '
        'btnLineColor
        '
        Me.btnLineColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLineColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLineColor.Location = New System.Drawing.Point(192, 76)
        Me.btnLineColor.Name = "btnLineColor"
        Me.btnLineColor.Size = New System.Drawing.Size(28, 20)
        Me.btnLineColor.TabIndex = 25
        Me.btnLineColor.Text = "<>"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label39.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(224, 76)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(56, 20)
        Me.Label39.TabIndex = 24
        Me.Label39.Text = "Line Size"
        '
        'nudLineLineSize
        '
        Me.nudLineLineSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudLineLineSize.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineLineSize.Location = New System.Drawing.Point(280, 76)
        Me.nudLineLineSize.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudLineLineSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineLineSize.Name = "nudLineLineSize"
        Me.nudLineLineSize.Size = New System.Drawing.Size(32, 20)
        Me.nudLineLineSize.TabIndex = 23
        Me.nudLineLineSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudLineLineSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbDCandleColor
        '
        Me.lbDCandleColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lbDCandleColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbDCandleColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDCandleColor.Location = New System.Drawing.Point(156, 48)
        Me.lbDCandleColor.Name = "lbDCandleColor"
        Me.lbDCandleColor.Size = New System.Drawing.Size(32, 20)
        Me.lbDCandleColor.TabIndex = 22
        '
        'btnDCandleColor
        '
        Me.btnDCandleColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDCandleColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDCandleColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDCandleColor.Location = New System.Drawing.Point(192, 48)
        Me.btnDCandleColor.Name = "btnDCandleColor"
        Me.btnDCandleColor.Size = New System.Drawing.Size(28, 20)
        Me.btnDCandleColor.TabIndex = 21
        Me.btnDCandleColor.Text = "<>"
        '
        'lbUCandleColor
        '
        Me.lbUCandleColor.BackColor = System.Drawing.Color.White
        Me.lbUCandleColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbUCandleColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUCandleColor.Location = New System.Drawing.Point(156, 20)
        Me.lbUCandleColor.Name = "lbUCandleColor"
        Me.lbUCandleColor.Size = New System.Drawing.Size(32, 20)
        Me.lbUCandleColor.TabIndex = 18
        '
        'btnUCandleColor
        '
        Me.btnUCandleColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnUCandleColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUCandleColor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUCandleColor.Location = New System.Drawing.Point(192, 20)
        Me.btnUCandleColor.Name = "btnUCandleColor"
        Me.btnUCandleColor.Size = New System.Drawing.Size(28, 20)
        Me.btnUCandleColor.TabIndex = 7
        Me.btnUCandleColor.Text = "<>"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label47.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(8, 76)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(148, 20)
        Me.Label47.TabIndex = 5
        Me.Label47.Text = "Line Graph Color"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label48.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(8, 48)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(148, 20)
        Me.Label48.TabIndex = 3
        Me.Label48.Text = "Down Candle Color"
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label57.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(8, 20)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(148, 20)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "Up Candle Color"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Bitmap)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(452, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 38
        Me.btnCancel.Text = "      Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Bitmap)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(452, 264)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 37
        Me.btnOK.Text = "    Save"
        '
        'nudNoOFTicks
        '
        Me.nudNoOFTicks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudNoOFTicks.Location = New System.Drawing.Point(156, 8)
        Me.nudNoOFTicks.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudNoOFTicks.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNoOFTicks.Name = "nudNoOFTicks"
        Me.nudNoOFTicks.Size = New System.Drawing.Size(52, 20)
        Me.nudNoOFTicks.TabIndex = 16
        Me.nudNoOFTicks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudNoOFTicks.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 20)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Number Of Ticks to display"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.GroupBox2, Me.GroupBox1})
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(530, 333)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Price Indicators"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbBB3LineStyle, Me.cbBB2LineStyle, Me.Label28, Me.Label27, Me.Label26, Me.cbBB1LineStyle, Me.Label17, Me.nudBB3Line, Me.lbBB3Color, Me.btnBB3Color, Me.Label19, Me.nudBB2Line, Me.lbBB2Color, Me.btnBB2Color, Me.Label21, Me.nudBB1Line, Me.lbBB1Color, Me.nudBBSD, Me.nudBBP, Me.btnBB1Color, Me.Label24, Me.Label25})
        Me.GroupBox3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(4, 224)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bollinger Bands"
        '
        'cbBB3LineStyle
        '
        Me.cbBB3LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBB3LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBB3LineStyle.ItemHeight = 16
        Me.cbBB3LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbBB3LineStyle.Location = New System.Drawing.Point(444, 76)
        Me.cbBB3LineStyle.Name = "cbBB3LineStyle"
        Me.cbBB3LineStyle.Size = New System.Drawing.Size(72, 24)
        Me.cbBB3LineStyle.TabIndex = 36
        '
        'cbBB2LineStyle
        '
        Me.cbBB2LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBB2LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBB2LineStyle.ItemHeight = 16
        Me.cbBB2LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbBB2LineStyle.Location = New System.Drawing.Point(444, 48)
        Me.cbBB2LineStyle.Name = "cbBB2LineStyle"
        Me.cbBB2LineStyle.Size = New System.Drawing.Size(72, 24)
        Me.cbBB2LineStyle.TabIndex = 35
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label28.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(216, 76)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(64, 20)
        Me.Label28.TabIndex = 34
        Me.Label28.Text = "Lower Band"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label27.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(216, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(68, 20)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "Middle Band"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label26.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(216, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(64, 20)
        Me.Label26.TabIndex = 32
        Me.Label26.Text = "Upper Band"
        '
        'cbBB1LineStyle
        '
        Me.cbBB1LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBB1LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBB1LineStyle.ItemHeight = 16
        Me.cbBB1LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbBB1LineStyle.Location = New System.Drawing.Point(444, 20)
        Me.cbBB1LineStyle.Name = "cbBB1LineStyle"
        Me.cbBB1LineStyle.Size = New System.Drawing.Size(72, 24)
        Me.cbBB1LineStyle.TabIndex = 31
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label17.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(352, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 20)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Line Size"
        '
        'nudBB3Line
        '
        Me.nudBB3Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBB3Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBB3Line.Location = New System.Drawing.Point(408, 76)
        Me.nudBB3Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudBB3Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBB3Line.Name = "nudBB3Line"
        Me.nudBB3Line.Size = New System.Drawing.Size(32, 20)
        Me.nudBB3Line.TabIndex = 27
        Me.nudBB3Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBB3Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbBB3Color
        '
        Me.lbBB3Color.BackColor = System.Drawing.Color.Navy
        Me.lbBB3Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbBB3Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBB3Color.Location = New System.Drawing.Point(288, 76)
        Me.lbBB3Color.Name = "lbBB3Color"
        Me.lbBB3Color.Size = New System.Drawing.Size(28, 20)
        Me.lbBB3Color.TabIndex = 26
        '
        'btnBB3Color
        '
        Me.btnBB3Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnBB3Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBB3Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBB3Color.Location = New System.Drawing.Point(320, 76)
        Me.btnBB3Color.Name = "btnBB3Color"
        Me.btnBB3Color.Size = New System.Drawing.Size(28, 20)
        Me.btnBB3Color.TabIndex = 25
        Me.btnBB3Color.Text = "<>"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label19.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(352, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 20)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "Line Size"
        '
        'nudBB2Line
        '
        Me.nudBB2Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBB2Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBB2Line.Location = New System.Drawing.Point(408, 48)
        Me.nudBB2Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudBB2Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBB2Line.Name = "nudBB2Line"
        Me.nudBB2Line.Size = New System.Drawing.Size(32, 20)
        Me.nudBB2Line.TabIndex = 23
        Me.nudBB2Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBB2Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbBB2Color
        '
        Me.lbBB2Color.BackColor = System.Drawing.Color.Navy
        Me.lbBB2Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbBB2Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBB2Color.Location = New System.Drawing.Point(288, 48)
        Me.lbBB2Color.Name = "lbBB2Color"
        Me.lbBB2Color.Size = New System.Drawing.Size(28, 20)
        Me.lbBB2Color.TabIndex = 22
        '
        'btnBB2Color
        '
        Me.btnBB2Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnBB2Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBB2Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBB2Color.Location = New System.Drawing.Point(320, 48)
        Me.btnBB2Color.Name = "btnBB2Color"
        Me.btnBB2Color.Size = New System.Drawing.Size(28, 20)
        Me.btnBB2Color.TabIndex = 21
        Me.btnBB2Color.Text = "<>"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label21.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(352, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 20)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Line Size"
        '
        'nudBB1Line
        '
        Me.nudBB1Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBB1Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBB1Line.Location = New System.Drawing.Point(408, 20)
        Me.nudBB1Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudBB1Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBB1Line.Name = "nudBB1Line"
        Me.nudBB1Line.Size = New System.Drawing.Size(32, 20)
        Me.nudBB1Line.TabIndex = 19
        Me.nudBB1Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBB1Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbBB1Color
        '
        Me.lbBB1Color.BackColor = System.Drawing.Color.Navy
        Me.lbBB1Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbBB1Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBB1Color.Location = New System.Drawing.Point(288, 20)
        Me.lbBB1Color.Name = "lbBB1Color"
        Me.lbBB1Color.Size = New System.Drawing.Size(28, 20)
        Me.lbBB1Color.TabIndex = 18
        '
        'nudBBSD
        '
        Me.nudBBSD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBBSD.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBBSD.Location = New System.Drawing.Point(156, 48)
        Me.nudBBSD.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudBBSD.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudBBSD.Name = "nudBBSD"
        Me.nudBBSD.Size = New System.Drawing.Size(52, 20)
        Me.nudBBSD.TabIndex = 16
        Me.nudBBSD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBBSD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'nudBBP
        '
        Me.nudBBP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudBBP.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBBP.Location = New System.Drawing.Point(156, 20)
        Me.nudBBP.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudBBP.Name = "nudBBP"
        Me.nudBBP.Size = New System.Drawing.Size(52, 20)
        Me.nudBBP.TabIndex = 15
        Me.nudBBP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudBBP.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'btnBB1Color
        '
        Me.btnBB1Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnBB1Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBB1Color.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBB1Color.Location = New System.Drawing.Point(320, 20)
        Me.btnBB1Color.Name = "btnBB1Color"
        Me.btnBB1Color.Size = New System.Drawing.Size(28, 20)
        Me.btnBB1Color.TabIndex = 7
        Me.btnBB1Color.Text = "<>"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label24.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(148, 20)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "No Of Standard Deviations"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label25.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(148, 20)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Bollinger - Period"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label34, Me.cbEMA3LineStyle, Me.Label33, Me.cbEMA2LineStyle, Me.Label32, Me.cbEMA1LineStyle, Me.Label7, Me.nudEMA3Line, Me.lbEMA3Color, Me.btnEMA3Color, Me.Label10, Me.nudEMA2Line, Me.lbEMA2Color, Me.btnEMA2Color, Me.Label12, Me.nudEMA1Line, Me.lbEMA1Color, Me.nudEMA3, Me.nudEMA2, Me.nudEMA1, Me.btnEMA1Color, Me.Label14, Me.Label15, Me.Label16})
        Me.GroupBox2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(4, 116)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Exponential Moving Averages"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(380, 76)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(56, 20)
        Me.Label34.TabIndex = 38
        Me.Label34.Text = "Line Style"
        '
        'cbEMA3LineStyle
        '
        Me.cbEMA3LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEMA3LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEMA3LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbEMA3LineStyle.Location = New System.Drawing.Point(436, 76)
        Me.cbEMA3LineStyle.Name = "cbEMA3LineStyle"
        Me.cbEMA3LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbEMA3LineStyle.TabIndex = 37
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(380, 48)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(56, 20)
        Me.Label33.TabIndex = 36
        Me.Label33.Text = "Line Style"
        '
        'cbEMA2LineStyle
        '
        Me.cbEMA2LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEMA2LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEMA2LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbEMA2LineStyle.Location = New System.Drawing.Point(436, 48)
        Me.cbEMA2LineStyle.Name = "cbEMA2LineStyle"
        Me.cbEMA2LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbEMA2LineStyle.TabIndex = 35
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(380, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(56, 20)
        Me.Label32.TabIndex = 34
        Me.Label32.Text = "Line Style"
        '
        'cbEMA1LineStyle
        '
        Me.cbEMA1LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEMA1LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEMA1LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbEMA1LineStyle.Location = New System.Drawing.Point(436, 20)
        Me.cbEMA1LineStyle.Name = "cbEMA1LineStyle"
        Me.cbEMA1LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbEMA1LineStyle.TabIndex = 33
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(284, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Line Size"
        '
        'nudEMA3Line
        '
        Me.nudEMA3Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA3Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA3Line.Location = New System.Drawing.Point(340, 76)
        Me.nudEMA3Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudEMA3Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudEMA3Line.Name = "nudEMA3Line"
        Me.nudEMA3Line.Size = New System.Drawing.Size(32, 20)
        Me.nudEMA3Line.TabIndex = 27
        Me.nudEMA3Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA3Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbEMA3Color
        '
        Me.lbEMA3Color.BackColor = System.Drawing.Color.Yellow
        Me.lbEMA3Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbEMA3Color.Location = New System.Drawing.Point(216, 76)
        Me.lbEMA3Color.Name = "lbEMA3Color"
        Me.lbEMA3Color.Size = New System.Drawing.Size(32, 20)
        Me.lbEMA3Color.TabIndex = 26
        '
        'btnEMA3Color
        '
        Me.btnEMA3Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEMA3Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMA3Color.Location = New System.Drawing.Point(252, 76)
        Me.btnEMA3Color.Name = "btnEMA3Color"
        Me.btnEMA3Color.Size = New System.Drawing.Size(28, 20)
        Me.btnEMA3Color.TabIndex = 25
        Me.btnEMA3Color.Text = "<>"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(284, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 20)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Line Size"
        '
        'nudEMA2Line
        '
        Me.nudEMA2Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA2Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA2Line.Location = New System.Drawing.Point(340, 48)
        Me.nudEMA2Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudEMA2Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudEMA2Line.Name = "nudEMA2Line"
        Me.nudEMA2Line.Size = New System.Drawing.Size(32, 20)
        Me.nudEMA2Line.TabIndex = 23
        Me.nudEMA2Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA2Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbEMA2Color
        '
        Me.lbEMA2Color.BackColor = System.Drawing.Color.Lime
        Me.lbEMA2Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbEMA2Color.Location = New System.Drawing.Point(216, 48)
        Me.lbEMA2Color.Name = "lbEMA2Color"
        Me.lbEMA2Color.Size = New System.Drawing.Size(32, 20)
        Me.lbEMA2Color.TabIndex = 22
        '
        'btnEMA2Color
        '
        Me.btnEMA2Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEMA2Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMA2Color.Location = New System.Drawing.Point(252, 48)
        Me.btnEMA2Color.Name = "btnEMA2Color"
        Me.btnEMA2Color.Size = New System.Drawing.Size(28, 20)
        Me.btnEMA2Color.TabIndex = 21
        Me.btnEMA2Color.Text = "<>"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(284, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 20)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Line Size"
        '
        'nudEMA1Line
        '
        Me.nudEMA1Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA1Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA1Line.Location = New System.Drawing.Point(340, 20)
        Me.nudEMA1Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudEMA1Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudEMA1Line.Name = "nudEMA1Line"
        Me.nudEMA1Line.Size = New System.Drawing.Size(32, 20)
        Me.nudEMA1Line.TabIndex = 19
        Me.nudEMA1Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA1Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbEMA1Color
        '
        Me.lbEMA1Color.BackColor = System.Drawing.Color.Red
        Me.lbEMA1Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbEMA1Color.Location = New System.Drawing.Point(216, 20)
        Me.lbEMA1Color.Name = "lbEMA1Color"
        Me.lbEMA1Color.Size = New System.Drawing.Size(32, 20)
        Me.lbEMA1Color.TabIndex = 18
        '
        'nudEMA3
        '
        Me.nudEMA3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA3.Location = New System.Drawing.Point(156, 76)
        Me.nudEMA3.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudEMA3.Name = "nudEMA3"
        Me.nudEMA3.Size = New System.Drawing.Size(52, 20)
        Me.nudEMA3.TabIndex = 17
        Me.nudEMA3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA3.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'nudEMA2
        '
        Me.nudEMA2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA2.Location = New System.Drawing.Point(156, 48)
        Me.nudEMA2.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudEMA2.Name = "nudEMA2"
        Me.nudEMA2.Size = New System.Drawing.Size(52, 20)
        Me.nudEMA2.TabIndex = 16
        Me.nudEMA2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudEMA1
        '
        Me.nudEMA1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudEMA1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEMA1.Location = New System.Drawing.Point(156, 20)
        Me.nudEMA1.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudEMA1.Name = "nudEMA1"
        Me.nudEMA1.Size = New System.Drawing.Size(52, 20)
        Me.nudEMA1.TabIndex = 15
        Me.nudEMA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudEMA1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnEMA1Color
        '
        Me.btnEMA1Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEMA1Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMA1Color.Location = New System.Drawing.Point(252, 20)
        Me.btnEMA1Color.Name = "btnEMA1Color"
        Me.btnEMA1Color.Size = New System.Drawing.Size(28, 20)
        Me.btnEMA1Color.TabIndex = 7
        Me.btnEMA1Color.Text = "<>"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(148, 20)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Moving Average 3 - Period"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(148, 20)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Moving Average 2 - Period"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(148, 20)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Moving Average 1 - Period"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label31, Me.cbMA3LineStyle, Me.Label30, Me.cbMA2LineStyle, Me.Label29, Me.cbMA1LineStyle, Me.Label8, Me.nudMA3Line, Me.lbMA3Color, Me.btnMA3Color, Me.Label6, Me.nudMA2Line, Me.lbMA2Color, Me.btnMA2Color, Me.Label5, Me.nudMA1Line, Me.lbMA1Color, Me.nudMA3, Me.nudMA2, Me.nudMA1, Me.btnMA1Color, Me.Label3, Me.Label2, Me.Label1})
        Me.GroupBox1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Moving Averages"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(380, 76)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 20)
        Me.Label31.TabIndex = 36
        Me.Label31.Text = "Line Style"
        '
        'cbMA3LineStyle
        '
        Me.cbMA3LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMA3LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMA3LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbMA3LineStyle.Location = New System.Drawing.Point(436, 76)
        Me.cbMA3LineStyle.Name = "cbMA3LineStyle"
        Me.cbMA3LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbMA3LineStyle.TabIndex = 35
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(380, 48)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 20)
        Me.Label30.TabIndex = 34
        Me.Label30.Text = "Line Style"
        '
        'cbMA2LineStyle
        '
        Me.cbMA2LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMA2LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMA2LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbMA2LineStyle.Location = New System.Drawing.Point(436, 48)
        Me.cbMA2LineStyle.Name = "cbMA2LineStyle"
        Me.cbMA2LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbMA2LineStyle.TabIndex = 33
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(380, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 20)
        Me.Label29.TabIndex = 32
        Me.Label29.Text = "Line Style"
        '
        'cbMA1LineStyle
        '
        Me.cbMA1LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMA1LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMA1LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbMA1LineStyle.Location = New System.Drawing.Point(436, 20)
        Me.cbMA1LineStyle.Name = "cbMA1LineStyle"
        Me.cbMA1LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbMA1LineStyle.TabIndex = 31
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(284, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 20)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Line Size"
        '
        'nudMA3Line
        '
        Me.nudMA3Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA3Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA3Line.Location = New System.Drawing.Point(340, 76)
        Me.nudMA3Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudMA3Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMA3Line.Name = "nudMA3Line"
        Me.nudMA3Line.Size = New System.Drawing.Size(32, 20)
        Me.nudMA3Line.TabIndex = 27
        Me.nudMA3Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA3Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMA3Color
        '
        Me.lbMA3Color.BackColor = System.Drawing.Color.Yellow
        Me.lbMA3Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMA3Color.Location = New System.Drawing.Point(216, 76)
        Me.lbMA3Color.Name = "lbMA3Color"
        Me.lbMA3Color.Size = New System.Drawing.Size(32, 20)
        Me.lbMA3Color.TabIndex = 26
        '
        'btnMA3Color
        '
        Me.btnMA3Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMA3Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMA3Color.Location = New System.Drawing.Point(252, 76)
        Me.btnMA3Color.Name = "btnMA3Color"
        Me.btnMA3Color.Size = New System.Drawing.Size(28, 20)
        Me.btnMA3Color.TabIndex = 25
        Me.btnMA3Color.Text = "<>"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(284, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Line Size"
        '
        'nudMA2Line
        '
        Me.nudMA2Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA2Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA2Line.Location = New System.Drawing.Point(340, 48)
        Me.nudMA2Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudMA2Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMA2Line.Name = "nudMA2Line"
        Me.nudMA2Line.Size = New System.Drawing.Size(32, 20)
        Me.nudMA2Line.TabIndex = 23
        Me.nudMA2Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA2Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMA2Color
        '
        Me.lbMA2Color.BackColor = System.Drawing.Color.Lime
        Me.lbMA2Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMA2Color.Location = New System.Drawing.Point(216, 48)
        Me.lbMA2Color.Name = "lbMA2Color"
        Me.lbMA2Color.Size = New System.Drawing.Size(32, 20)
        Me.lbMA2Color.TabIndex = 22
        '
        'btnMA2Color
        '
        Me.btnMA2Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMA2Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMA2Color.Location = New System.Drawing.Point(252, 48)
        Me.btnMA2Color.Name = "btnMA2Color"
        Me.btnMA2Color.Size = New System.Drawing.Size(28, 20)
        Me.btnMA2Color.TabIndex = 21
        Me.btnMA2Color.Text = "<>"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(284, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 20)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Line Size"
        '
        'nudMA1Line
        '
        Me.nudMA1Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA1Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA1Line.Location = New System.Drawing.Point(340, 20)
        Me.nudMA1Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudMA1Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMA1Line.Name = "nudMA1Line"
        Me.nudMA1Line.Size = New System.Drawing.Size(32, 20)
        Me.nudMA1Line.TabIndex = 19
        Me.nudMA1Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA1Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMA1Color
        '
        Me.lbMA1Color.BackColor = System.Drawing.Color.Red
        Me.lbMA1Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMA1Color.Location = New System.Drawing.Point(216, 20)
        Me.lbMA1Color.Name = "lbMA1Color"
        Me.lbMA1Color.Size = New System.Drawing.Size(32, 20)
        Me.lbMA1Color.TabIndex = 18
        '
        'nudMA3
        '
        Me.nudMA3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA3.Location = New System.Drawing.Point(156, 76)
        Me.nudMA3.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMA3.Name = "nudMA3"
        Me.nudMA3.Size = New System.Drawing.Size(52, 20)
        Me.nudMA3.TabIndex = 17
        Me.nudMA3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA3.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'nudMA2
        '
        Me.nudMA2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA2.Location = New System.Drawing.Point(156, 48)
        Me.nudMA2.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMA2.Name = "nudMA2"
        Me.nudMA2.Size = New System.Drawing.Size(52, 20)
        Me.nudMA2.TabIndex = 16
        Me.nudMA2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudMA1
        '
        Me.nudMA1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMA1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMA1.Location = New System.Drawing.Point(156, 20)
        Me.nudMA1.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMA1.Name = "nudMA1"
        Me.nudMA1.Size = New System.Drawing.Size(52, 20)
        Me.nudMA1.TabIndex = 15
        Me.nudMA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMA1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnMA1Color
        '
        Me.btnMA1Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMA1Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMA1Color.Location = New System.Drawing.Point(252, 20)
        Me.btnMA1Color.Name = "btnMA1Color"
        Me.btnMA1Color.Size = New System.Drawing.Size(28, 20)
        Me.btnMA1Color.TabIndex = 7
        Me.btnMA1Color.Text = "<>"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(148, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Moving Average 3 - Period"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Moving Average 2 - Period"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Moving Average 1 - Period"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox6, Me.GroupBox5, Me.GroupBox4})
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(530, 333)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Technical Indicators"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label9, Me.cbRSIMLineStyle, Me.Label11, Me.nudRSIMLine, Me.lbRSIMColor, Me.nudRSIM, Me.btnRSIMColor, Me.Label18, Me.Label68, Me.cbRSILineStyle, Me.Label73, Me.nudRSILine, Me.lbRSIColor, Me.nudRSI, Me.btnRSIColor, Me.Label77})
        Me.GroupBox6.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(4, 224)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(520, 80)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "RSI"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(380, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 20)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Line Style"
        '
        'cbRSIMLineStyle
        '
        Me.cbRSIMLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRSIMLineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRSIMLineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbRSIMLineStyle.Location = New System.Drawing.Point(436, 48)
        Me.cbRSIMLineStyle.Name = "cbRSIMLineStyle"
        Me.cbRSIMLineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbRSIMLineStyle.TabIndex = 39
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(284, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 20)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Line Size"
        '
        'nudRSIMLine
        '
        Me.nudRSIMLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRSIMLine.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRSIMLine.Location = New System.Drawing.Point(340, 48)
        Me.nudRSIMLine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudRSIMLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRSIMLine.Name = "nudRSIMLine"
        Me.nudRSIMLine.Size = New System.Drawing.Size(32, 20)
        Me.nudRSIMLine.TabIndex = 37
        Me.nudRSIMLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRSIMLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbRSIMColor
        '
        Me.lbRSIMColor.BackColor = System.Drawing.Color.Navy
        Me.lbRSIMColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbRSIMColor.Location = New System.Drawing.Point(216, 48)
        Me.lbRSIMColor.Name = "lbRSIMColor"
        Me.lbRSIMColor.Size = New System.Drawing.Size(32, 20)
        Me.lbRSIMColor.TabIndex = 36
        '
        'nudRSIM
        '
        Me.nudRSIM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRSIM.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRSIM.Location = New System.Drawing.Point(156, 48)
        Me.nudRSIM.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudRSIM.Name = "nudRSIM"
        Me.nudRSIM.Size = New System.Drawing.Size(52, 20)
        Me.nudRSIM.TabIndex = 35
        Me.nudRSIM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRSIM.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnRSIMColor
        '
        Me.btnRSIMColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnRSIMColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRSIMColor.Location = New System.Drawing.Point(252, 48)
        Me.btnRSIMColor.Name = "btnRSIMColor"
        Me.btnRSIMColor.Size = New System.Drawing.Size(28, 20)
        Me.btnRSIMColor.TabIndex = 34
        Me.btnRSIMColor.Text = "<>"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(148, 20)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Moving Average Periods"
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(380, 20)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(56, 20)
        Me.Label68.TabIndex = 32
        Me.Label68.Text = "Line Style"
        '
        'cbRSILineStyle
        '
        Me.cbRSILineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRSILineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRSILineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbRSILineStyle.Location = New System.Drawing.Point(436, 20)
        Me.cbRSILineStyle.Name = "cbRSILineStyle"
        Me.cbRSILineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbRSILineStyle.TabIndex = 31
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(284, 20)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(56, 20)
        Me.Label73.TabIndex = 20
        Me.Label73.Text = "Line Size"
        '
        'nudRSILine
        '
        Me.nudRSILine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRSILine.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRSILine.Location = New System.Drawing.Point(340, 20)
        Me.nudRSILine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudRSILine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRSILine.Name = "nudRSILine"
        Me.nudRSILine.Size = New System.Drawing.Size(32, 20)
        Me.nudRSILine.TabIndex = 19
        Me.nudRSILine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRSILine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbRSIColor
        '
        Me.lbRSIColor.BackColor = System.Drawing.Color.Navy
        Me.lbRSIColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbRSIColor.Location = New System.Drawing.Point(216, 20)
        Me.lbRSIColor.Name = "lbRSIColor"
        Me.lbRSIColor.Size = New System.Drawing.Size(32, 20)
        Me.lbRSIColor.TabIndex = 18
        '
        'nudRSI
        '
        Me.nudRSI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudRSI.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRSI.Location = New System.Drawing.Point(156, 20)
        Me.nudRSI.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudRSI.Name = "nudRSI"
        Me.nudRSI.Size = New System.Drawing.Size(52, 20)
        Me.nudRSI.TabIndex = 15
        Me.nudRSI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRSI.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnRSIColor
        '
        Me.btnRSIColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnRSIColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRSIColor.Location = New System.Drawing.Point(252, 20)
        Me.btnRSIColor.Name = "btnRSIColor"
        Me.btnRSIColor.Size = New System.Drawing.Size(28, 20)
        Me.btnRSIColor.TabIndex = 7
        Me.btnRSIColor.Text = "<>"
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(8, 20)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(148, 20)
        Me.Label77.TabIndex = 1
        Me.Label77.Text = "RSI Periods"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbSE, Me.rbSS, Me.Label54, Me.Label55, Me.cbSTOC2LineStyle, Me.Label56, Me.cbSTOC1LineStyle, Me.Label59, Me.nudSTOC2Line, Me.lbSTOC2Color, Me.btnSTOC2Color, Me.Label61, Me.nudSTOC1Line, Me.lbSTOC1Color, Me.nudSP, Me.nudSD, Me.nudSK, Me.btnSTOC1Color, Me.Label63, Me.Label64, Me.Label65})
        Me.GroupBox5.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(4, 116)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Stochastic Oscillator"
        '
        'rbSE
        '
        Me.rbSE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbSE.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSE.Location = New System.Drawing.Point(356, 76)
        Me.rbSE.Name = "rbSE"
        Me.rbSE.Size = New System.Drawing.Size(84, 24)
        Me.rbSE.TabIndex = 37
        Me.rbSE.Text = "Exponential"
        '
        'rbSS
        '
        Me.rbSS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbSS.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSS.Location = New System.Drawing.Point(284, 76)
        Me.rbSS.Name = "rbSS"
        Me.rbSS.Size = New System.Drawing.Size(72, 24)
        Me.rbSS.TabIndex = 36
        Me.rbSS.Text = "Simple"
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(220, 80)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(64, 20)
        Me.Label54.TabIndex = 35
        Me.Label54.Text = "%D Method"
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(380, 48)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(56, 20)
        Me.Label55.TabIndex = 34
        Me.Label55.Text = "Line Style"
        '
        'cbSTOC2LineStyle
        '
        Me.cbSTOC2LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSTOC2LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSTOC2LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbSTOC2LineStyle.Location = New System.Drawing.Point(436, 48)
        Me.cbSTOC2LineStyle.Name = "cbSTOC2LineStyle"
        Me.cbSTOC2LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbSTOC2LineStyle.TabIndex = 33
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(380, 20)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(56, 20)
        Me.Label56.TabIndex = 32
        Me.Label56.Text = "Line Style"
        '
        'cbSTOC1LineStyle
        '
        Me.cbSTOC1LineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSTOC1LineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSTOC1LineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbSTOC1LineStyle.Location = New System.Drawing.Point(436, 20)
        Me.cbSTOC1LineStyle.Name = "cbSTOC1LineStyle"
        Me.cbSTOC1LineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbSTOC1LineStyle.TabIndex = 31
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(284, 48)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(56, 20)
        Me.Label59.TabIndex = 24
        Me.Label59.Text = "Line Size"
        '
        'nudSTOC2Line
        '
        Me.nudSTOC2Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSTOC2Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSTOC2Line.Location = New System.Drawing.Point(340, 48)
        Me.nudSTOC2Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSTOC2Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSTOC2Line.Name = "nudSTOC2Line"
        Me.nudSTOC2Line.Size = New System.Drawing.Size(32, 20)
        Me.nudSTOC2Line.TabIndex = 23
        Me.nudSTOC2Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSTOC2Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbSTOC2Color
        '
        Me.lbSTOC2Color.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbSTOC2Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbSTOC2Color.Location = New System.Drawing.Point(216, 48)
        Me.lbSTOC2Color.Name = "lbSTOC2Color"
        Me.lbSTOC2Color.Size = New System.Drawing.Size(32, 20)
        Me.lbSTOC2Color.TabIndex = 22
        '
        'btnSTOC2Color
        '
        Me.btnSTOC2Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnSTOC2Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSTOC2Color.Location = New System.Drawing.Point(252, 48)
        Me.btnSTOC2Color.Name = "btnSTOC2Color"
        Me.btnSTOC2Color.Size = New System.Drawing.Size(28, 20)
        Me.btnSTOC2Color.TabIndex = 21
        Me.btnSTOC2Color.Text = "<>"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(284, 20)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(56, 20)
        Me.Label61.TabIndex = 20
        Me.Label61.Text = "Line Size"
        '
        'nudSTOC1Line
        '
        Me.nudSTOC1Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSTOC1Line.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSTOC1Line.Location = New System.Drawing.Point(340, 20)
        Me.nudSTOC1Line.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSTOC1Line.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSTOC1Line.Name = "nudSTOC1Line"
        Me.nudSTOC1Line.Size = New System.Drawing.Size(32, 20)
        Me.nudSTOC1Line.TabIndex = 19
        Me.nudSTOC1Line.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSTOC1Line.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbSTOC1Color
        '
        Me.lbSTOC1Color.BackColor = System.Drawing.Color.Navy
        Me.lbSTOC1Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbSTOC1Color.Location = New System.Drawing.Point(216, 20)
        Me.lbSTOC1Color.Name = "lbSTOC1Color"
        Me.lbSTOC1Color.Size = New System.Drawing.Size(32, 20)
        Me.lbSTOC1Color.TabIndex = 18
        '
        'nudSP
        '
        Me.nudSP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSP.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSP.Location = New System.Drawing.Point(156, 76)
        Me.nudSP.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSP.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSP.Name = "nudSP"
        Me.nudSP.Size = New System.Drawing.Size(52, 20)
        Me.nudSP.TabIndex = 17
        Me.nudSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSP.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudSD
        '
        Me.nudSD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSD.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSD.Location = New System.Drawing.Point(156, 48)
        Me.nudSD.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudSD.Name = "nudSD"
        Me.nudSD.Size = New System.Drawing.Size(52, 20)
        Me.nudSD.TabIndex = 16
        Me.nudSD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSD.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudSK
        '
        Me.nudSK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudSK.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudSK.Location = New System.Drawing.Point(156, 20)
        Me.nudSK.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudSK.Name = "nudSK"
        Me.nudSK.Size = New System.Drawing.Size(52, 20)
        Me.nudSK.TabIndex = 15
        Me.nudSK.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSK.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnSTOC1Color
        '
        Me.btnSTOC1Color.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnSTOC1Color.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSTOC1Color.Location = New System.Drawing.Point(252, 20)
        Me.btnSTOC1Color.Name = "btnSTOC1Color"
        Me.btnSTOC1Color.Size = New System.Drawing.Size(28, 20)
        Me.btnSTOC1Color.TabIndex = 7
        Me.btnSTOC1Color.Text = "<>"
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(8, 76)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(148, 20)
        Me.Label63.TabIndex = 5
        Me.Label63.Text = "%K Slowing Periods"
        '
        'Label64
        '
        Me.Label64.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(8, 48)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(148, 20)
        Me.Label64.TabIndex = 3
        Me.Label64.Text = "%D - Periods"
        '
        'Label65
        '
        Me.Label65.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(8, 20)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(148, 20)
        Me.Label65.TabIndex = 1
        Me.Label65.Text = "%K - Periods"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label42, Me.cbMACDSLineStyle, Me.Label44, Me.cbMACDLineStyle, Me.Label45, Me.nudMACDSLine, Me.lbMACDSColor, Me.btnMACDSColor, Me.Label49, Me.nudMACDLine, Me.lbMACDColor, Me.nudMACDS, Me.nudMACD2, Me.nudMACD1, Me.btnMACDColor, Me.Label51, Me.Label52, Me.Label53})
        Me.GroupBox4.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "MACD"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(380, 76)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(56, 20)
        Me.Label42.TabIndex = 36
        Me.Label42.Text = "Line Style"
        '
        'cbMACDSLineStyle
        '
        Me.cbMACDSLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMACDSLineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMACDSLineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbMACDSLineStyle.Location = New System.Drawing.Point(436, 76)
        Me.cbMACDSLineStyle.Name = "cbMACDSLineStyle"
        Me.cbMACDSLineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbMACDSLineStyle.TabIndex = 35
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(380, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 20)
        Me.Label44.TabIndex = 32
        Me.Label44.Text = "Line Style"
        '
        'cbMACDLineStyle
        '
        Me.cbMACDLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMACDLineStyle.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMACDLineStyle.Items.AddRange(New Object() {"Solid", "Dashes", "Dotted", "Dash-Dot"})
        Me.cbMACDLineStyle.Location = New System.Drawing.Point(436, 20)
        Me.cbMACDLineStyle.Name = "cbMACDLineStyle"
        Me.cbMACDLineStyle.Size = New System.Drawing.Size(80, 24)
        Me.cbMACDLineStyle.TabIndex = 31
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(284, 76)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(56, 20)
        Me.Label45.TabIndex = 28
        Me.Label45.Text = "Line Size"
        '
        'nudMACDSLine
        '
        Me.nudMACDSLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMACDSLine.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMACDSLine.Location = New System.Drawing.Point(340, 76)
        Me.nudMACDSLine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudMACDSLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMACDSLine.Name = "nudMACDSLine"
        Me.nudMACDSLine.Size = New System.Drawing.Size(32, 20)
        Me.nudMACDSLine.TabIndex = 27
        Me.nudMACDSLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMACDSLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMACDSColor
        '
        Me.lbMACDSColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbMACDSColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMACDSColor.Location = New System.Drawing.Point(216, 76)
        Me.lbMACDSColor.Name = "lbMACDSColor"
        Me.lbMACDSColor.Size = New System.Drawing.Size(32, 20)
        Me.lbMACDSColor.TabIndex = 26
        '
        'btnMACDSColor
        '
        Me.btnMACDSColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMACDSColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMACDSColor.Location = New System.Drawing.Point(252, 76)
        Me.btnMACDSColor.Name = "btnMACDSColor"
        Me.btnMACDSColor.Size = New System.Drawing.Size(28, 20)
        Me.btnMACDSColor.TabIndex = 25
        Me.btnMACDSColor.Text = "<>"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(284, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(56, 20)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "Line Size"
        '
        'nudMACDLine
        '
        Me.nudMACDLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMACDLine.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMACDLine.Location = New System.Drawing.Point(340, 20)
        Me.nudMACDLine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudMACDLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMACDLine.Name = "nudMACDLine"
        Me.nudMACDLine.Size = New System.Drawing.Size(32, 20)
        Me.nudMACDLine.TabIndex = 19
        Me.nudMACDLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMACDLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMACDColor
        '
        Me.lbMACDColor.BackColor = System.Drawing.Color.Navy
        Me.lbMACDColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMACDColor.Location = New System.Drawing.Point(216, 20)
        Me.lbMACDColor.Name = "lbMACDColor"
        Me.lbMACDColor.Size = New System.Drawing.Size(32, 20)
        Me.lbMACDColor.TabIndex = 18
        '
        'nudMACDS
        '
        Me.nudMACDS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMACDS.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMACDS.Location = New System.Drawing.Point(156, 76)
        Me.nudMACDS.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMACDS.Name = "nudMACDS"
        Me.nudMACDS.Size = New System.Drawing.Size(52, 20)
        Me.nudMACDS.TabIndex = 17
        Me.nudMACDS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMACDS.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'nudMACD2
        '
        Me.nudMACD2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMACD2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMACD2.Location = New System.Drawing.Point(156, 48)
        Me.nudMACD2.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMACD2.Name = "nudMACD2"
        Me.nudMACD2.Size = New System.Drawing.Size(52, 20)
        Me.nudMACD2.TabIndex = 16
        Me.nudMACD2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMACD2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudMACD1
        '
        Me.nudMACD1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudMACD1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMACD1.Location = New System.Drawing.Point(156, 20)
        Me.nudMACD1.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMACD1.Name = "nudMACD1"
        Me.nudMACD1.Size = New System.Drawing.Size(52, 20)
        Me.nudMACD1.TabIndex = 15
        Me.nudMACD1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMACD1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnMACDColor
        '
        Me.btnMACDColor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMACDColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMACDColor.Location = New System.Drawing.Point(252, 20)
        Me.btnMACDColor.Name = "btnMACDColor"
        Me.btnMACDColor.Size = New System.Drawing.Size(28, 20)
        Me.btnMACDColor.TabIndex = 7
        Me.btnMACDColor.Text = "<>"
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(8, 76)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(148, 20)
        Me.Label51.TabIndex = 5
        Me.Label51.Text = "Signal Line"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(8, 48)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(148, 20)
        Me.Label52.TabIndex = 3
        Me.Label52.Text = "Exponential Moving Avg 2"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(8, 20)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(148, 20)
        Me.Label53.TabIndex = 1
        Me.Label53.Text = "Exponential Moving Avg 1"
        '
        'chkDoNotShowDayLines
        '
        Me.chkDoNotShowDayLines.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDoNotShowDayLines.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDoNotShowDayLines.Location = New System.Drawing.Point(8, 184)
        Me.chkDoNotShowDayLines.Name = "chkDoNotShowDayLines"
        Me.chkDoNotShowDayLines.Size = New System.Drawing.Size(168, 24)
        Me.chkDoNotShowDayLines.TabIndex = 41
        Me.chkDoNotShowDayLines.Text = "Do not show day lines?"
        '
        'frmGraphProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(538, 362)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1})
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmGraphProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.nudVolumeSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineLineSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNoOFTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.nudBB3Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBB2Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBB1Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBBSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBBP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.nudEMA3Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEMA2Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEMA1Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEMA3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEMA2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEMA1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.nudMA3Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMA2Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMA1Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMA3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMA2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMA1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.nudRSIMLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRSIM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRSILine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRSI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.nudSTOC2Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSTOC1Line, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.nudMACDSLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMACDLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMACDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMACD2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMACD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
