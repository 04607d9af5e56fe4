' Lets the user edit chart display settings: the tick count, the candle and line colours, whether
' day lines are hidden, and the colour, width, dash style and numeric parameters of the MA, EMA,
' BB, VOL, MACD, STOC and RSI plots. LoadSettings copies each entry of _Settings into the form's
' controls. The colour buttons change only the label swatches, and SaveSettings copies the
' controls back into _Settings. Each plot is stored as a GraphSetting whose Value is a
' GraphSettingMultiple with numbered slots, so load and save must use the same slot for the same
' control. OK saves, raises PropertiesChanged and closes; Cancel closes without writing anything.
Imports System.Drawing.Drawing2D

Partial Public Class frmGraphProperties
    Inherits System.Windows.Forms.Form

    Public Delegate Sub CloseFormEventHandler()
    Public Delegate Sub PropertiesChangedEventHandler(ByVal pSettings As Ralmedex.Bases.IsolatedSettings)

    ''' <summary>
    ''' Carries no data, so listeners only learn that the form is going away, whether it closed
    ''' through OK or Cancel.
    ''' </summary>
    Public Event CloseForm As CloseFormEventHandler
    ''' <summary>
    ''' Passes the same _Settings object the form has just written into, so a listener reads the new
    ''' values from it rather than from a copy.
    ''' </summary>
    Public Event PropertiesChanged As PropertiesChangedEventHandler

    ''' <summary>
    ''' Each key read here must already exist in _Settings. For a plot key, the stored
    ''' GraphSetting.Value must be a GraphSettingMultiple, or the CType calls throw before the form
    ''' is filled.
    ''' </summary>
    Private Sub LoadSettings()

        ' A NumericUpDown throws if Value is set outside its Minimum..Maximum, so stored numbers
        ' must fit the ranges set on these controls.
        Me.nudNoOFTicks.Value = CType(_Settings.GetSetting("NoOfTicks"), Decimal)

        Me.lbUCandleColor.BackColor = CType(_Settings.GetSetting("UpCandleColor"), Color)
        Me.lbDCandleColor.BackColor = CType(_Settings.GetSetting("DownCandleColor"), Color)
        Me.lbLineColor.BackColor = CType(_Settings.GetSetting("LineColor"), Color)
        ' The stored value is a DashStyle written by SaveSettings through LineStyle. Casting it to
        ' Integer gives the combo index because the combo order Solid, Dash, Dot, DashDot matches
        ' the enum values 0 to 3; for example, a stored Dot becomes index 2.
        Me.cbLineLineStyle.SelectedIndex = CType(_Settings.GetSetting("LineStyle"), Integer)
        Me.nudLineLineSize.Value = CType(_Settings.GetSetting("LineSize"), Decimal)

        ' A missing entry is seeded with False so the Boolean cast below always has a stored value
        ' to read.
        If _Settings.GetSetting("DoNotShowDayLines") = Nothing Then
            _Settings.SaveSetting("DoNotShowDayLines", False)
        End If
        Me.chkDoNotShowDayLines.Checked = CType(_Settings.GetSetting("DoNotShowDayLines"), Boolean)

        Dim GraphSetting As GraphSetting
        Dim GraphSettingMultiple As GraphSettingMultiple

        ' Slot layout used by every plot: Value1 is the period or size, Value2 the colour, Value3
        ' the line width and Value5 the dash style. Value6 to Value8 hold extra parameters for
        ' some plots, and Value4 is neither read nor written by this form.
        GraphSetting = CType(_Settings.GetSetting("MA1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudMA1.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbMA1Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudMA1Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbMA1LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("MA2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudMA2.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbMA2Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudMA2Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbMA2LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("MA3"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudMA3.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbMA3Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudMA3Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbMA3LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("EMA1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudEMA1.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbEMA1Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudEMA1Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbEMA1LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("EMA2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudEMA2.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbEMA2Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudEMA2Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbEMA2LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("EMA3"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudEMA3.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbEMA3Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudEMA3Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbEMA3LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("BB1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudBBP.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbBB1Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudBB1Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbBB1LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)
        ' A BB1 entry without a Value6 shows 2 in nudBBSD instead of failing the Decimal cast.
        If GraphSettingMultiple.Value6 Is Nothing Then GraphSettingMultiple.Value6 = 2
        Me.nudBBSD.Value = CType(GraphSettingMultiple.Value6, Decimal)

        ' BB2 and BB3 carry only colour, width and style; their Value1 is left alone here and in
        ' SaveSettings.
        GraphSetting = CType(_Settings.GetSetting("BB2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbBB2Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudBB2Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbBB2LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("BB3"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbBB3Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudBB3Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbBB3LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        ' VOL uses only Value1 (shown as a size) and Value2; it has no line width or dash style on
        ' this form.
        GraphSetting = CType(_Settings.GetSetting("VOL"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbVolumeColor.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudVolumeSize.Value = CType(GraphSettingMultiple.Value1, Decimal)

        ' MACD1 uses three numeric slots: Value1, Value6 and Value7 feed nudMACD1, nudMACD2 and
        ' nudMACDS. MACD2 only styles the second line.
        GraphSetting = CType(_Settings.GetSetting("MACD1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudMACD1.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbMACDColor.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudMACDLine.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbMACDLineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)
        Me.nudMACD2.Value = CType(GraphSettingMultiple.Value6, Decimal)
        Me.nudMACDS.Value = CType(GraphSettingMultiple.Value7, Decimal)

        GraphSetting = CType(_Settings.GetSetting("MACD2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbMACDSColor.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudMACDSLine.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbMACDSLineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        GraphSetting = CType(_Settings.GetSetting("STOC1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudSK.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbSTOC1Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudSTOC1Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbSTOC1LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)
        Me.nudSP.Value = CType(GraphSettingMultiple.Value6, Decimal)
        Me.nudSD.Value = CType(GraphSettingMultiple.Value7, Decimal)
        ' Value8 picks the radio button: 1 checks rbSS and 2 checks rbSE. Any other value leaves
        ' both buttons as they were set in the designer.
        If GraphSettingMultiple.Value8 = 1 Then
            Me.rbSS.Checked = True
            Me.rbSE.Checked = False
        ElseIf GraphSettingMultiple.Value8 = 2 Then
            Me.rbSS.Checked = False
            Me.rbSE.Checked = True
        End If

        GraphSetting = CType(_Settings.GetSetting("STOC2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbSTOC2Color.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudSTOC2Line.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbSTOC2LineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)

        ' RSI stores an extra number in Value6 for nudRSIM, while the RSIM entry holds only that
        ' line's colour, width and style.
        GraphSetting = CType(_Settings.GetSetting("RSI"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.nudRSI.Value = CType(GraphSettingMultiple.Value1, Decimal)
        Me.lbRSIColor.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudRSILine.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbRSILineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)
        Me.nudRSIM.Value = CType(GraphSettingMultiple.Value6, Decimal)

        GraphSetting = CType(_Settings.GetSetting("RSIM"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        Me.lbRSIMColor.BackColor = CType(GraphSettingMultiple.Value2, Color)
        Me.nudRSIMLine.Value = CType(GraphSettingMultiple.Value3, Decimal)
        Me.cbRSIMLineStyle.SelectedIndex = CType(GraphSettingMultiple.Value5, Integer)
    End Sub

    ''' <summary>
    ''' Works as read, modify, write on each plot entry. It fetches the stored GraphSetting,
    ''' overwrites only the slots this form edits and saves it back, so slots the form never
    ''' touches, such as Value4 or BB2's Value1, keep their old contents. The same precondition as
    ''' LoadSettings applies: every key must already hold a GraphSetting.
    ''' </summary>
    Private Sub SaveSettings()
        ' Convert.ToInt32 rounds a Decimal half to even, so 2.5 is stored as 2 and 3.5 as 4, if
        ' the control allows fractions.
        _Settings.SaveSetting("NoOfTicks", Convert.ToInt32(Me.nudNoOFTicks.Value))

        _Settings.SaveSetting("UpCandleColor", Me.lbUCandleColor.BackColor)
        _Settings.SaveSetting("DownCandleColor", Me.lbDCandleColor.BackColor)
        _Settings.SaveSetting("LineColor", Me.lbLineColor.BackColor)
        ' Style is saved as a DashStyle enum, not as the combo index, and LoadSettings casts it
        ' back to an index.
        _Settings.SaveSetting("LineStyle", LineStyle(Me.cbLineLineStyle.SelectedIndex))
        ' Line sizes are written as Int16 and periods as Int32. The load side only casts to
        ' Decimal, so either type reads back correctly.
        _Settings.SaveSetting("LineSize", Convert.ToInt16(Me.nudLineLineSize.Value))

        _Settings.SaveSetting("DoNotShowDayLines", Me.chkDoNotShowDayLines.Checked)

        Dim GraphSetting As GraphSetting
        Dim GraphSettingMultiple As GraphSettingMultiple

        GraphSetting = CType(_Settings.GetSetting("MA1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        ' Stamps the key into the entry itself so the saved object names the setting it belongs
        ' to.
        GraphSetting.Setting = "MA1"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudMA1.Value)
        GraphSettingMultiple.Value2 = Me.lbMA1Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudMA1Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbMA1LineStyle.SelectedIndex)
        ' Assigning the edited GraphSettingMultiple back to Value keeps the wrapper in step with
        ' the edits, whether GetSetting handed out the stored object or a copy.
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("MA1", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("MA2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSetting.Setting = "MA2"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudMA2.Value)
        GraphSettingMultiple.Value2 = Me.lbMA2Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudMA2Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbMA2LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("MA2", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("MA3"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSetting.Setting = "MA3"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudMA3.Value)
        GraphSettingMultiple.Value2 = Me.lbMA3Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudMA3Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbMA3LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("MA3", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("EMA1"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSetting.Setting = "EMA1"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudEMA1.Value)
        GraphSettingMultiple.Value2 = Me.lbEMA1Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudEMA1Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbEMA1LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("EMA1", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("EMA2"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSetting.Setting = "EMA2"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudEMA2.Value)
        GraphSettingMultiple.Value2 = Me.lbEMA2Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudEMA2Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbEMA2LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("EMA2", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("EMA3"), GraphSetting)
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSetting.Setting = "EMA3"
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudEMA3.Value)
        GraphSettingMultiple.Value2 = Me.lbEMA3Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudEMA3Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbEMA3LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("EMA3", GraphSetting)

        ' VOL saves its size as Int16 in Value1, unlike the other plots, which use Int32 for
        ' Value1.
        GraphSetting = CType(_Settings.GetSetting("VOL"), GraphSetting)
        GraphSetting.Setting = "VOL"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value1 = Convert.ToInt16(Me.nudVolumeSize.Value)
        GraphSettingMultiple.Value2 = Me.lbVolumeColor.BackColor
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("VOL", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("BB1"), GraphSetting)
        GraphSetting.Setting = "BB1"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudBBP.Value)
        GraphSettingMultiple.Value2 = Me.lbBB1Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudBB1Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbBB1LineStyle.SelectedIndex)
        ' Saving nudBBSD here means the default of 2 that LoadSettings may supply gets persisted
        ' on the first OK.
        GraphSettingMultiple.Value6 = Convert.ToInt32(Me.nudBBSD.Value)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("BB1", GraphSetting)

        ' Only colour, width and style are taken from the form for BB2; the band parameters live
        ' in BB1.
        GraphSetting = CType(_Settings.GetSetting("BB2"), GraphSetting)
        GraphSetting.Setting = "BB2"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value2 = Me.lbBB2Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudBB2Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbBB2LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("BB2", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("BB3"), GraphSetting)
        GraphSetting.Setting = "BB3"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value2 = Me.lbBB3Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudBB3Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbBB3LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("BB3", GraphSetting)

        ' MACD1 takes three numeric parameters (Value1, Value6, Value7) plus the first line's
        ' look, and MACD2 below stores only the second line's look.
        GraphSetting = CType(_Settings.GetSetting("MACD1"), GraphSetting)
        GraphSetting.Setting = "MACD1"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudMACD1.Value)
        GraphSettingMultiple.Value2 = Me.lbMACDColor.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudMACDLine.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbMACDLineStyle.SelectedIndex)
        GraphSettingMultiple.Value6 = Convert.ToInt32(Me.nudMACD2.Value)
        GraphSettingMultiple.Value7 = Convert.ToInt32(Me.nudMACDS.Value)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("MACD1", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("MACD2"), GraphSetting)
        GraphSetting.Setting = "MACD2"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value2 = Me.lbMACDSColor.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudMACDSLine.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbMACDSLineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("MACD2", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("STOC1"), GraphSetting)
        GraphSetting.Setting = "STOC1"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudSK.Value)
        GraphSettingMultiple.Value2 = Me.lbSTOC1Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudSTOC1Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbSTOC1LineStyle.SelectedIndex)
        GraphSettingMultiple.Value6 = Convert.ToInt32(Me.nudSP.Value)
        GraphSettingMultiple.Value7 = Convert.ToInt32(Me.nudSD.Value)
        ' Writes 1 for rbSS or 2 for rbSE. If neither is checked, Value8 keeps whatever was
        ' stored, which matches LoadSettings leaving the buttons untouched for other values.
        If Me.rbSS.Checked = True Then GraphSettingMultiple.Value8 = 1 _
        Else If Me.rbSE.Checked = True Then GraphSettingMultiple.Value8 = 2
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("STOC1", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("STOC2"), GraphSetting)
        GraphSetting.Setting = "STOC2"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value2 = Me.lbSTOC2Color.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudSTOC2Line.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbSTOC2LineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("STOC2", GraphSetting)

        GraphSetting = CType(_Settings.GetSetting("RSI"), GraphSetting)
        GraphSetting.Setting = "RSI"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        ' Value6 carries nudRSIM, and the separate RSIM entry below keeps only that line's colour,
        ' width and style.
        GraphSettingMultiple.Value1 = Convert.ToInt32(Me.nudRSI.Value)
        GraphSettingMultiple.Value2 = Me.lbRSIColor.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudRSILine.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbRSILineStyle.SelectedIndex)
        GraphSettingMultiple.Value6 = Convert.ToInt32(Me.nudRSIM.Value)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("RSI", GraphSetting)

        ' RSIM is the last entry written; nothing is raised here, and btnOK_Click raises
        ' PropertiesChanged only after this method returns.
        GraphSetting = CType(_Settings.GetSetting("RSIM"), GraphSetting)
        GraphSetting.Setting = "RSIM"
        GraphSettingMultiple = CType(GraphSetting.Value, GraphSettingMultiple)
        GraphSettingMultiple.Value2 = Me.lbRSIMColor.BackColor
        GraphSettingMultiple.Value3 = Convert.ToInt16(Me.nudRSIMLine.Value)
        GraphSettingMultiple.Value5 = LineStyle(Me.cbRSIMLineStyle.SelectedIndex)
        GraphSetting.Value = GraphSettingMultiple
        _Settings.SaveSetting("RSIM", GraphSetting)


    End Sub

    ''' <summary>
    ''' Maps combo indexes 0 to 3 to Solid, Dash, Dot and DashDot. Any other index, such as -1 when
    ''' nothing is selected, falls out of the Select without a Return. The function then returns the
    ''' default enum value 0, which is DashStyle.Solid.
    ''' </summary>
    Private Function LineStyle(ByVal pIndex As Integer) As DashStyle
        Select Case pIndex
            Case 0
                Return DashStyle.Solid
            Case 1
                Return DashStyle.Dash
            Case 2
                Return DashStyle.Dot
            Case 3
                Return DashStyle.DashDot
        End Select
    End Function

    ''' <summary>
    ''' SaveSettings must run before the event so listeners see the new values. Close runs last, so
    ''' any closing handler fires after the settings are stored.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSettings()
        RaiseEvent PropertiesChanged(_Settings)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without calling SaveSettings, so control edits and swatch colours picked in the
    ''' colour dialogs are dropped; _Settings keeps its earlier values.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    ''' <summary>
    ''' Raises CloseForm whenever it runs, and it ignores e, so closing is never cancelled here.
    ''' </summary>
    Private Sub frmGraphProperties_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' The picked colour is kept only in the label's BackColor until SaveSettings reads it. The
    ''' dialog result is ignored, but a cancelled ColorDialog leaves Color at the preset value, so
    ''' the swatch stays the same.
    ''' </summary>
    Private Sub btnMA1Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbMA1Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbMA1Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnMA2Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbMA2Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbMA2Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnMA3Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbMA3Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbMA3Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnEMA1Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbEMA1Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbEMA1Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnEMA2Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbEMA2Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbEMA2Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnEMA3Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbEMA3Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbEMA3Color.BackColor = ColorDlg.Color
    End Sub

    ''' <summary>
    ''' Same pattern as the MA handlers; the swatch feeds Value2 of the VOL entry on save.
    ''' </summary>
    Private Sub btnvolumeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbVolumeColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbVolumeColor.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnbb1Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbBB1Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbBB1Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnbb2Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbBB2Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbBB2Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnbb3Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbBB3Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbBB3Color.BackColor = ColorDlg.Color
    End Sub

    ''' <summary>
    ''' This swatch feeds MACD1's Value2, while btnmacdsColor_Click below sets the MACD2 line
    ''' colour.
    ''' </summary>
    Private Sub btnmacdColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbMACDColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbMACDColor.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnmacdsColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbMACDSColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbMACDSColor.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnstoc1Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbSTOC1Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbSTOC1Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnstoc2Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbSTOC2Color.BackColor
        ColorDlg.ShowDialog()
        Me.lbSTOC2Color.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnrsiColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbRSIColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbRSIColor.BackColor = ColorDlg.Color
    End Sub

    Private Sub btnrsimColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbRSIMColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbRSIMColor.BackColor = ColorDlg.Color
    End Sub

    ''' <summary>
    ''' Sets the swatch that SaveSettings stores under the LineColor key, outside any GraphSetting.
    ''' </summary>
    Private Sub btnlineColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbLineColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbLineColor.BackColor = ColorDlg.Color
    End Sub

    ''' <summary>
    ''' Sets the swatch saved under DownCandleColor; like the other colour handlers, nothing is
    ''' written until OK.
    ''' </summary>
    Private Sub btndcandleColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbDCandleColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbDCandleColor.BackColor = ColorDlg.Color
    End Sub

    ''' <summary>
    ''' Sets the swatch saved under UpCandleColor. Cancelling the form after this discards the
    ''' choice, because only SaveSettings copies swatches into _Settings.
    ''' </summary>
    Private Sub btnucandleColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ColorDlg As System.Windows.Forms.ColorDialog
        ColorDlg = New ColorDialog
        ColorDlg.Color = Me.lbUCandleColor.BackColor
        ColorDlg.ShowDialog()
        Me.lbUCandleColor.BackColor = ColorDlg.Color
    End Sub

End Class
