' A Windows Forms chart control that shows price bars for one contract at one bar interval in a
' StockChartX chart, with Infragistics toolbars for style, drawing, indicators and chart files.
' LoadSettings restores saved settings and builds the toolbars. Through LoadContracts it then
' loads historical bars via LoadChartData. Depth messages from the broadcast hub are queued on the
' sender's thread. A background reader drains that queue and folds each tick into the live bar
' through BuildBar, AddNewBar and EditBar. The _Busy and _SuspendUpdates flags, raised by dialogs,
' drawing and the Suspend tool, hold those chart writes back until cleared, and many toolbar
' settings are kept in a hashtable that GetSettings hands back.
Imports Ralmedex.Telnedor
Imports Alvero.Telnedor.Shared
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class Chart

    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, _
        ByVal pszFile As String, ByVal uCommand As Integer, _
        ByVal dwData As Integer) As Integer

    ''' <summary>
    ''' Connects the three broadcast hubs right after the designer setup, so messages can arrive
    ''' before LoadSettings has run. If connecting fails, the stack trace is shown and construction
    ''' still completes.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            BroadcastObject.Connect(AddressOf onMsgArrived)
            BroadcastEvent.Connect(AddressOf onBroadcastEvent)
            BroadcastCompletedEvent.Connect(AddressOf onBroadcastCompletedEvent)
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Panel index captured on right mouse down and used by the Reset Y Scale tool.
    ''' </summary>
    Private _CurrentPanel As Integer = 0
    Private _data As ArrayList
    Private _Indicators As New ArrayList
    ''' <summary>
    ''' Series type applied to the four price series. It is set by the OHLC, Candle and HLC tools,
    ''' and InitSettings restores it with a default of 501.
    ''' </summary>
    Private _CurrentSeriesType As STOCKCHARTXLib.SeriesType
    ''' <summary>
    ''' Empty means no contract is chosen, and several handlers skip chart loading while it is
    ''' empty.
    ''' </summary>
    Private _CurrentContract As String = ""
    ''' <summary>
    ''' Bar length in minutes from the Interval list (1 to 60). 99 means one daily bar and 0 means
    ''' none chosen yet; the depth reader thread ends when it is 0.
    ''' </summary>
    Private _CurrentInterval As Short = 0
    Dim _Series As New ArrayList
    ''' <summary>
    ''' Previous depth record, used by the reader thread to turn cumulative Volume into per-tick
    ''' volume.
    ''' </summary>
    Private _LastDepth As Depth
    ''' <summary>
    ''' Session start and end, set in LoadContracts. BuildBar drops ticks before the start, and
    ''' GetNextBarTime counts bar closing times from it.
    ''' </summary>
    Private _StartHour As Integer
    Private _StartMinute As Integer
    Private _EndHour As Integer
    Private _EndMinute As Integer
    ''' <summary>
    ''' Raised while the user works with the chart (right click, dialogs, line drawing, series
    ''' changes). AddNewBar and EditBar wait while this or _SuspendUpdates is True.
    ''' </summary>
    Private _Busy As Boolean = False
    Private _SuspendUpdates As Boolean = False
    Private _SelectedObjectType As STOCKCHARTXLib.ObjectType
    Private _SelectedObjectName As String
    ''' <summary>
    ''' Synchronized queue between DepthBroadcast (producer) and RunReadDepthQueue (consumer). It is
    ''' replaced with a fresh one on each StartRunDepthQueue.
    ''' </summary>
    Private _DepthQueue As Queue
    ''' <summary>
    ''' Loop flag of the reader thread. The inner drain does not check it, so after clearing it the
    ''' thread empties the queue, then exits at its next 50 ms check.
    ''' </summary>
    Private _RunDepthQueue As Boolean = False
    Private _Settings As Hashtable
    ''' <summary>
    ''' Settings table. LoadSettings replaces it with the caller's table, so writes through
    ''' SaveChartSetting land in that same instance.
    ''' </summary>
    Private _ChartSettings As New Hashtable
    ''' <summary>
    ''' Open of the bar being built live. 0 means no bar has started since the last
    ''' StartRunDepthQueue.
    ''' </summary>
    Private _Open As Double
    ''' <summary>
    ''' Closing time of the live bar. Ticks stamped before it extend the bar, and later ones start a
    ''' new bar.
    ''' </summary>
    Private _CurrentDate As DateTime
    ''' <summary>
    ''' Record from which ApplyRules starts its crossover search.
    ''' </summary>
    Private _CurrentRuleRecord As Integer = 0
    Private _MaxDisplayRecords As Integer = 50
    Private _LastTemplate As String = ""
    ''' <summary>
    ''' True while LoadContracts refills the contract list for an already chosen contract and
    ''' interval. The Contract value handler skips loading while it is set.
    ''' </summary>
    Private _Reload As Boolean = False

    Public Event ChartError(ByVal pError As String)
    Public Event CaptionChange(ByVal pCaption As String)

    ''' <summary>
    ''' Only Depth messages are acted on; the other listed ids are accepted and ignored.
    ''' </summary>
    Private Sub onMsgArrived(ByVal obj As Object, ByVal id As BroadcastID)
        Select Case id
            Case BroadcastID.Account
            Case BroadcastID.Depth
                DepthBroadcast(obj)
            Case BroadcastID.Inquiry
            Case BroadcastID.LastDate
        End Select
    End Sub

    Private Sub onBroadcastEvent(ByVal obj As Object, ByVal id As EventID)
        ' A new contract list rebuilds the combo. A database change reloads the chart only when
        ' the changed Graph matches both the shown contract and the shown interval.
        If id = EventID.ContractList Then
            LoadContracts()
        ElseIf id = EventID.DatabaseChanged Then
            Dim gd As Graph
            gd = obj
            If gd.Contract = _CurrentContract And gd.Interval = _CurrentInterval Then
                LoadChartData(_CurrentContract, _CurrentInterval)
            End If
        End If
    End Sub

    Private Sub onBroadcastCompletedEvent(ByVal obj As Object, ByVal id As CompletedEventID)
        ' When a graph list completes, bars are rebuilt for the current interval over a fixed
        ' 08:30 to 18:30 window. The list passed in is not read here.
        If id = CompletedEventID.GraphList Then
            Dim l As ArrayList
            l = obj
            Objects.Instruments.BuildBars(_CurrentInterval, New DateTime(2006, 1, 1, 8, 30, 0), New DateTime(2006, 1, 1, 18, 30, 0))
        End If
    End Sub

    ''' <summary>
    ''' Refills the Contract combo from Objects.Graphs, picks the session hours and reselects a
    ''' contract. When a contract and interval are already set, for example restored by
    ''' InitSettings, it selects that contract again and reloads its chart; otherwise it selects the
    ''' first entry. The local reload marks ALSI-only listing and is separate from the _Reload
    ''' field.
    ''' </summary>
    Private Sub LoadContracts()
        Dim idx As Integer = 0
        Dim reload As Boolean
        ' _Reload is raised before the list is cleared and stays set until the selection is
        ' restored. Contract value-change events raised in between therefore do not reload the
        ' chart.
        If _CurrentContract <> "" And _CurrentInterval <> 0 Then
            _Reload = True
        End If
        Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool

        Dim l As SortedList
        Dim s As String
        ti = Me.UltraToolbarsManager1.Tools("Contract")
        ti.ValueList.ValueListItems().Clear()

        If Not Objects.Graphs Is Nothing Then
            l = Objects.Graphs.GetContractList()
            reload = False
            ' If any name contains ALSI after its first character, only such names are listed.
            ' IndexOf > 0, so a match at position 0 does not count.
            For Each s In l.Values
                If s.IndexOf("ALSI") > 0 Then
                    reload = True
                    Exit For
                End If
            Next

            For Each s In l.Values
                If reload Then
                    If s.IndexOf("ALSI") > 0 Then
                        Dim id As Integer
                        Dim item As Infragistics.Win.ValueListItem = ti.ValueList.ValueListItems.Add(s, s)
                        id = ti.ValueList.ValueListItems.IndexOf(item)
                        ' Remembers where the current contract landed so it can be reselected
                        ' after the refill. idx stays 0 if the contract is not in the list.
                        If s = _CurrentContract Then
                            idx = id
                        End If
                    End If
                Else
                    Dim id As Integer
                    Dim item As Infragistics.Win.ValueListItem = ti.ValueList.ValueListItems.Add(s, s)
                    id = ti.ValueList.ValueListItems.IndexOf(item)
                    If s = _CurrentContract Then
                        idx = id
                    End If
                End If
            Next
            ' Session hours follow the listing mode: 08:30 to 17:45 when listing ALSI names, 09:00
            ' to 12:00 otherwise.
            If reload Then
                _StartHour = 8
                _StartMinute = 30
                _EndHour = 17
                _EndMinute = 45
            Else
                _StartHour = 9
                _StartMinute = 0
                _EndHour = 12
                _EndMinute = 0
            End If
            ' The reader flag is cleared before LoadChartData so the old reader thread stops, and
            ' LoadChartData then starts a new one.
            If _Reload Then
                _Reload = False
                ti.SelectedIndex = idx
                _RunDepthQueue = False
                LoadChartData(_CurrentContract, _CurrentInterval)
            Else
                ' With no restored selection, the first contract in the list is selected.
                ti.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on whichever thread raises the broadcast. It only filters by contract and queues,
    ''' leaving bar building to the reader thread; errors go out as ChartError rather than a message
    ''' box.
    ''' </summary>
    Private Sub DepthBroadcast(ByVal dp As Depth)
        Try
            If _CurrentContract = dp.Contract Then
                _DepthQueue.Enqueue(dp)
            End If
        Catch ex As Exception
            RaiseEvent ChartError("frmGraph-DepthBroadcast: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Restarts the live feed for a freshly loaded chart. The flag is cleared and the call sleeps
    ''' one second, so a previous reader (which checks the flag every 50 ms once its queue is empty)
    ''' can exit before a new queue and new bar state replace the old ones.
    ''' </summary>
    Private Sub StartRunDepthQueue()
        _RunDepthQueue = False
        System.Threading.Thread.Sleep(1000)
        _RunDepthQueue = True
        _Busy = False
        _SuspendUpdates = False
        ' A new synchronized queue drops any ticks still queued for the previous chart.
        _DepthQueue = Queue.Synchronized(New Queue)
        ' Clearing _CurrentDate and _Open makes the next tick that BuildBar accepts open a new
        ' bar.
        _CurrentDate = Nothing
        _Open = 0

        Dim t As System.Threading.Thread
        Dim ts2 As System.Threading.ThreadStart
        ts2 = New System.Threading.ThreadStart(AddressOf RunReadDepthQueue)
        t = New System.Threading.Thread(ts2)
        ' Marked as a background thread so it does not keep the process alive, with highest
        ' priority so ticks are handled promptly.
        t.Priority = System.Threading.ThreadPriority.Highest
        t.Name = "Depth Read Thread"
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Mirrors the first half of StartRunDepthQueue: clear the flag, then give the reader a second
    ''' to notice.
    ''' </summary>
    Private Sub StopDepthQueue()
        _RunDepthQueue = False
        System.Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Reader thread body. It drains the queue, turning each record's cumulative Volume into the
    ''' volume since the previous record, and passes price, that volume and the parsed LastTime to
    ''' BuildBar. It then sleeps 50 ms and checks the run flag again.
    ''' </summary>
    Private Sub RunReadDepthQueue()
        Dim dp As Depth
        Dim V As Integer
        While _RunDepthQueue
            While _DepthQueue.Count > 0
                dp = _DepthQueue.Dequeue
                ' Per-tick volume: the first record or a contract switch counts as 1. A rise from
                ' 1200 to 1250 gives 50, and a fall or no change gives 0.
                If _LastDepth Is Nothing OrElse _LastDepth.Contract <> dp.Contract Then
                    V = 1
                ElseIf dp.Volume > _LastDepth.Volume Then
                    V = dp.Volume - _LastDepth.Volume
                Else
                    V = 0
                End If
                _LastDepth = dp
                ' With no interval chosen, the thread ends outright. This also keeps
                ' GetNextBarTime from being asked to step by 0 minutes.
                If _CurrentInterval = 0 Then
                    Exit Sub
                Else
                    BuildBar(dp.Last, V, GetPriceDate(dp.LastTime))
                End If
            End While
            System.Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Parses "H:M" into today's date at that time with seconds set to 0; extra fields such as
    ''' seconds are ignored. For example, "09:05" becomes today 09:05:00, and non-numeric parts make
    ''' the implicit conversion throw.
    ''' </summary>
    Private Function GetPriceDate(ByVal pTime As String) As DateTime
        Dim Hours As Integer
        Dim Minutes As Integer
        Dim Times() As String
        Times = pTime.Split(":")
        Hours = Times(0)
        Minutes = Times(1)
        GetPriceDate = New DateTime(DateTime.Today.Year, DateTime.Today.Month, DateTime.Today.Day, Hours, Minutes, 0)
    End Function

    ''' <summary>
    ''' Folds one tick into the live bar. Ticks before session start are ignored, and ticks more
    ''' than 50% away from the current bar's open are discarded. The first tick opens a bar, ticks
    ''' stamped before _CurrentDate update its high, low, close and volume, and the first tick at or
    ''' after _CurrentDate opens the next bar.
    ''' </summary>
    Private Sub BuildBar(ByVal Price As Double, ByVal Volume As Integer, ByVal PriceDate As DateTime)
        ' Static locals keep the running high, low and volume between calls. They are
        ' reinitialised whenever _Open is 0 or a new bar starts, so values left from an earlier
        ' chart are overwritten before use.
        Static m_High As Double
        Static m_Low As Double
        Static m_PrevClose As Double
        Static m_Volume As Integer
        Dim t As Single
        Dim st As Single
        ' Times as fractional hours: 08:15 gives 8.25 and a start of 08:30 gives 8.5, so that tick
        ' is dropped.
        t = PriceDate.Hour + (PriceDate.Minute / 60)
        st = _StartHour + (_StartMinute / 60)
        If t < st Then Exit Sub
        If _CurrentDate = Nothing Then
            _CurrentDate = GetNextBarTime(_StartHour, _StartMinute, _EndHour, _EndMinute, PriceDate)
        End If
        ' Spike filter relative to the current bar's open: with an open of 100, prices above 150
        ' or below 50 are skipped.
        If _Open <> 0 Then
            If Price > _Open * 1.5 Or Price < _Open * 0.5 Then Exit Sub
        End If
        If _Open = 0 Then
            _Open = Price
            m_High = Price
            m_Low = Price
            m_PrevClose = Price
            m_Volume = Volume
            AddNewBar(_Open, m_High, m_Low, m_PrevClose, m_Volume, _CurrentDate)
        Else
            ' Example with 5-minute bars: the bar closing at 09:05 receives ticks stamped 09:00 to
            ' 09:04, and a tick stamped 09:05 starts the bar closing at 09:10.
            If PriceDate < _CurrentDate Then
                If Price > m_High Then m_High = Price
                If Price < m_Low Then m_Low = Price
                m_Volume += Volume
                EditBar(m_High, m_Low, Price, m_Volume, _CurrentDate)
            Else
                _Open = Price
                m_High = Price
                m_Low = Price
                m_PrevClose = Price
                m_Volume = Volume
                _CurrentDate = GetNextBarTime(_StartHour, _StartMinute, _EndHour, _EndMinute, PriceDate)
                AddNewBar(_Open, m_High, m_Low, m_PrevClose, m_Volume, _CurrentDate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a new bar once the chart is free, keyed by the bar time as a Julian date. If the
    ''' chart has no record at that date (GetRecordByJDate returns -987654321), each of the five
    ''' series gets one appended value. Otherwise the existing record, for example one loaded from
    ''' history, is overwritten through EditBar.
    ''' </summary>
    Private Sub AddNewBar(ByVal O As Double, ByVal H As Double, ByVal L As Double, ByVal C As Double, ByVal V As Double, ByVal pDate As DateTime)
        Dim JDate As Double
        Dim SDate As String
        Dim rec As Integer

        ' Polls every 50 ms while the user is busy or updates are suspended, pumping messages so
        ' the UI events that clear those flags can run.
        While _Busy Or _SuspendUpdates
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While
        JDate = StockChartX1.ToJulianDate(pDate.Year, pDate.Month, pDate.Day, pDate.Hour, pDate.Minute, 0)
        SDate = StockChartX1.FromJulianDate(JDate)
        rec = StockChartX1.GetRecordByJDate(JDate)
        If rec = -987654321 Then
            StockChartX1.AppendValue(StockChartX1.Symbol & ".close", JDate, C)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".open", JDate, O)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".high", JDate, H)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".low", JDate, L)
            ' Volume is stored under its own series name, without the symbol prefix the price
            ' series use.
            StockChartX1.AppendValue("Volume", JDate, V)
            StockChartX1.Update()
        Else
            EditBar(H, L, C, V, pDate)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites close, high, low and volume of the record at pDate and leaves the stored open
    ''' unchanged. It waits on the same flags as AddNewBar.
    ''' </summary>
    Private Sub EditBar(ByVal H As Double, ByVal L As Double, ByVal PC As Double, ByVal V As Double, ByVal pDate As DateTime)
        Dim JDate As Double
        Dim SDate As String
        While _Busy Or _SuspendUpdates
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While
        JDate = StockChartX1.ToJulianDate(pDate.Year, pDate.Month, pDate.Day, pDate.Hour, pDate.Minute, 0)
        SDate = StockChartX1.FromJulianDate(JDate)
        StockChartX1.EditValue(StockChartX1.Symbol & ".close", JDate, PC)
        StockChartX1.EditValue(StockChartX1.Symbol & ".high", JDate, H)
        StockChartX1.EditValue(StockChartX1.Symbol & ".low", JDate, L)
        StockChartX1.EditValue("Volume", JDate, V)
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Returns the closing time of the bar containing pPriceDate by stepping from today's session
    ''' start in interval minutes until the time passes the price time. With start 08:30, interval 5
    ''' and price 08:42 it returns 08:45, while a price of exactly 08:45 returns 08:50. Interval 99
    ''' returns today's session end as the single daily bar's time.
    ''' </summary>
    Private Function GetNextBarTime(ByVal pStartHour As Integer, ByVal pStartMinute As Integer, ByVal pEndHour As Integer, ByVal pEndMinute As Integer, ByVal pPriceDate As DateTime) As DateTime
        If _CurrentInterval = 99 Then
            Return (New DateTime(DateTime.Today.Year, DateTime.Today.Month, DateTime.Today.Day, pEndHour, pEndMinute, 0))
        End If
        ' Built on today's date, so the step comparison relies on pPriceDate also being today,
        ' which GetPriceDate provides.
        Dim OCTM As DateTime = New DateTime(DateTime.Today.Year, DateTime.Today.Month, DateTime.Today.Day, pStartHour, pStartMinute, 0)
        Dim DT As DateTime
        DT = OCTM
        While DT <= pPriceDate
            DT = DT.AddMinutes(_CurrentInterval)
        End While
        Return (DT)
    End Function

    ''' <summary>
    ''' Appends a Graph record only if it matches both the contract and the interval on screen.
    ''' </summary>
    Private Sub GraphBroadcast(ByVal gd As Graph)
        Try
            If _CurrentInterval = gd.Interval And _CurrentContract = gd.Contract Then
                AddChartData(gd)
            End If
        Catch ex As Exception
            RaiseEvent ChartError("frmGraph-GraphBroadcast: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the chart for a contract and interval. From the second call on, it first saves the
    ''' current look and drawings to Temp.scx templates and empties the chart. It then adds a price
    ''' panel with four series and a volume panel, appends all stored bars, reapplies the templates
    ''' and restarts the live reader. Nothing happens while Objects.Graphs is not set.
    ''' </summary>
    Private Sub LoadChartData(ByVal contract As String, ByVal interval As Short)
        If Not Objects.Graphs Is Nothing Then
            ' Static flag shared by all calls: True only on the first load, when there is nothing
            ' on the chart to save or clear.
            Static reload As Boolean = True
            Dim temp As String = ""
            If Not reload Then
                temp = System.IO.Path.Combine(Application.StartupPath, "Temp.scx")

                ' Old template files are deleted first so the saves below write fresh ones.
                If File.Exists(temp & ".object") Then
                    File.Delete(temp & ".object")
                End If

                If File.Exists(temp) Then
                    File.Delete(temp)
                End If

                StockChartX1.SaveGeneralTemplate(temp)
                StockChartX1.SaveObjectTemplate(temp & ".object")
                Application.DoEvents()
            End If
            If Not reload Then
                StockChartX1.ClearAllSeries()
                StockChartX1.RemoveAllSeries()
                StockChartX1.Update()
            Else
                reload = False
            End If
            ' Series names are built from the symbol, so symbol X gives X.open, X.high, X.low and
            ' X.close. Every other method finds the price series through this same pattern.
            StockChartX1.Symbol = contract
            StockChartX1.RealTimeXLabels = True
            Dim gd As Graph

            Dim x As Short
            x = StockChartX1.AddChartPanel()
            ' Stored bars are sorted before being appended as records.
            Dim gs As Graphs = Objects.Graphs.GetGraphData(contract, interval)
            gs.Sort()
            ' All four price series take _CurrentSeriesType, so a reload keeps the style last
            ' chosen with the OHLC, Candle or HLC tools.
            StockChartX1.AddSeries(StockChartX1.Symbol & ".open", _CurrentSeriesType, x)
            StockChartX1.AddSeries(StockChartX1.Symbol & ".high", _CurrentSeriesType, x)
            StockChartX1.AddSeries(StockChartX1.Symbol & ".low", _CurrentSeriesType, x)
            StockChartX1.AddSeries(StockChartX1.Symbol & ".close", _CurrentSeriesType, x)
            StockChartX1.SeriesColor(StockChartX1.Symbol & ".close") = ColorTranslator.ToOle(Color.Lime)

            x = StockChartX1.AddChartPanel()
            StockChartX1.AddSeries("Volume", 503, x)
            StockChartX1.SeriesColor("Volume") = ColorTranslator.ToOle(Color.Blue)
            StockChartX1.SeriesWeight("Volume") = 3
            ' Panel 1's Y1 is set to 80% of the control height, for example 400 for a 500-pixel
            ' control.
            StockChartX1.PanelY1(1) = StockChartX1.Height * 0.8

            Dim jd As Double
            ' Each stored bar becomes one record. Its date is turned into a Julian date with
            ' seconds dropped, and that same key is used for all five series.
            For Each gd In gs
                With gd
                    jd = StockChartX1.ToJulianDate(.GraphDate.Year, .GraphDate.Month, .GraphDate.Day, .GraphDate.Hour, .GraphDate.Minute, 0)
                    StockChartX1.AppendValue(StockChartX1.Symbol & ".open", jd, .Open)
                    StockChartX1.AppendValue(StockChartX1.Symbol & ".high", jd, .High)
                    StockChartX1.AppendValue(StockChartX1.Symbol & ".low", jd, .Low)
                    StockChartX1.AppendValue(StockChartX1.Symbol & ".close", jd, .Close)
                    StockChartX1.AppendValue("Volume", jd, .Volume)
                End With
            Next
            ShowNewSessions()
            StockChartX1.UpColor = Color.Lime
            StockChartX1.DownColor = Color.Red
            StockChartX1.WorkspaceLeft = 100

            ' temp is set only when templates were saved above, so the first load skips this step.
            If temp <> "" Then
                StockChartX1.LoadGeneralTemplate(temp)
                StockChartX1.LoadObjectTemplate(temp & ".object")
            End If
            StockChartX1.Update()
            ' Restarting resets the live bar state, so the first tick after loading starts a bar
            ' against the freshly loaded records.
            StartRunDepthQueue()
            ' Caption such as "Chart X 5" for contract X with 5-minute bars.
            RaiseEvent CaptionChange("Chart " & _CurrentContract & " " & _CurrentInterval.ToString)
        End If
    End Sub

    Private Sub ShowNewSessions()

    End Sub

    ''' <summary>
    ''' Appends one Graph record to all five series and redraws.
    ''' </summary>
    Private Sub AddChartData(ByVal gr As Graph)
        Dim jd As Double
        With gr
            jd = StockChartX1.ToJulianDate(.GraphDate.Year, .GraphDate.Month, .GraphDate.Day, .GraphDate.Hour, .GraphDate.Minute, 0)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".open", jd, .Open)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".high", jd, .High)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".low", jd, .Low)
            StockChartX1.AppendValue(StockChartX1.Symbol & ".close", jd, .Close)
            StockChartX1.AppendValue("Volume", jd, .Volume)
        End With
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Fills the Interval combo with minutes as data values; 99 is the daily entry that
    ''' GetNextBarTime treats specially. Index 2 is the 10-minute entry. Contracts are filled last,
    ''' which may load a chart.
    ''' </summary>
    Private Sub Init()
        Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool
        ti = Me.UltraToolbarsManager1.Tools("Interval")
        ti.ValueList.ValueListItems().Clear()
        ti.ValueList.ValueListItems.Add(1, "1 Minute")
        ti.ValueList.ValueListItems.Add(5, "5 Minute")
        ti.ValueList.ValueListItems.Add(10, "10 Minute")
        ti.ValueList.ValueListItems.Add(20, "20 Minute")
        ti.ValueList.ValueListItems.Add(30, "30 Minute")
        ti.ValueList.ValueListItems.Add(60, "60 Minute")
        ti.ValueList.ValueListItems.Add(99, "Daily")
        ti.ValueList.SelectedIndex = 2
        LoadContracts()
    End Sub

    ''' <summary>
    ''' Configures the chart and toolbars for LoadSettings. The three Enum calls raise the
    ''' EnumPriceStyle, EnumIndicator and EnumSeriesEvent handlers, so the price style list and
    ''' _Indicators are filled before AddIndicator1.Init receives them. Init runs last, so contract
    ''' selection happens after the toolbars exist.
    ''' </summary>
    Private Sub SetupTools()
        StockChartX1.Dock = DockStyle.Fill

        StockChartX1.EnumPriceStyles()
        StockChartX1.EnumIndicators()
        StockChartX1.EnumSeries()

        'populate comboboxes and build the dictionary to the corresponding IDs
        'load indicators list (In the form of an ArrayList)

        AddIndicator1.Init(_Indicators)

        StockChartX1.RealTimeXLabels = True
        StockChartX1.IgnoreSeriesLengthErrors = True

        Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool
        ti = Me.UltraToolbarsManager1.Toolbars("tbMain").Tools("PriceStyle")
        ti.SelectedIndex = 0

        'Set the Backcolor box in the prop dialog box to the default background color
        Dim tc As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool
        tc = Me.UltraToolbarsManager1.Tools("BackColor")
        ' The color pickers are seeded from the chart's current colors, which InitSettings has
        ' already applied.
        tc.SelectedColor = StockChartX1.ChartBackColor

        'Set the Forecolor box in the prop dialog box to the default foreground color
        tc = Me.UltraToolbarsManager1.Tools("ForeColor")
        tc.SelectedColor = StockChartX1.ChartForeColor

        'Set the Gridcolor box in the prop dialog box to the default chart grid color
        tc = Me.UltraToolbarsManager1.Tools("GridColor")
        tc.SelectedColor = StockChartX1.Gridcolor

        'Set the UpColor box in the prop dialog box to the default Up Tick color
        tc = Me.UltraToolbarsManager1.Tools("UpTickColor")
        tc.SelectedColor = StockChartX1.UpColor

        'Set the Down Tick box in the prop dialog box to the default Down Tick color
        tc = Me.UltraToolbarsManager1.Tools("DownTickColor")
        tc.SelectedColor = StockChartX1.DownColor

        'Set the default line color box in the prop dialog box to the default line color
        tc = Me.UltraToolbarsManager1.Tools("DefaultLineColor")
        tc.SelectedColor = StockChartX1.LineColor

        ' No decimals on the price scale and a minimum Y step of 10.
        StockChartX1.ScalePrecision = 0
        StockChartX1.YScaleMinTick = 10.0#
        Init()
    End Sub

    ''' <summary>
    ''' Called once per price style during EnumPriceStyles; the style id becomes the combo item's
    ''' data value.
    ''' </summary>
    Private Sub StockChartX1_EnumPriceStyle(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumPriceStyleEvent) Handles StockChartX1.EnumPriceStyle
        Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool
        ti = Me.UltraToolbarsManager1.Tools("PriceStyle")
        ti.ValueList.ValueListItems.Add(e.priceStyleID, e.priceStyleName)
    End Sub

    ''' <summary>
    ''' Called once per indicator during EnumIndicators; each one becomes an Indicator entry in
    ''' _Indicators.
    ''' </summary>
    Private Sub StockChartX1_EnumIndicator(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumIndicatorEvent) Handles StockChartX1.EnumIndicator
        Dim newIndicator As New Indicator()

        With newIndicator
            .ID = e.indicatorID
            .Name = e.indicatorName
        End With
        _Indicators.Add(newIndicator)
    End Sub

    ''' <summary>
    ''' Right mouse down marks the chart busy so live writes wait, and remembers the panel for Reset
    ''' Y Scale. One of the dialog or drawing events clears _Busy again.
    ''' </summary>
    Private Sub StockChartX1_OnRButtonDown(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.OnRButtonDown
        _Busy = True

        _CurrentPanel = StockChartX1.CurrentPanel
    End Sub

    Private Sub StockChartX1_OnError(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_OnErrorEvent) Handles StockChartX1.OnError
    End Sub

    ''' <summary>
    ''' For price styles 0, 5, 6 and 7 every series is shown. For any other style, series whose type
    ''' differs from _CurrentSeriesType are hidden, and each enumerated series is also recorded in
    ''' _Series.
    ''' </summary>
    Private Sub StockChartX1_EnumSeriesEvent(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumSeriesEvent) Handles StockChartX1.EnumSeriesEvent
        Select Case StockChartX1.PriceStyle
            Case 0, 5, 6, 7
                StockChartX1.SeriesVisible(e.name) = True
            Case Else
                ' To display a Close Only chart - we need to make our price field (CLOSE) visible
                ' and the others invisible.
                If e.typeOfSeries <> _CurrentSeriesType Then
                    StockChartX1.SeriesVisible(e.name) = False
                End If
        End Select
        Dim newSeries As New Series()
        With newSeries
            .Name = e.name
            .Panel = e.panel
            .Type = e.typeOfSeries
        End With
        _Series.Add(newSeries)
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by tool key. Setting tools also store their value with
    ''' SaveChartSetting so GetSettings returns them, and any exception is shown in a message box.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "ShowCrosshairs"
                    StockChartX1.CrossHairs = True
                    Exit Sub
                Case "ZoomIn"
                    StockChartX1.ZoomIn(5)
                    Exit Sub
                Case "ZoomOut"
                    StockChartX1.ZoomOut(5)
                    Exit Sub
                Case "ZoomUser"
                    StockChartX1.ZoomUserDefined()
                    Exit Sub
                Case "ResetZoom"
                    StockChartX1.ResetZoom()
                    Exit Sub
                Case "Linear"
                    ' 1 and 2 are the ScaleType values behind the Linear and SemiLog tools;
                    ' InitSettings defaults to 1.
                    StockChartX1.ScaleType = 1
                    SaveChartSetting("ScaleType", StockChartX1.ScaleType)
                    Exit Sub
                Case "SemiLog"
                    StockChartX1.ScaleType = 2
                    SaveChartSetting("ScaleType", StockChartX1.ScaleType)
                    Exit Sub
                Case "AlignLeft"
                    ' 1 and 2 are the ScaleAlignment values behind AlignLeft and AlignRight;
                    ' InitSettings defaults to 2.
                    StockChartX1.ScaleAlignment = 1
                    SaveChartSetting("ScaleAlignment", StockChartX1.ScaleAlignment)
                    Exit Sub
                Case "AlignRight"
                    StockChartX1.ScaleAlignment = 2
                    SaveChartSetting("ScaleAlignment", StockChartX1.ScaleAlignment)
                    Exit Sub
                Case "PanelSeperators"
                    ' Show a horizontal seperator between each panel
                    StockChartX1.HorizontalSeparators = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    SaveChartSetting("HorizontalSeparators", StockChartX1.HorizontalSeparators)
                    Exit Sub
                Case "DisplayTitles"
                    StockChartX1.DisplayTitles = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    SaveChartSetting("DisplayTitles", StockChartX1.DisplayTitles)
                    Exit Sub
                Case "DisplayLeftClickBox"
                    StockChartX1.DisplayInfoText = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    SaveChartSetting("DisplayInfoText", StockChartX1.DisplayInfoText)
                    Exit Sub
                Case "DisplayDarvasBoxes"
                    StockChartX1.DarvasBoxes = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    StockChartX1.DarvasStopPercent = 0.01
                    StockChartX1.Update()
                    Exit Sub
                Case "PanelBorders"
                    ' Display a border around each panel
                    StockChartX1.DisplayTitleBorder = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    SaveChartSetting("DisplayTitleBorder", StockChartX1.DisplayTitleBorder)
                    Exit Sub
                Case "OHLC"
                    Dim tempSymbol As String

                    ' _Busy holds off live bar writes while the series types are being changed.
                    _Busy = True

                    tempSymbol = StockChartX1.Symbol
                    ' 500 is the type used by the OHLC tool. It is kept in _CurrentSeriesType for
                    ' later reloads and for EnumSeriesEvent.
                    _CurrentSeriesType = 500

                    ' To display an OHLC bar chart - we need to make our price fields
                    ' (OPEN,HIGH,LOW,CLOSE) visible and the Close Only line series invisible.
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".open") = _CurrentSeriesType
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".high") = _CurrentSeriesType
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".low") = _CurrentSeriesType
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".close") = _CurrentSeriesType
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".open") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".high") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".low") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".close") = True
                    ' Removes the close-only line added by the Line tool, if one exists.
                    StockChartX1.RemoveSeries(StockChartX1.Symbol & " Line")
                    StockChartX1.Update()

                    SaveChartSetting("CurrentSeriesType", CType(500, STOCKCHARTXLib.SeriesType))
                    _Busy = False

                    Exit Sub
                Case "Candle"
                    Dim tempSymbol As String
                    Dim tempenum As STOCKCHARTXLib.SeriesType

                    _Busy = True

                    tempSymbol = StockChartX1.Symbol
                    ' 501 is the Candle type, the same value InitSettings uses as its default.
                    tempenum = 501
                    _CurrentSeriesType = tempenum

                    ' To display a Candlestick - we make all 4 price fields visible
                    ' and make the Close Only line series invisible.
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".open") = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".high") = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".low") = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".close") = tempenum
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".open") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".high") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".low") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".close") = True
                    StockChartX1.RemoveSeries(StockChartX1.Symbol & " Line")
                    StockChartX1.Update()

                    SaveChartSetting("CurrentSeriesType", CType(501, STOCKCHARTXLib.SeriesType))
                    _Busy = False
                    Exit Sub
                Case "HLC"
                    Dim tempSymbol As String
                    Dim tempenum As STOCKCHARTXLib.SeriesType

                    _Busy = True

                    tempSymbol = StockChartX1.Symbol
                    ' 506 is the HLC type. The open series is hidden rather than retyped.
                    tempenum = 506
                    _CurrentSeriesType = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".high") = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".low") = tempenum
                    StockChartX1.SeriesType(StockChartX1.Symbol & ".close") = tempenum
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".open") = False
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".high") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".low") = True
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".close") = True
                    StockChartX1.RemoveSeries(StockChartX1.Symbol & " Line")
                    StockChartX1.Update()

                    SaveChartSetting("CurrentSeriesType", CType(506, STOCKCHARTXLib.SeriesType))
                    _Busy = False
                    Exit Sub
                Case "Line"
                    ' ClosePrice
                    Dim tempSymbol As String
                    _Busy = True

                    tempSymbol = StockChartX1.Symbol

                    ' Overlays an indicator series named after the symbol plus " Line", fed from
                    ' the close series, then hides all four price series. _CurrentSeriesType and
                    ' the saved setting are left unchanged.
                    StockChartX1.AddIndicatorSeries(0, StockChartX1.Symbol & " Line", 0, False)
                    StockChartX1.IndPropStr(StockChartX1.Symbol & " Line", 1) = StockChartX1.Symbol & ".close"
                    StockChartX1.IndPropInt(StockChartX1.Symbol & " Line", 2) = 1

                    ' To display a Close Only chart - we need to make our price field (CLOSE) visible
                    ' and the others invisible.
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".open") = False
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".high") = False
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".low") = False
                    StockChartX1.SeriesVisible(StockChartX1.Symbol & ".close") = False

                    StockChartX1.Update()

                    _Busy = False
                    Exit Sub
                Case "ThreeDStyle"
                    StockChartX1.ThreeDStyle = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    Exit Sub
                Case "PrintChart"
                    Exit Sub
                Case "SaveChartBitmap"
                    SaveFileDialog1.Filter = "Bitmap Files|*.bmp"
                    SaveFileDialog1.FileName = "chart.bmp"
                    Dim dr As DialogResult = SaveFileDialog1.ShowDialog()
                    If dr = DialogResult.OK Then
                        Dim fname As String = SaveFileDialog1.FileName
                        StockChartX1.SaveChartBitmap(fname)
                    End If
                    Exit Sub
                Case "SaveChart"
                    SaveFileDialog1.Filter = "Chart Files|*.scx"
                    SaveFileDialog1.FileName = "chart.scx"
                    Dim dr As DialogResult = SaveFileDialog1.ShowDialog()
                    If dr = DialogResult.OK Then
                        Dim fname As String = SaveFileDialog1.FileName
                        StockChartX1.SaveGeneralTemplate(fname)
                        StockChartX1.SaveObjectTemplate(fname & ".object")
                    End If
                    Exit Sub
                Case "LoadChart"
                    Dim dr As DialogResult = OpenFileDialog1.ShowDialog
                    ' Loads the template pair written by the SaveChart tool: the chosen file plus
                    ' the same name with .object appended. The file name is remembered in
                    ' _LastTemplate.
                    If dr = DialogResult.OK Then
                        Dim fname As String = OpenFileDialog1.FileName
                        _LastTemplate = fname
                        StockChartX1.LoadGeneralTemplate(fname)
                        StockChartX1.LoadObjectTemplate(fname & ".object")
                        StockChartX1.Update()
                    End If
                    Exit Sub
                Case "ScaleDecimals"
                    Exit Sub
                Case "SetYScale"
                    Exit Sub
                Case "ResetYScale"
                    StockChartX1.ResetYScale(_CurrentPanel)
                    Exit Sub
                Case "AddSymbolObject"
                    Exit Sub
                Case "CandleWickWidth"
                    Exit Sub
                Case "ShowWideCandles"
                    Exit Sub
                Case "AddTrendline", "AddEllipse", "AddRectangle", "AddSpeedLines", "AddGannFan", "AddFibonacciArc", "AddFibonacciFan", "AddFibonacciRetracement", "AddFibonacciTimeZone", "AddTironeLevel", "AddQuadrantLine", "AddRaffRegression", "AddErrorChannel", "SolidRectangle"
                    DrawLineStudy(e.Tool.Key)
                    Exit Sub
                Case "ScrollLeft"
                    StockChartX1.ScrollLeft(10)
                    Exit Sub
                Case "ScrollRight"
                    StockChartX1.ScrollRight(10)
                    Exit Sub
                Case "DisplayLeftClickBox"
                    StockChartX1.DisplayInfoText = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    Exit Sub
                Case "ShowXGrid"
                    StockChartX1.XGrid = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    Exit Sub
                Case "ShowYGrid"
                    StockChartX1.YGrid = CType(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
                    Exit Sub
                Case "DeleteObject"
                    ' Types 497 and 502 are removed as series, while 604, 505 and 504 are removed
                    ' as drawn objects. The name and type come from the last ItemRightClick.
                    If _SelectedObjectType = 497 Or _SelectedObjectType = 502 Then
                        StockChartX1.RemoveSeries(_SelectedObjectName)
                        StockChartX1.Update()
                    ElseIf _SelectedObjectType = 604 Or _SelectedObjectType = 604 Or _SelectedObjectType = 505 Or _SelectedObjectType = 504 Then
                        StockChartX1.RemoveObject(_SelectedObjectType, _SelectedObjectName)
                        StockChartX1.Update()
                    End If
                Case "PlaceOrder"
                    ' Sends the current contract as a NewOrder event; nothing is sent while no
                    ' contract is chosen.
                    If _CurrentContract <> "" Then
                        BroadcastEvent.SendMsg(_CurrentContract, EventID.NewOrder)
                    Else
                        Exit Sub
                    End If
                Case "SafeZone"
                    AddSafeZoneIndicator()
                Case "SuspendUpdates"
                    ' While this flag is set, AddNewBar and EditBar wait and queued ticks are not
                    ' drawn. The caption shows what the next click will do.
                    _SuspendUpdates = Not _SuspendUpdates
                    If _SuspendUpdates Then
                        e.Tool.SharedProps.Caption = "Resume Updates"
                    Else
                        e.Tool.SharedProps.Caption = "Suspend Updates"
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Starts an interactive drawing. _Busy stays True until UserDrawingComplete, HideDialog or
    ''' DialogCancel clears it, and each study gets a new GUID as its name so names do not collide.
    ''' </summary>
    Private Sub DrawLineStudy(ByVal key As String)
        _Busy = True
        Select Case key
            Case "AddTrendline"
                StockChartX1.AddUserTrendLine(Guid.NewGuid.ToString)
            Case "AddEllipse"
                StockChartX1.DrawLineStudy(0, Guid.NewGuid.ToString)
            Case "AddRectangle"
                StockChartX1.DrawLineStudy(1, Guid.NewGuid.ToString)
            Case "AddSpeedLines"
                StockChartX1.DrawLineStudy(3, Guid.NewGuid.ToString)
            Case "AddGannFan"
                StockChartX1.DrawLineStudy(4, Guid.NewGuid.ToString)
            Case "AddFibonacciArc"
                StockChartX1.DrawLineStudy(5, Guid.NewGuid.ToString)
            Case "AddFibonacciFan"
                StockChartX1.DrawLineStudy(6, Guid.NewGuid.ToString)
            Case "AddFibonacciRetracement"
                StockChartX1.DrawLineStudy(7, Guid.NewGuid.ToString)
            Case "AddFibonacciTimeZone"
                StockChartX1.DrawLineStudy(8, Guid.NewGuid.ToString)
            Case "AddTironeLevel"
                StockChartX1.DrawLineStudy(9, Guid.NewGuid.ToString)
            Case "AddQuadrantLine"
                StockChartX1.DrawLineStudy(10, Guid.NewGuid.ToString)
            Case "AddRaffRegression"
                StockChartX1.DrawLineStudy(11, Guid.NewGuid.ToString)
            Case "AddErrorChannel"
                StockChartX1.DrawLineStudy(12, Guid.NewGuid.ToString)
            Case "SolidRectangle"
                StockChartX1.DrawLineStudy(1, Guid.NewGuid.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Handles value changes of the color pickers and combos; colors and styles are applied to the
    ''' chart and stored in the settings table.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles UltraToolbarsManager1.ToolValueChanged
        Try
            Select Case e.Tool.Key
                Case "BackColor"
                    Dim clr As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = e.Tool
                    StockChartX1.ChartBackColor = clr.SelectedColor
                    SaveChartSetting("ChartBackColor", StockChartX1.ChartBackColor)
                    Exit Sub
                Case "ForeColor"
                    Dim clr As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = e.Tool
                    StockChartX1.ChartForeColor = clr.SelectedColor
                    ' Change the color of the seperator lines
                    StockChartX1.HorizontalSeparatorColor = clr.SelectedColor
                    SaveChartSetting("ChartForeColor", StockChartX1.ChartForeColor)
                    Exit Sub
                Case "SeriesColor"
                    Dim clr As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = e.Tool
                    ChangeObjectColor(clr.SelectedColor)
                    Exit Sub
                Case "GridColor"
                    Dim clr As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = e.Tool
                    StockChartX1.Gridcolor = clr.SelectedColor
                    SaveChartSetting("GridColor", StockChartX1.Gridcolor)
                    Exit Sub
                Case "PriceStyle"
                    Dim cb As Infragistics.Win.UltraWinToolbars.ComboBoxTool = e.Tool
                    ' Some price styles get parameters set before the style itself is applied; the
                    ' values are passed to the chart as they stand.
                    If cb.SelectedIndex = 1 Then
                        StockChartX1.PriceStyleParam(1) = 0
                        StockChartX1.PriceStyleParam(2) = 3
                        StockChartX1.ResetYScale(0)
                    ElseIf cb.SelectedIndex = 4 Then
                        StockChartX1.PriceStyleParam(1) = 3
                    ElseIf cb.SelectedIndex = 2 Then
                        StockChartX1.PriceStyleParam(1) = 1
                    ElseIf cb.SelectedIndex = 3 Then
                        StockChartX1.PriceStyleParam(1) = 1
                        StockChartX1.PriceStyleParam(2) = 1
                    End If
                    StockChartX1.PriceStyle = CType(cb.SelectedIndex, STOCKCHARTXLib.PriceStyle)
                    SaveChartSetting("PriceStyle", StockChartX1.PriceStyle)
                    Exit Sub
                Case "Contract"
                    ' Skipped while LoadContracts refills the list. Switching to a different
                    ' contract clears the reader flag so the old reader stops; the contract is
                    ' saved either way.
                    If Not _Reload Then
                        Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool = e.Tool
                        Dim se As Infragistics.Win.ValueListItem = ti.SelectedItem
                        If _CurrentContract <> CStr(se.DataValue) Then
                            _RunDepthQueue = False
                        End If
                        _CurrentContract = se.DataValue

                        If _CurrentInterval <> 0 Then
                            LoadChartData(_CurrentContract, _CurrentInterval)
                        End If
                    End If
                    SaveChartSetting("CurrentContract", _CurrentContract)
                    Exit Sub
                Case "Interval"
                    Dim ti As Infragistics.Win.UltraWinToolbars.ComboBoxTool = e.Tool
                    Dim se As Infragistics.Win.ValueListItem = ti.SelectedItem
                    ' Changing the interval reloads the chart if a contract is chosen, and the
                    ' interval is saved in any case.
                    _CurrentInterval = CType(se.DataValue, Short)
                    If _CurrentContract <> "" Then
                        LoadChartData(_CurrentContract, _CurrentInterval)
                    End If
                    SaveChartSetting("CurrentInterval", _CurrentInterval)
                    Exit Sub

            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an indicator chosen in AddIndicator1. Overlays go on panel 0 with the price series, and
    ''' others get a new panel. The user names it in a dialog, and Cancel leaves without adding a
    ''' series.
    ''' </summary>
    Private Sub AddIndicator1_AddIndicator(ByVal ind As Indicator) Handles AddIndicator1.AddIndicator
        Try
            Dim frmn As frmIndicatorName
            Dim Name As String
            Dim dr As DialogResult
            Dim id As Integer

            If ind.Overlay Then
                id = 0
            Else
                id = StockChartX1.AddChartPanel()
            End If
            frmn = New frmIndicatorName
            frmn.txtName.Text = "Your Indicator Name here"
            frmn.txtName.SelectAll()
            dr = frmn.ShowDialog()
            If dr = DialogResult.OK Then
                Name = frmn.txtName.Text
            Else
                Exit Sub
            End If

            StockChartX1.AddIndicatorSeries(ind.ID, Name, id, True)

            StockChartX1.Update()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the series by index and reports True when one has both this name and this type,
    ''' otherwise False.
    ''' </summary>
    Private Function ContainsIndicatorName(ByVal name As String, ByVal type As STOCKCHARTXLib.SeriesType) As String
        Dim i As Integer
        Dim j As STOCKCHARTXLib.SeriesType
        Dim n As String
        For i = 0 To StockChartX1.SeriesCount
            n = StockChartX1.SeriesName(i)
            j = StockChartX1.SeriesType(n)
            If (type = j) AndAlso name = n Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Opens TA.chm from the program folder at the topic id that AddIndicator1 passes.
    ''' </summary>
    Private Sub AddIndicator1_ShowHelp(ByVal id As Integer) Handles AddIndicator1.ShowHelp
        StockChartX1.ShowHelp(Application.StartupPath & "\TA.chm", id)
    End Sub

    ''' <summary>
    ''' Returns the name of the first indicator with this id, or Nothing when none matches.
    ''' </summary>
    Private Function GetIndicatorName(ByVal id As Integer) As String
        For Each Ind As Indicator In _Indicators
            If Ind.ID = id Then
                GetIndicatorName = Ind.Name
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Only the panel holding the close series reacts. When real-time labels are on, the close at
    ''' the last visible record is shown as the last tick.
    ''' </summary>
    Private Sub StockChartX1_PaintEvent(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_PaintEvent) Handles StockChartX1.PaintEvent
        Dim pan As Integer
        Dim p As Double

        pan = StockChartX1.GetPanelBySeriesName(StockChartX1.Symbol & ".close")
        If pan <> e.panel Then Exit Sub
        If StockChartX1.RealTimeXLabels Then
            p = StockChartX1.GetValue(StockChartX1.Symbol & ".close", StockChartX1.LastVisibleRecord)
            StockChartX1.ShowLastTick(StockChartX1.Symbol & ".close", p)
        End If
    End Sub

    ''' <summary>
    ''' HideDialog, UserDrawingComplete and DialogCancel are the events that release _Busy, while
    ''' ShowDialog sets it.
    ''' </summary>
    Private Sub StockChartX1_HideDialog(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.HideDialog
        _Busy = False
    End Sub

    Private Sub StockChartX1_UserDrawingComplete(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_UserDrawingCompleteEvent) Handles StockChartX1.UserDrawingComplete
        _Busy = False
    End Sub

    Private Sub StockChartX1_DialogCancel(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.DialogCancel
        _Busy = False
    End Sub

    Private Sub StockChartX1_ShowDialog(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.ShowDialog
        _Busy = True
    End Sub

    ''' <summary>
    ''' Remembers the right-clicked item for the DeleteObject tool.
    ''' </summary>
    Private Sub StockChartX1_ItemRightClick(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_ItemRightClickEvent) Handles StockChartX1.ItemRightClick
        _SelectedObjectName = e.name
        _SelectedObjectType = e.objectType
    End Sub

    ''' <summary>
    ''' Requests more history by sending contract, interval, start and end, in that order, as an
    ''' OpenGraph event. It then closes the popup that hosted the date picker.
    ''' </summary>
    Private Sub SelectData1_DatesSelected(ByVal StartDate As Date, ByVal EndDate As Date) Handles SelectData1.DatesSelected
        Dim l As New ArrayList
        l.Add(_CurrentContract)
        l.Add(_CurrentInterval)
        l.Add(StartDate)
        l.Add(EndDate)
        BroadcastEvent.SendMsg(l, EventID.OpenGraph)
        Dim pm As Infragistics.Win.UltraWinToolbars.PopupMenuTool = Me.UltraToolbarsManager1.Toolbars("tbMain").Tools("popPanelRightClick")
        If Not pm Is Nothing Then
            Dim pc As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = pm.Tools("SelectMoreData")
            If Not pc Is Nothing Then
                pc.ClosePopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' GetValue1 reports a value for whichever popup BeforeToolDropdown last marked.
    ''' MaxDisplayRecords is applied and saved, and the chart reloads if a contract and interval are
    ''' set; the horizontal line case only closes its popup.
    ''' </summary>
    Private Sub GetValue1_ValueSet(ByVal value As Double, ByVal type As ValueType) Handles GetValue1.ValueSet
        Select Case type
            Case ValueType.HorizontolLine
                Dim pm As Infragistics.Win.UltraWinToolbars.PopupMenuTool = Me.UltraToolbarsManager1.Toolbars("tbMain").Tools("popPanelRightClick")
                If Not pm Is Nothing Then
                    Dim pc As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = pm.Tools("PopAddHorizontolLine")
                    If Not pc Is Nothing Then
                        pc.ClosePopup()
                    End If
                End If
                Exit Sub
            Case ValueType.MaxDisplayRecords
                StockChartX1.MaxDisplayRecords = value
                StockChartX1.Update()
                SaveChartSetting("MaxDisplayRecords", StockChartX1.MaxDisplayRecords)
                If _CurrentInterval <> 0 And _CurrentContract <> "" Then
                    LoadChartData(_CurrentContract, _CurrentInterval)
                End If
                Dim pm As Infragistics.Win.UltraWinToolbars.PopupMenuTool = Me.UltraToolbarsManager1.Toolbars("tbMain").Tools("MaxDisplayRecords")
                If Not pm Is Nothing Then
                    Dim pc As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = pm.Tools("MaxDisplayRecords")
                    If Not pc Is Nothing Then
                        pc.ClosePopup()
                    End If
                End If
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Tells GetValue1 which popup it serves before the popup opens, so ValueSet can route the
    ''' value.
    ''' </summary>
    Private Sub UltraToolbarsManager1_BeforeToolDropdown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs) Handles UltraToolbarsManager1.BeforeToolDropdown
        If e.Tool.Key = "PopAddHorizontolLine" Then
            GetValue1.Type = ValueType.HorizontolLine
        ElseIf e.Tool.Key = "MaxDisplayRecords" Then
            GetValue1.Type = ValueType.MaxDisplayRecords
        End If
    End Sub

    ''' <summary>
    ''' Writes a chart settings file. Two chart templates go beside fname (.general and .object),
    ''' and fname itself holds a binary-serialized hashtable with their paths and the series type.
    ''' The file name is then stored as the Template setting.
    ''' </summary>
    Private Sub SaveChart(ByVal fname As String)
        If _Settings Is Nothing Then
            _Settings = New Hashtable
        End If
        _Settings("GeneralTemplate") = fname & ".general"
        _Settings("ObjectTemplate") = fname & ".object"
        _Settings("ChartType") = _CurrentSeriesType
        StockChartX1.SaveGeneralTemplate(fname & ".general")
        StockChartX1.SaveObjectTemplate(fname & ".object")
        Dim bf As BinaryFormatter
        ' FileMode.Create overwrites an existing file of the same name.
        Dim fs As New FileStream(fname, FileMode.Create)
        bf = New BinaryFormatter
        bf.TypeFormat = Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
        bf.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        bf.Serialize(fs, _Settings)
        fs.Close()
        SaveChartSetting("Template", fname)
    End Sub

    ''' <summary>
    ''' Reads a file written by SaveChart, deserializing through ChartSettingsBinder; the stream is
    ''' closed even when deserialization throws. The templates loaded are the paths stored inside
    ''' the file, not paths rebuilt from fname.
    ''' </summary>
    Private Sub LoadChart(ByVal fname As String)
        Dim bf As New BinaryFormatter
        bf.Binder = New ChartSettingsBinder
        Dim ht As Hashtable
        Dim fs As New FileStream(fname, FileMode.Open)
        Try
            ht = bf.Deserialize(fs)
        Finally
            fs.Close()
        End Try
        StockChartX1.LoadGeneralTemplate(ht("GeneralTemplate"))
        StockChartX1.LoadObjectTemplate(ht("ObjectTemplate"))
        StockChartX1.Update()
        SaveChartSetting("Template", fname)
    End Sub

    ' Only the types a saved chart settings file contains may be read back.
    Private Class ChartSettingsBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Resolves by full type name only, without checking the assembly name. Any type other than
        ''' these four throws and aborts the read.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(Hashtable).FullName Then Return GetType(Hashtable)
            If typeName = GetType(String).FullName Then Return GetType(String)
            If typeName = GetType(Object()).FullName Then Return GetType(Object())
            If typeName = GetType(STOCKCHARTXLib.SeriesType).FullName Then Return GetType(STOCKCHARTXLib.SeriesType)
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in chart file: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Searches from _CurrentRuleRecord for a crossover between the close series and the series
    ''' named EXPONENTIAL MOVING AVERAGE 3. A result of -987654321 means none was found; otherwise
    ''' the close at that record is compared with the one before it.
    ''' </summary>
    Private Sub ApplyRules()
        Dim r As Integer

        r = StockChartX1.CrossOverRecord(_CurrentRuleRecord, StockChartX1.Symbol & ".close", "EXPONENTIAL MOVING AVERAGE 3")
        If r <> -987654321 Then
            Dim E1 As Double
            Dim Ep1 As Double

            E1 = StockChartX1.GetValue(StockChartX1.Symbol & ".close", r)
            Ep1 = StockChartX1.GetValue(StockChartX1.Symbol & ".close", r - 1)
            If E1 > Ep1 Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends contract, start and end, in that order, as a CalculateRule event.
    ''' </summary>
    Private Sub SelectData2_DatesSelected(ByVal StartDate As Date, ByVal EndDate As Date) Handles SelectData2.DatesSelected
        Dim l As New ArrayList
        l.Add(_CurrentContract)
        l.Add(StartDate)
        l.Add(EndDate)
        BroadcastEvent.SendMsg(l, EventID.CalculateRule)
    End Sub

    ''' <summary>
    ''' Adds a Safe Zone custom indicator (id 63) on panel 0, numbered after any existing ones, so
    ''' with two already present the new one is named "Safe Zone 3". Its values are computed here
    ''' from the high series with lookback 10, coefficient 2 and same 3, then handed to the chart.
    ''' </summary>
    Private Sub AddSafeZoneIndicator()
        Try
            Dim chartPanel As Long
            Dim Indicator As Long
            Dim indName As String
            Dim count As Long
            chartPanel = StockChartX1.AddChartPanel
            Indicator = 63 'custom indicator
            indName = "Safe Zone"
            count = StockChartX1.GetIndicatorCountByType(Indicator) + 1
            If count > 1 Then
                indName = indName & " " & count
            End If
            StockChartX1.AddIndicatorSeries(Indicator, indName, 0, True)
            'Get the high prices, and do the custom calc.
            StockChartX1.AddCustomIndDlgIndPropInt(indName, 9, 10)
            StockChartX1.AddCustomIndDlgIndPropInt(indName, 25, 2)
            StockChartX1.AddCustomIndDlgIndPropInt(indName, 9, 3)
            ' The input that CustomIndicatorNeedData reads when the series is computed again.
            StockChartX1.IndPropStr(indName, 1) = StockChartX1.Symbol & ".HIGH"
            ' The series name passed must contain uppercase HIGH, since
            ' GetSafeZoneIndicatorAllValues matches it case-sensitively.
            Dim arr() As Double = GetSafeZoneIndicatorAllValues(StockChartX1.Symbol & ".HIGH", 10, 2, 3)
            StockChartX1.SetCustomIndicatorData(indName, arr, False)
            StockChartX1.Update()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Computes a stop level for each record from highs or lows. Penetration is how far a value
    ''' moved beyond the previous one (up for highs, down for lows), averaged over the nonzero moves
    ''' in the last lookback records. The average times coff is added to the high or subtracted from
    ''' the low. The lowest of the latest same + 1 levels is kept for highs and the highest for
    ''' lows, and the first lookback − 1 records get -987654321.
    ''' </summary>
    Private Function GetSafeZoneIndicatorAllValues(ByVal type As String, ByVal lookback As Integer, ByVal coff As Integer, ByVal same As Integer) As Double()
        Dim tes() As Double
        Dim sig() As Integer
        Dim count As Integer = StockChartX1.RecordCount
        ' RecordCount must be at least 1, because element 0 is written before the loop.
        ReDim tes(count - 1)
        ReDim sig(count - 1)
        tes(0) = 0
        sig(0) = 0
        Dim input As String
        Dim prevval As Double = 0
        Dim num As Double = 0
        Dim test() As Double
        Dim returnval() As Double
        ReDim test(count - 1)
        ReDim returnval(count - 1)
        Dim inputtype As Byte
        ' The match is case-sensitive and LOW is checked first. A name with neither leaves
        ' inputtype at 0, which means lows.
        If type.IndexOf("LOW") >= 0 Then
            inputtype = 0
        ElseIf type.IndexOf("HIGH") >= 0 Then
            inputtype = 1
        End If
        Dim i As Integer
        Dim j As Integer
        Dim sum As Double = 0
        Dim val As Double
        Dim lookbackcount As Integer = 0
        For i = 0 To count - 1
            If inputtype = 0 Then
                input = "low"
            Else
                input = "high"
            End If
            ' Chart records are read at i + 1 while the arrays use index i.
            num = StockChartX1.GetValue(StockChartX1.Symbol & "." & input, i + 1)
            ' The first record has no previous value (prevval is 0), so its penetration stays 0.
            If prevval <> 0 Then
                If inputtype = 0 Then
                    If num < prevval Then
                        tes(i) = prevval - num
                        sig(i) = 1
                    Else
                        sig(i) = 0
                        tes(i) = 0
                    End If
                ElseIf inputtype = 1 Then
                    If num > prevval Then
                        tes(i) = num - prevval
                        sig(i) = 1
                    Else
                        sig(i) = 0
                        tes(i) = 0
                    End If
                End If
            End If
            ' Example with lookback 10: indexes 0 to 8 hold -987654321, and the first computed
            ' value is at index 9.
            If i < lookback - 1 Then
                returnval(i) = -987654321
            Else
                ' Example: if 4 of the last 10 highs each rose by 5, sum 20 over count 4 gives an
                ' average of 5. With coff 2, the level is that high plus 10, so 1000 becomes 1010.
                For j = 0 To lookback - 1
                    sum = sum + tes(i - j)
                    lookbackcount = lookbackcount + sig(i - j)
                Next
                ' With no moves in the window, the divisor becomes 1, so the average is 0 and the
                ' level equals the value itself.
                If lookbackcount = 0 Then
                    lookbackcount = 1
                End If
                If inputtype = 0 Then
                    test(i) = StockChartX1.GetValue(StockChartX1.Symbol & "." & input, i + 1) - (coff * (sum / lookbackcount))
                Else
                    test(i) = StockChartX1.GetValue(StockChartX1.Symbol & "." & input, i + 1) + (coff * (sum / lookbackcount))
                End If
                val = 0
                If inputtype = 0 Then
                    val = Double.MinValue
                    ' same + 1 values are compared, reaching back to i − same, so same must not
                    ' exceed lookback − 1 or the index drops below 0.
                    For j = 0 To same
                        If test(i - j) > val Then
                            val = test(i - j)
                        End If
                    Next
                Else
                    ' Zero entries are skipped in the minimum, so if all of them are zero the
                    ' result stays Double.MaxValue.
                    val = Double.MaxValue
                    For j = 0 To same
                        If test(i - j) <> 0 Then
                            If test(i - j) < val Then
                                val = test(i - j)
                            End If
                        End If
                    Next
                End If
                returnval(i) = val
                ' The window totals are reset here because they are declared outside the loop.
                sum = 0
                lookbackcount = 0
            End If
            prevval = num
        Next
        Return returnval
    End Function

    ''' <summary>
    ''' Recomputes a Safe Zone series when the chart asks for data and its first value is still
    ''' -987654321. Input, lookback, coefficient and same are read from indicator properties 1 to 4.
    ''' The name test also matches numbered names such as "Safe Zone 2".
    ''' </summary>
    Private Sub StockChartX1_CustomIndicatorNeedData(ByVal sender As Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_CustomIndicatorNeedDataEvent) Handles StockChartX1.CustomIndicatorNeedData
        Try
            If e.indicatorName.IndexOf("Safe Zone") >= 0 Then
                If StockChartX1.GetValue(e.indicatorName, 0) = -987654321 Then
                    Dim input As String = StockChartX1.IndPropStr(e.indicatorName, 1)
                    Dim lookback As Integer = StockChartX1.IndPropInt(e.indicatorName, 2)
                    Dim coff As Integer = StockChartX1.IndPropInt(e.indicatorName, 3)
                    Dim same As Integer = StockChartX1.IndPropInt(e.indicatorName, 4)
                    Dim arr() As Double = Me.GetSafeZoneIndicatorAllValues(input, lookback, coff, same)
                    StockChartX1.SetCustomIndicatorData(e.indicatorName, arr, False)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub StockChartX1_OnLButtonUp(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.OnLButtonUp
    End Sub

    Private Sub StockChartX1_OnLButtonDown(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.OnLButtonDown
    End Sub

    Private Sub StockChartX1_OnRButtonUp(ByVal sender As Object, ByVal e As EventArgs) Handles StockChartX1.OnRButtonUp
    End Sub

    ''' <summary>
    ''' Recolors the selected series and does nothing when no item is selected. RGB packs the three
    ''' channels into the value SeriesColor takes.
    ''' </summary>
    Private Sub ChangeObjectColor(ByVal color As Color)
        If StockChartX1.SelectedKey <> "" Then
            StockChartX1.SeriesColor(StockChartX1.SelectedKey) = RGB(color.R, color.G, color.B)
        End If
    End Sub

    ''' <summary>
    ''' Applies each stored setting to the chart, or applies and stores a default when it is
    ''' missing. After this call, every key below except Template, CurrentContract and
    ''' CurrentInterval is present in the table.
    ''' </summary>
    Private Sub InitSettings()
        ' = Nothing on an Object compares with the default of the stored value's type, so a stored
        ' 0 or empty string counts as missing; a stored PriceStyle of 0 is therefore rewritten
        ' with the same default 0. The color and Boolean settings use Is Nothing, so a stored
        ' False is kept.
        If Not GetChartSetting("Template") = Nothing Then
            _LastTemplate = GetChartSetting("Template")
        End If

        If Not GetChartSetting("ScaleType") = Nothing Then
            StockChartX1.ScaleType = CType(GetChartSetting("ScaleType"), STOCKCHARTXLib.ScaleType)
        Else
            StockChartX1.ScaleType = 1
            SaveChartSetting("ScaleType", StockChartX1.ScaleType)
        End If
        If Not GetChartSetting("ScaleAlignment") = Nothing Then
            StockChartX1.ScaleAlignment = CType(GetChartSetting("ScaleAlignment"), Integer)
        Else
            StockChartX1.ScaleAlignment = 2
            SaveChartSetting("ScaleAlignment", StockChartX1.ScaleAlignment)
        End If
        If Not GetChartSetting("HorizontalSeparators") Is Nothing Then
            StockChartX1.HorizontalSeparators = CType(GetChartSetting("HorizontalSeparators"), Boolean)
        Else
            StockChartX1.HorizontalSeparators = True
            SaveChartSetting("HorizontalSeparators", StockChartX1.HorizontalSeparators)
        End If
        If Not GetChartSetting("DisplayTitles") Is Nothing Then
            StockChartX1.DisplayTitles = CType(GetChartSetting("DisplayTitles"), Boolean)
        Else
            StockChartX1.DisplayTitles = True
            SaveChartSetting("DisplayTitles", StockChartX1.DisplayTitles)
        End If
        If Not GetChartSetting("DisplayInfoText") Is Nothing Then
            StockChartX1.DisplayInfoText = CType(GetChartSetting("DisplayInfoText"), Boolean)
        Else
            StockChartX1.DisplayInfoText = True
            SaveChartSetting("DisplayInfoText", StockChartX1.DisplayInfoText)
        End If
        If Not GetChartSetting("DisplayTitleBorder") Is Nothing Then
            StockChartX1.DisplayTitleBorder = CType(GetChartSetting("DisplayTitleBorder"), Boolean)
        Else
            StockChartX1.DisplayTitleBorder = True
            SaveChartSetting("DisplayTitleBorder", StockChartX1.DisplayTitleBorder)
        End If
        If Not GetChartSetting("ChartBackColor") Is Nothing Then
            StockChartX1.ChartBackColor = CType(GetChartSetting("ChartBackColor"), Color)
        Else
            StockChartX1.ChartBackColor = Color.Black
            SaveChartSetting("ChartBackColor", StockChartX1.ChartBackColor)
        End If
        If Not GetChartSetting("ChartForeColor") Is Nothing Then
            StockChartX1.ChartForeColor = CType(GetChartSetting("ChartForeColor"), Color)
        Else
            StockChartX1.ChartForeColor = Color.White
            SaveChartSetting("ChartForeColor", StockChartX1.ChartForeColor)
        End If
        If Not GetChartSetting("GridColor") Is Nothing Then
            StockChartX1.Gridcolor = CType(GetChartSetting("GridColor"), Color)
        Else
            StockChartX1.Gridcolor = Color.White
            SaveChartSetting("GridColor", StockChartX1.Gridcolor)
        End If
        If Not GetChartSetting("PriceStyle") = Nothing Then
            StockChartX1.PriceStyle = CType(GetChartSetting("PriceStyle"), STOCKCHARTXLib.PriceStyle)
        Else
            StockChartX1.PriceStyle = 0
            SaveChartSetting("PriceStyle", StockChartX1.PriceStyle)
        End If


        If Not GetChartSetting("CurrentContract") = Nothing Then
            _CurrentContract = GetChartSetting("CurrentContract")
        End If
        ' A stored interval of 0 counts as missing here, so _CurrentInterval keeps its current
        ' value.
        If Not GetChartSetting("CurrentInterval") = Nothing Then
            _CurrentInterval = GetChartSetting("CurrentInterval")
        End If
        If Not GetChartSetting("MaxDisplayRecords") = Nothing Then
            StockChartX1.MaxDisplayRecords = GetChartSetting("MaxDisplayRecords")
        Else
            ' Default of 75 displayed records when none is stored.
            StockChartX1.MaxDisplayRecords = 75
            SaveChartSetting("MaxDisplayRecords", StockChartX1.MaxDisplayRecords)
        End If

        If Not GetChartSetting("CurrentSeriesType") = Nothing Then
            _CurrentSeriesType = CType(GetChartSetting("CurrentSeriesType"), STOCKCHARTXLib.SeriesType)
        Else
            _CurrentSeriesType = 501
            SaveChartSetting("CurrentSeriesType", _CurrentSeriesType)
        End If
    End Sub

    ''' <summary>
    ''' Adds or replaces a key; values are kept as the objects given, for example Color values for
    ''' the colors.
    ''' </summary>
    Private Sub SaveChartSetting(ByVal name As String, ByVal value As Object)
        If _ChartSettings.ContainsKey(name) Then
            _ChartSettings(name) = value
        Else
            _ChartSettings.Add(name, value)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing key, which InitSettings treats as not set.
    ''' </summary>
    Private Function GetChartSetting(ByVal name As String) As Object
        If _ChartSettings.ContainsKey(name) Then
            Return _ChartSettings(name)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Entry point the host calls with a previously returned table, or Nothing to start a new one.
    ''' In this class SetupTools and Init, and so contract loading, are reached only from here.
    ''' Settings are applied before the toolbars are built, so LoadContracts sees the restored
    ''' contract and interval and reloads that chart.
    ''' </summary>
    Public Sub LoadSettings(ByVal ht As Hashtable)
        _ChartSettings = ht
        If _ChartSettings Is Nothing Then
            _ChartSettings = New Hashtable
        End If
        InitSettings()
        SetupTools()
    End Sub

    ''' <summary>
    ''' Returns the live table rather than a copy, so later setting changes show up in it.
    ''' </summary>
    Public Function GetSettings() As Hashtable
        Return _ChartSettings
    End Function
End Class
