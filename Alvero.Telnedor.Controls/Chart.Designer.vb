Imports Alvero.Telnedor.Shared

Partial Class Chart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        BroadcastObject.Disconnect(AddressOf onMsgArrived)
        BroadcastEvent.Disconnect(AddressOf onBroadcastEvent)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents Chart_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _Chart_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Chart_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Chart_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Chart_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents AddIndicator1 As Alvero.Telnedor.Controls.AddIndicator
    Friend WithEvents SelectData1 As Alvero.Telnedor.Controls.SelectData
    Friend WithEvents GetValue1 As Alvero.Telnedor.Controls.GetValue
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SelectData2 As Alvero.Telnedor.Controls.SelectData
    Friend WithEvents StockChartX1 As AxSTOCKCHARTXLib.AxStockChartX

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("optAlign")
        Dim OptionSet2 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("AlignOption")
        Dim OptionSet3 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("ScaleTypeOption")
        Dim OptionSet4 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("BarStyleOption")
        Dim OptionSet5 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("ChartStyleOption")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("tbMain")
        Dim ComboBoxTool1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("PriceStyle")
        Dim ComboBoxTool2 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Contract")
        Dim ComboBoxTool3 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Interval")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popPanelRightClick")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popChartFunctions")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ChartStyle")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PlaceOrder")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SafeZone")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SuspendUpdates", "")
        Dim ComboBoxTool4 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("PriceStyle")
        Dim ValueList1 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popChartFunctions")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Chart))
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PrintChart")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveChartBitmap")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveChart")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LoadChart")
        Dim PopupControlContainerTool1 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("MaxDisplayRecords")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ScaleType")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ScaleAlignment")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScaleDecimals")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetYScale")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetYScale")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("PanelSeperators", "")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("PanelBorders", "")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayTitles", "")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayLeftClickBox", "")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSymbolObject")
        Dim PopupColorPickerTool1 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("ForeColor")
        Dim PopupColorPickerTool2 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("BackColor")
        Dim PopupColorPickerTool3 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("GridColor")
        Dim PopupColorPickerTool4 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("UpTickColor")
        Dim PopupColorPickerTool5 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("DownTickColor")
        Dim PopupColorPickerTool6 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("SeriesColor")
        Dim PopupColorPickerTool7 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("DefaultLineColor")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CandleWickWidth")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ThreeDStyle", "")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ChartStyle")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangePriceStyle")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ShowWideCandles")
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayDarvasBoxes", "")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ShowCrosshairs")
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowXGrid", "")
        Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowYGrid", "")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScrollRight")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScrollLeft")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomIn")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomOut")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomUser")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetZoom")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PrintChart")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveChartBitmap")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SaveChart")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LoadChart")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScaleDecimals")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetYScale")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetYScale")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSymbolObject")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CandleWickWidth")
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ShowWideCandles")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChartHelp")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ScaleType")
        Dim StateButtonTool10 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SemiLog", "ScaleTypeOption")
        Dim StateButtonTool11 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Linear", "ScaleTypeOption")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ScaleAlignment")
        Dim StateButtonTool12 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("AlignLeft", "AlignOption")
        Dim StateButtonTool13 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("AlignRight", "AlignOption")
        Dim PopupMenuTool10 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("AddLineStudy")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddTrendline")
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddEllipse")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddRectangle")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSpeedLines")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddGannFan")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciArc")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciFan")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciRetracement")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciTimeZone")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddTironeLevel")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddQuadrantLine")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddRaffRegression")
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddErrorChannel")
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSolidRectangle")
        Dim PopupMenuTool11 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("BarStyle")
        Dim StateButtonTool14 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("StandardStyle", "BarStyleOption")
        Dim StateButtonTool15 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("CandleStickStyle", "BarStyleOption")
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddTrendline")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddEllipse")
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddRectangle")
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSpeedLines")
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddGannFan")
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciArc")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciFan")
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciRetracement")
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFibonacciTimeZone")
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddTironeLevel")
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddQuadrantLine")
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddRaffRegression")
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddErrorChannel")
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddSolidRectangle")
        Dim ButtonTool60 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ShowCrosshairs")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool61 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomIn")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool62 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetZoom")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ChangePriceStyle")
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScrollRight")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ScrollLeft")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool66 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomOut")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool67 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ZoomUser")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool12 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popPanelRightClick")
        Dim PopupControlContainerTool2 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("popControlAddIndicator")
        Dim PopupMenuTool13 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("AddLineStudy")
        Dim PopupControlContainerTool3 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("PopAddHorizontolLine")
        Dim PopupControlContainerTool4 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("SelectMoreData")
        Dim ButtonTool68 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PlaceOrder")
        Dim ButtonTool69 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteObject")
        Dim PopupMenuTool14 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenuTool1")
        Dim PopupColorPickerTool8 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("PopupColorPickerTool1")
        Dim PopupColorPickerTool9 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("PopupColorPickerTool1")
        Dim PopupColorPickerTool10 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("ForeColor")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupColorPickerTool11 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("BackColor")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupColorPickerTool12 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("GridColor")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupColorPickerTool13 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("UpTickColor")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupColorPickerTool14 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("DownTickColor")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupColorPickerTool15 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("SeriesColor")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool5 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("popControlAddIndicator")
        Dim ComboBoxTool5 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Interval")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueList2 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim StateButtonTool16 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayLeftClickBox", "")
        Dim StateButtonTool17 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("PanelSeperators", "")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool18 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("PanelBorders", "")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool19 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayTitles", "")
        Dim StateButtonTool20 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("StandardStyle", "BarStyleOption")
        Dim StateButtonTool21 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("CandleStickStyle", "BarStyleOption")
        Dim StateButtonTool22 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SemiLog", "ScaleTypeOption")
        Dim StateButtonTool23 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Linear", "ScaleTypeOption")
        Dim StateButtonTool24 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("AlignLeft", "AlignOption")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool25 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("AlignRight", "AlignOption")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool26 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("DisplayDarvasBoxes", "")
        Dim PopupMenuTool15 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ChartStyle")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool27 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("OHLC", "ChartStyleOption")
        Dim StateButtonTool28 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Candle", "ChartStyleOption")
        Dim StateButtonTool29 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("HLC", "ChartStyleOption")
        Dim StateButtonTool30 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Line", "ChartStyleOption")
        Dim StateButtonTool31 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("OHLC", "ChartStyleOption")
        Dim StateButtonTool32 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Candle", "ChartStyleOption")
        Dim StateButtonTool33 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("HLC", "ChartStyleOption")
        Dim StateButtonTool34 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Line", "ChartStyleOption")
        Dim StateButtonTool35 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ThreeDStyle", "")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ComboBoxTool6 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("Contract")
        Dim ValueList3 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim ButtonTool70 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LoadMSFT")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool71 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddMSFTRecord")
        Dim StateButtonTool36 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowXGrid", "")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool37 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowYGrid", "")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool72 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteObject")
        Dim PopupMenuTool16 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popDeleteObject")
        Dim ButtonTool73 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DeleteObject")
        Dim PopupControlContainerTool6 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("SelectMoreData")
        Dim PopupColorPickerTool16 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("DefaultLineColor")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool7 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("PopAddHorizontolLine")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool74 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PlaceOrder")
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool75 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SafeZone")
        Dim StateButtonTool38 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("SuspendUpdates", "")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool8 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("MaxDisplayRecords")
        Me.AddIndicator1 = New Alvero.Telnedor.Controls.AddIndicator
        Me.SelectData1 = New Alvero.Telnedor.Controls.SelectData
        Me.GetValue1 = New Alvero.Telnedor.Controls.GetValue
        Me.SelectData2 = New Alvero.Telnedor.Controls.SelectData
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.Chart_Fill_Panel = New System.Windows.Forms.Panel
        Me.StockChartX1 = New AxSTOCKCHARTXLib.AxStockChartX
        Me._Chart_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Chart_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Chart_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Chart_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Chart_Fill_Panel.SuspendLayout()
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AddIndicator1
        '
        Me.AddIndicator1.Location = New System.Drawing.Point(216, 152)
        Me.AddIndicator1.Name = "AddIndicator1"
        Me.AddIndicator1.Size = New System.Drawing.Size(352, 88)
        Me.AddIndicator1.TabIndex = 5
        Me.AddIndicator1.Visible = False
        '
        'SelectData1
        '
        Me.SelectData1.Location = New System.Drawing.Point(24, 232)
        Me.SelectData1.Name = "SelectData1"
        Me.SelectData1.Size = New System.Drawing.Size(232, 88)
        Me.SelectData1.TabIndex = 7
        Me.SelectData1.Visible = False
        '
        'GetValue1
        '
        Me.GetValue1.Location = New System.Drawing.Point(296, 288)
        Me.GetValue1.Name = "GetValue1"
        Me.GetValue1.Size = New System.Drawing.Size(216, 72)
        Me.GetValue1.TabIndex = 8
        Me.GetValue1.Type = Alvero.Telnedor.Controls.ValueType.Null
        Me.GetValue1.Visible = False
        '
        'SelectData2
        '
        Me.SelectData2.Location = New System.Drawing.Point(40, 264)
        Me.SelectData2.Name = "SelectData2"
        Me.SelectData2.Size = New System.Drawing.Size(232, 88)
        Me.SelectData2.TabIndex = 1
        Me.SelectData2.Visible = False
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.FlatMode = True
        Me.UltraToolbarsManager1.LockToolbars = True
        OptionSet2.AllowAllUp = False
        OptionSet3.AllowAllUp = False
        OptionSet4.AllowAllUp = False
        OptionSet5.AllowAllUp = False
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet1)
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet2)
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet3)
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet4)
        Me.UltraToolbarsManager1.OptionSets.Add(OptionSet5)
        Me.UltraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.OfficeXP
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(330, 313)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(226, 46)
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Text = "tbMain"
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ComboBoxTool1, ComboBoxTool2, ComboBoxTool3, PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, ButtonTool1, ButtonTool2, StateButtonTool1})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        ComboBoxTool4.SharedProps.Caption = "Price Style"
        ValueList1.DropDownListMinWidth = 0
        ComboBoxTool4.ValueList = ValueList1
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), System.Drawing.Bitmap)
        PopupMenuTool4.SharedProps.AppearancesSmall.Appearance = Appearance1
        PopupMenuTool4.SharedProps.Caption = "Properties"
        PopupMenuTool4.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        PopupMenuTool4.SharedProps.ToolTipText = "Properties"
        StateButtonTool2.Checked = True
        StateButtonTool2.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool3.Checked = True
        StateButtonTool3.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool4.Checked = True
        StateButtonTool4.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool5.Checked = True
        StateButtonTool5.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool6.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool7.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool8.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool9.Checked = True
        StateButtonTool9.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, PopupControlContainerTool1, PopupMenuTool5, PopupMenuTool6, ButtonTool7, ButtonTool8, ButtonTool9, StateButtonTool2, StateButtonTool3, StateButtonTool4, StateButtonTool5, ButtonTool10, PopupColorPickerTool1, PopupColorPickerTool2, PopupColorPickerTool3, PopupColorPickerTool4, PopupColorPickerTool5, PopupColorPickerTool6, PopupColorPickerTool7, ButtonTool11, StateButtonTool6, PopupMenuTool7, ButtonTool12, ButtonTool13, StateButtonTool7, ButtonTool14, StateButtonTool8, StateButtonTool9, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20})
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), System.Drawing.Bitmap)
        ButtonTool21.SharedProps.AppearancesSmall.Appearance = Appearance2
        ButtonTool21.SharedProps.Caption = "Print Chart"
        ButtonTool22.SharedProps.Caption = "Save Chart Bitmap"
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), System.Drawing.Bitmap)
        ButtonTool23.SharedProps.AppearancesSmall.Appearance = Appearance3
        ButtonTool23.SharedProps.Caption = "Save Chart"
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), System.Drawing.Bitmap)
        ButtonTool24.SharedProps.AppearancesSmall.Appearance = Appearance4
        ButtonTool24.SharedProps.Caption = "Load Chart"
        ButtonTool25.SharedProps.Caption = "Scale Decimals"
        ButtonTool26.SharedProps.Caption = "Set Y Scale"
        ButtonTool27.SharedProps.Caption = "Reset Y Scale"
        ButtonTool28.SharedProps.Caption = "Add Symbol Object"
        ButtonTool29.SharedProps.Caption = "Candle Wick Width"
        ButtonTool30.SharedProps.Caption = "Show Wide Candles"
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), System.Drawing.Bitmap)
        ButtonTool31.SharedProps.AppearancesSmall.Appearance = Appearance5
        ButtonTool31.SharedProps.Caption = "Chart Help"
        PopupMenuTool8.SharedProps.Caption = "Scale Type"
        StateButtonTool10.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool11.Checked = True
        StateButtonTool11.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool10, StateButtonTool11})
        PopupMenuTool9.SharedProps.Caption = "Scale Alignment"
        StateButtonTool12.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool13.Checked = True
        StateButtonTool13.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool12, StateButtonTool13})
        PopupMenuTool10.SharedProps.Caption = "Add Line Study"
        PopupMenuTool10.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool32, ButtonTool33, ButtonTool34, ButtonTool35, ButtonTool36, ButtonTool37, ButtonTool38, ButtonTool39, ButtonTool40, ButtonTool41, ButtonTool42, ButtonTool43, ButtonTool44, ButtonTool45})
        PopupMenuTool11.SharedProps.Caption = "Bar Style"
        StateButtonTool14.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool15.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        PopupMenuTool11.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool14, StateButtonTool15})
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), System.Drawing.Bitmap)
        ButtonTool46.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool46.SharedProps.Caption = "Add Trendline"
        ButtonTool47.SharedProps.Caption = "Add Ellipse"
        ButtonTool48.SharedProps.Caption = "Add Rectangle"
        ButtonTool49.SharedProps.Caption = "Add Speed Lines"
        ButtonTool50.SharedProps.Caption = "Add Gann Fan"
        ButtonTool51.SharedProps.Caption = "Add Fibonacci Arc"
        ButtonTool52.SharedProps.Caption = "Add Fibonacci Fan"
        ButtonTool53.SharedProps.Caption = "Add Fibonacci Retracement"
        ButtonTool54.SharedProps.Caption = "Add Fibonacci Time Zone"
        ButtonTool55.SharedProps.Caption = "Add Tirone Level"
        ButtonTool56.SharedProps.Caption = "Add Quadrant Line"
        ButtonTool57.SharedProps.Caption = "Add Raff Regression"
        ButtonTool58.SharedProps.Caption = "Add Error Channel"
        ButtonTool59.SharedProps.Caption = "Add Solid Rectangle"
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), System.Drawing.Bitmap)
        ButtonTool60.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool60.SharedProps.Caption = "Show Crosshairs"
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), System.Drawing.Bitmap)
        ButtonTool61.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool61.SharedProps.Caption = "Zoom In"
        ButtonTool62.SharedProps.Caption = "Reset Zoom"
        ButtonTool63.SharedProps.Caption = "Change Price Style"
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), System.Drawing.Bitmap)
        ButtonTool64.SharedProps.AppearancesSmall.Appearance = Appearance9
        ButtonTool64.SharedProps.Caption = "Scroll Right"
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), System.Drawing.Bitmap)
        ButtonTool65.SharedProps.AppearancesSmall.Appearance = Appearance10
        ButtonTool65.SharedProps.Caption = "Scroll Left"
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), System.Drawing.Bitmap)
        ButtonTool66.SharedProps.AppearancesSmall.Appearance = Appearance11
        ButtonTool66.SharedProps.Caption = "Zoom Out"
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), System.Drawing.Bitmap)
        ButtonTool67.SharedProps.AppearancesSmall.Appearance = Appearance12
        ButtonTool67.SharedProps.Caption = "Zoom"
        PopupMenuTool12.SharedProps.Caption = "popPanelRightClick"
        PopupMenuTool12.SharedProps.Visible = False
        PopupControlContainerTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool68.InstanceProps.IsFirstInGroup = True
        ButtonTool69.InstanceProps.IsFirstInGroup = True
        PopupMenuTool12.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupControlContainerTool2, PopupMenuTool13, PopupControlContainerTool3, PopupControlContainerTool4, ButtonTool68, ButtonTool69})
        PopupMenuTool14.SharedProps.Caption = "PopupMenuTool1"
        PopupMenuTool14.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupColorPickerTool8})
        PopupColorPickerTool9.SharedProps.Caption = "PopupColorPickerTool1"
        PopupColorPickerTool10.SelectedColor = System.Drawing.Color.White
        Appearance13.Image = CType(resources.GetObject("Appearance13.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool10.SharedProps.AppearancesSmall.Appearance = Appearance13
        PopupColorPickerTool10.SharedProps.Caption = "Fore Color"
        PopupColorPickerTool11.SelectedColor = System.Drawing.Color.Black
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool11.SharedProps.AppearancesSmall.Appearance = Appearance14
        PopupColorPickerTool11.SharedProps.Caption = "Back Color"
        PopupColorPickerTool12.SelectedColor = System.Drawing.Color.Gray
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool12.SharedProps.AppearancesSmall.Appearance = Appearance15
        PopupColorPickerTool12.SharedProps.Caption = "Grid Color"
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool13.SharedProps.AppearancesSmall.Appearance = Appearance16
        PopupColorPickerTool13.SharedProps.Caption = "Up Tick Color"
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool14.SharedProps.AppearancesSmall.Appearance = Appearance17
        PopupColorPickerTool14.SharedProps.Caption = "Down Tick Color"
        Appearance18.Image = CType(resources.GetObject("Appearance18.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool15.SharedProps.AppearancesSmall.Appearance = Appearance18
        PopupColorPickerTool15.SharedProps.Caption = "Series Color"
        PopupControlContainerTool5.Control = Me.AddIndicator1
        PopupControlContainerTool5.SharedProps.Caption = "Add Indicator"
        Appearance19.Image = CType(resources.GetObject("Appearance19.Image"), System.Drawing.Bitmap)
        ComboBoxTool5.SharedProps.AppearancesSmall.Appearance = Appearance19
        ComboBoxTool5.SharedProps.Caption = "Interval"
        ComboBoxTool5.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ValueList2.DropDownListMinWidth = 0
        ComboBoxTool5.ValueList = ValueList2
        StateButtonTool16.Checked = True
        StateButtonTool16.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool16.SharedProps.Caption = "Display Left ClickBox"
        StateButtonTool17.Checked = True
        StateButtonTool17.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        Appearance20.Image = CType(resources.GetObject("Appearance20.Image"), System.Drawing.Bitmap)
        StateButtonTool17.SharedProps.AppearancesSmall.Appearance = Appearance20
        StateButtonTool17.SharedProps.Caption = "Panel Seperators"
        StateButtonTool18.Checked = True
        StateButtonTool18.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), System.Drawing.Bitmap)
        StateButtonTool18.SharedProps.AppearancesSmall.Appearance = Appearance21
        StateButtonTool18.SharedProps.Caption = "Panel Borders"
        StateButtonTool19.Checked = True
        StateButtonTool19.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool19.SharedProps.Caption = "Display Titles"
        StateButtonTool20.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool20.OptionSetKey = "BarStyleOption"
        StateButtonTool20.SharedProps.Caption = "Standard Style"
        StateButtonTool21.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool21.OptionSetKey = "BarStyleOption"
        StateButtonTool21.SharedProps.Caption = "Candle Stick Style"
        StateButtonTool22.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool22.OptionSetKey = "ScaleTypeOption"
        StateButtonTool22.SharedProps.Caption = "Semi Log"
        StateButtonTool23.Checked = True
        StateButtonTool23.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool23.OptionSetKey = "ScaleTypeOption"
        StateButtonTool23.SharedProps.Caption = "Linear"
        StateButtonTool24.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool24.OptionSetKey = "AlignOption"
        Appearance22.Image = CType(resources.GetObject("Appearance22.Image"), System.Drawing.Bitmap)
        StateButtonTool24.SharedProps.AppearancesSmall.Appearance = Appearance22
        StateButtonTool24.SharedProps.Caption = "Align Left"
        StateButtonTool25.Checked = True
        StateButtonTool25.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool25.OptionSetKey = "AlignOption"
        Appearance23.Image = CType(resources.GetObject("Appearance23.Image"), System.Drawing.Bitmap)
        StateButtonTool25.SharedProps.AppearancesSmall.Appearance = Appearance23
        StateButtonTool25.SharedProps.Caption = "Align Right"
        StateButtonTool26.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool26.SharedProps.Caption = "Display Darvas Boxes"
        Appearance24.Image = CType(resources.GetObject("Appearance24.Image"), System.Drawing.Bitmap)
        PopupMenuTool15.SharedProps.AppearancesSmall.Appearance = Appearance24
        PopupMenuTool15.SharedProps.Caption = "Chart Style"
        PopupMenuTool15.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        PopupMenuTool15.SharedProps.ToolTipText = "Chart Stylr"
        StateButtonTool27.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool28.Checked = True
        StateButtonTool28.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool29.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool30.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        PopupMenuTool15.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool27, StateButtonTool28, StateButtonTool29, StateButtonTool30})
        StateButtonTool31.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool31.OptionSetKey = "ChartStyleOption"
        StateButtonTool31.SharedProps.Caption = "OHLC"
        StateButtonTool32.Checked = True
        StateButtonTool32.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool32.OptionSetKey = "ChartStyleOption"
        StateButtonTool32.SharedProps.Caption = "Candle"
        StateButtonTool33.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool33.OptionSetKey = "ChartStyleOption"
        StateButtonTool33.SharedProps.Caption = "HLC"
        StateButtonTool34.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        StateButtonTool34.OptionSetKey = "ChartStyleOption"
        StateButtonTool34.SharedProps.Caption = "Line"
        StateButtonTool35.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        Appearance25.Image = CType(resources.GetObject("Appearance25.Image"), System.Drawing.Bitmap)
        StateButtonTool35.SharedProps.AppearancesSmall.Appearance = Appearance25
        StateButtonTool35.SharedProps.Caption = "3D Style"
        ComboBoxTool6.SharedProps.Caption = "Contract"
        ComboBoxTool6.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ValueList3.DropDownListMinWidth = 0
        ComboBoxTool6.ValueList = ValueList3
        Appearance26.Image = CType(resources.GetObject("Appearance26.Image"), System.Drawing.Bitmap)
        ButtonTool70.SharedProps.AppearancesSmall.Appearance = Appearance26
        ButtonTool70.SharedProps.Caption = "Load MSFT"
        ButtonTool70.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool71.SharedProps.Caption = "Add Record"
        ButtonTool71.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        StateButtonTool36.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        Appearance27.Image = CType(resources.GetObject("Appearance27.Image"), System.Drawing.Bitmap)
        StateButtonTool36.SharedProps.AppearancesSmall.Appearance = Appearance27
        StateButtonTool36.SharedProps.Caption = "Show X Grid"
        StateButtonTool37.Checked = True
        StateButtonTool37.MenuDisplayStyle = Infragistics.Win.UltraWinToolbars.StateButtonMenuDisplayStyle.DisplayCheckmark
        Appearance28.Image = CType(resources.GetObject("Appearance28.Image"), System.Drawing.Bitmap)
        StateButtonTool37.SharedProps.AppearancesSmall.Appearance = Appearance28
        StateButtonTool37.SharedProps.Caption = "Show Y Grid"
        ButtonTool72.SharedProps.Caption = "Delete Selected Object"
        PopupMenuTool16.SharedProps.Caption = "popDeleteObject"
        PopupMenuTool16.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool73})
        PopupControlContainerTool6.Control = Me.SelectData1
        PopupControlContainerTool6.SharedProps.Caption = "Select More Data"
        PopupColorPickerTool16.SelectedColor = System.Drawing.Color.Blue
        Appearance29.Image = CType(resources.GetObject("Appearance29.Image"), System.Drawing.Bitmap)
        PopupColorPickerTool16.SharedProps.AppearancesSmall.Appearance = Appearance29
        PopupColorPickerTool16.SharedProps.Caption = "Default Line Color"
        PopupControlContainerTool7.Control = Me.GetValue1
        Appearance30.Image = CType(resources.GetObject("Appearance30.Image"), System.Drawing.Bitmap)
        PopupControlContainerTool7.SharedProps.AppearancesSmall.Appearance = Appearance30
        PopupControlContainerTool7.SharedProps.Caption = "Add Horizontol Line"
        Appearance31.Image = CType(resources.GetObject("Appearance31.Image"), System.Drawing.Bitmap)
        ButtonTool74.SharedProps.AppearancesSmall.Appearance = Appearance31
        ButtonTool74.SharedProps.Caption = "Place Order"
        ButtonTool74.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool74.SharedProps.ToolTipText = "Place Order"
        ButtonTool75.SharedProps.Caption = "SafeZone"
        ButtonTool75.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        Appearance32.Image = CType(resources.GetObject("Appearance32.Image"), System.Drawing.Bitmap)
        StateButtonTool38.SharedProps.AppearancesSmall.Appearance = Appearance32
        Appearance33.Image = CType(resources.GetObject("Appearance33.Image"), System.Drawing.Bitmap)
        StateButtonTool38.SharedProps.AppearancesSmall.PressedAppearance = Appearance33
        StateButtonTool38.SharedProps.Caption = "Suspend Updates"
        StateButtonTool38.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool38.SharedProps.ToolTipText = "Suspend Updates"
        PopupControlContainerTool8.Control = Me.GetValue1
        PopupControlContainerTool8.SharedProps.Caption = "Max Display Records"
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ComboBoxTool4, PopupMenuTool4, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, ButtonTool29, ButtonTool30, ButtonTool31, PopupMenuTool8, PopupMenuTool9, PopupMenuTool10, PopupMenuTool11, ButtonTool46, ButtonTool47, ButtonTool48, ButtonTool49, ButtonTool50, ButtonTool51, ButtonTool52, ButtonTool53, ButtonTool54, ButtonTool55, ButtonTool56, ButtonTool57, ButtonTool58, ButtonTool59, ButtonTool60, ButtonTool61, ButtonTool62, ButtonTool63, ButtonTool64, ButtonTool65, ButtonTool66, ButtonTool67, PopupMenuTool12, PopupMenuTool14, PopupColorPickerTool9, PopupColorPickerTool10, PopupColorPickerTool11, PopupColorPickerTool12, PopupColorPickerTool13, PopupColorPickerTool14, PopupColorPickerTool15, PopupControlContainerTool5, ComboBoxTool5, StateButtonTool16, StateButtonTool17, StateButtonTool18, StateButtonTool19, StateButtonTool20, StateButtonTool21, StateButtonTool22, StateButtonTool23, StateButtonTool24, StateButtonTool25, StateButtonTool26, PopupMenuTool15, StateButtonTool31, StateButtonTool32, StateButtonTool33, StateButtonTool34, StateButtonTool35, ComboBoxTool6, ButtonTool70, ButtonTool71, StateButtonTool36, StateButtonTool37, ButtonTool72, PopupMenuTool16, PopupControlContainerTool6, PopupColorPickerTool16, PopupControlContainerTool7, ButtonTool74, ButtonTool75, StateButtonTool38, PopupControlContainerTool8})
        '
        'Chart_Fill_Panel
        '
        Me.UltraToolbarsManager1.SetContextMenuUltra(Me.Chart_Fill_Panel, "popPanelRightClick")
        Me.Chart_Fill_Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.StockChartX1})
        Me.Chart_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chart_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart_Fill_Panel.Location = New System.Drawing.Point(0, 25)
        Me.Chart_Fill_Panel.Name = "Chart_Fill_Panel"
        Me.Chart_Fill_Panel.Size = New System.Drawing.Size(600, 407)
        Me.Chart_Fill_Panel.TabIndex = 0
        '
        'StockChartX1
        '
        Me.StockChartX1.ContainingControl = Me
        Me.StockChartX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StockChartX1.Enabled = True
        Me.StockChartX1.Name = "StockChartX1"
        Me.StockChartX1.OcxState = CType(resources.GetObject("StockChartX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StockChartX1.Size = New System.Drawing.Size(600, 407)
        Me.StockChartX1.TabIndex = 0
        '
        '_Chart_Toolbars_Dock_Area_Left
        '
        Me._Chart_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Chart_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(158, Byte), CType(190, Byte), CType(245, Byte))
        Me._Chart_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Chart_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Chart_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 25)
        Me._Chart_Toolbars_Dock_Area_Left.Name = "_Chart_Toolbars_Dock_Area_Left"
        Me._Chart_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 407)
        Me._Chart_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Chart_Toolbars_Dock_Area_Right
        '
        Me._Chart_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Chart_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(158, Byte), CType(190, Byte), CType(245, Byte))
        Me._Chart_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Chart_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Chart_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(600, 25)
        Me._Chart_Toolbars_Dock_Area_Right.Name = "_Chart_Toolbars_Dock_Area_Right"
        Me._Chart_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 407)
        Me._Chart_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Chart_Toolbars_Dock_Area_Top
        '
        Me._Chart_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Chart_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(158, Byte), CType(190, Byte), CType(245, Byte))
        Me._Chart_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Chart_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Chart_Toolbars_Dock_Area_Top.Name = "_Chart_Toolbars_Dock_Area_Top"
        Me._Chart_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(600, 25)
        Me._Chart_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Chart_Toolbars_Dock_Area_Bottom
        '
        Me._Chart_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Chart_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(158, Byte), CType(190, Byte), CType(245, Byte))
        Me._Chart_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Chart_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Chart_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 432)
        Me._Chart_Toolbars_Dock_Area_Bottom.Name = "_Chart_Toolbars_Dock_Area_Bottom"
        Me._Chart_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(600, 0)
        Me._Chart_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "chart.scx"
        Me.SaveFileDialog1.Filter = "Chart Files|*.scx"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "chart.scx"
        Me.OpenFileDialog1.Filter = "Chart Files|*.scx"
        '
        'Chart
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Chart_Fill_Panel, Me._Chart_Toolbars_Dock_Area_Left, Me._Chart_Toolbars_Dock_Area_Right, Me._Chart_Toolbars_Dock_Area_Top, Me._Chart_Toolbars_Dock_Area_Bottom})
        Me.Name = "Chart"
        Me.Size = New System.Drawing.Size(600, 432)
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Chart_Fill_Panel.ResumeLayout(False)
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
