' Stand-in for the outside StockChartX ActiveX chart (AxSTOCKCHARTXLib, STOCKCHARTXLib): only the
' members the Chart calls. It keeps the series the code appends, record by record, and draws each
' panel's visible series plainly, as a line or as bars; it computes no indicators beyond a simple
' moving average of another series, and custom indicators draw the values they are given. The user
' draws a line study with the mouse, plainly, as a line or the box of an ellipse or rectangle.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace STOCKCHARTXLib

    Public Enum SeriesType
        Candle = 500
        Bar = 501
        Volume = 503
        Line = 506
        Indicator = 600
    End Enum

    Public Enum ObjectType
        Series = 497
        Text = 502
        TrendLine = 504
        Study = 505
        Line = 604
    End Enum

    Public Enum PriceStyle
        Standard = 0
    End Enum

    Public Enum ScaleType
        Linear = 1
        Semilog = 2
    End Enum

End Namespace

Namespace AxSTOCKCHARTXLib

    Public Class _DStockChartXEvents_CustomIndicatorNeedDataEvent
        Public indicatorName As String
    End Class

    Public Class _DStockChartXEvents_EnumIndicatorEvent
        Public indicatorID As Integer
        Public indicatorName As String
    End Class

    Public Class _DStockChartXEvents_EnumPriceStyleEvent
        Public priceStyleID As Integer
        Public priceStyleName As String
    End Class

    Public Class _DStockChartXEvents_EnumSeriesEvent
        Public name As String
        Public panel As Integer
        Public typeOfSeries As STOCKCHARTXLib.SeriesType
    End Class

    Public Class _DStockChartXEvents_ItemRightClickEvent
        Public name As String
        Public objectType As STOCKCHARTXLib.ObjectType
    End Class

    Public Class _DStockChartXEvents_OnErrorEvent
        Public description As String
    End Class

    Public Class _DStockChartXEvents_PaintEvent
        Public panel As Integer
    End Class

    Public Class _DStockChartXEvents_UserDrawingCompleteEvent
        Public name As String
    End Class

    Public Class AxStockChartX
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>No record, or no value.</summary>
        Public Const NullValue As Double = -987654321

        <Serializable()> Private Class SeriesData
            Public Name As String
            Public Type As Integer
            Public Panel As Integer
            Public Color As Integer = ColorTranslator.ToOle(System.Drawing.Color.White)
            Public Weight As Integer = 1
            Public Visible As Boolean = True
            Public Indicator As Integer = -1
            Public PropStr As New Dictionary(Of Integer, String)
            Public PropInt As New Dictionary(Of Integer, Integer)
            Public Values As New Dictionary(Of Double, Double)
        End Class

        ''' <summary>A line study the user drew: its study number (-1 for a trendline) and the two points.</summary>
        <Serializable()> Private Class Study
            Public Name As String
            Public Kind As Integer
            Public From As Point
            Public [To] As Point
        End Class

        ''' <summary>What a general template keeps of the chart's look, beside its indicators.</summary>
        Private Shared ReadOnly LookProperties() As String = {"ChartBackColor", "ChartForeColor", "Gridcolor", "UpColor", "DownColor", "LineColor", "HorizontalSeparatorColor",
            "CrossHairs", "DarvasBoxes", "DarvasStopPercent", "DisplayInfoText", "DisplayTitleBorder", "DisplayTitles", "HorizontalSeparators", "PriceStyle", "ScaleAlignment", "ScaleType", "ThreeDStyle", "XGrid", "YGrid"}

        Private ReadOnly _series As New List(Of SeriesData)
        Private ReadOnly _studies As New List(Of Study)
        ''' <summary>The study the user is drawing: set by AddUserTrendLine or DrawLineStudy, done at the mouse's release.</summary>
        Private _drawing As Study
        Private ReadOnly _records As New List(Of Double)
        Private ReadOnly _priceStyleParams As New Dictionary(Of Integer, Double)
        Private ReadOnly _panelY1 As New Dictionary(Of Integer, Integer)
        Private _panels As Integer
        Private _lastTick As Double = NullValue

        Public Event CustomIndicatorNeedData(ByVal sender As Object, ByVal e As _DStockChartXEvents_CustomIndicatorNeedDataEvent)
        Public Event EnumIndicator(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumIndicatorEvent)
        Public Event EnumPriceStyle(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumPriceStyleEvent)
        Public Event EnumSeriesEvent(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumSeriesEvent)
        Public Event ItemRightClick(ByVal sender As Object, ByVal e As _DStockChartXEvents_ItemRightClickEvent)
        Public Event OnError(ByVal sender As Object, ByVal e As _DStockChartXEvents_OnErrorEvent)
        Public Event PaintEvent(ByVal sender As Object, ByVal e As _DStockChartXEvents_PaintEvent)
        Public Event UserDrawingComplete(ByVal sender As Object, ByVal e As _DStockChartXEvents_UserDrawingCompleteEvent)
        Public Event DialogCancel(ByVal sender As Object, ByVal e As EventArgs)
        Public Event HideDialog(ByVal sender As Object, ByVal e As EventArgs)
        Public Shadows Event ShowDialog(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnLButtonDown(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnLButtonUp(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnRButtonDown(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnRButtonUp(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        End Sub

#Region " Properties "

        Public Property ContainingControl As ContainerControl
        Public Property OcxState As AxHost.State
        Public Property Symbol As String = ""
        Public Property ChartBackColor As Color = Color.Black
        Public Property ChartForeColor As Color = Color.White
        Public Property Gridcolor As Color = Color.DimGray
        Public Property UpColor As Color = Color.Lime
        Public Property DownColor As Color = Color.Red
        Public Property LineColor As Color = Color.White
        Public Property HorizontalSeparatorColor As Color = Color.White
        Public Property CrossHairs As Boolean
        Public Property DarvasBoxes As Boolean
        Public Property DisplayInfoText As Boolean
        Public Property DisplayTitleBorder As Boolean
        Public Property DisplayTitles As Boolean = True
        Public Property HorizontalSeparators As Boolean = True
        Public Property IgnoreSeriesLengthErrors As Boolean
        Public Property RealTimeXLabels As Boolean
        Public Property ThreeDStyle As Boolean
        Public Property XGrid As Boolean = True
        Public Property YGrid As Boolean = True
        Public Property DarvasStopPercent As Double
        Public Property MaxDisplayRecords As Integer
        Public Property WorkspaceLeft As Integer
        Public Property YScaleMinTick As Double
        Public Property ScaleAlignment As Integer
        Public Property ScalePrecision As Integer
        Public Property PriceStyle As STOCKCHARTXLib.PriceStyle
        Public Property ScaleType As STOCKCHARTXLib.ScaleType = STOCKCHARTXLib.ScaleType.Linear
        Public Property CurrentPanel As Integer
        Public Property SelectedKey As String = ""

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _records.Count
            End Get
        End Property

        Public ReadOnly Property LastVisibleRecord As Integer
            Get
                Return _records.Count
            End Get
        End Property

        Public ReadOnly Property SeriesCount As Integer
            Get
                Return _series.Count
            End Get
        End Property

        Private Function Find(ByVal name As String) As SeriesData
            Return _series.Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Property SeriesColor(ByVal name As String) As Integer
            Get
                Return Find(name).Color
            End Get
            Set(ByVal value As Integer)
                Find(name).Color = value
            End Set
        End Property

        Public Property SeriesType(ByVal name As String) As STOCKCHARTXLib.SeriesType
            Get
                Dim s As SeriesData = Find(name)
                Return CType(If(s Is Nothing, 0, s.Type), STOCKCHARTXLib.SeriesType)
            End Get
            Set(ByVal value As STOCKCHARTXLib.SeriesType)
                Find(name).Type = value
            End Set
        End Property

        Public Property SeriesVisible(ByVal name As String) As Boolean
            Get
                Return Find(name).Visible
            End Get
            Set(ByVal value As Boolean)
                Dim s As SeriesData = Find(name)
                If Not s Is Nothing Then s.Visible = value
            End Set
        End Property

        Public Property SeriesWeight(ByVal name As String) As Integer
            Get
                Return Find(name).Weight
            End Get
            Set(ByVal value As Integer)
                Find(name).Weight = value
            End Set
        End Property

        Public ReadOnly Property SeriesName(ByVal index As Integer) As String
            Get
                Return If(index < _series.Count, _series(index).Name, "")
            End Get
        End Property

        Public Property IndPropInt(ByVal name As String, ByVal index As Integer) As Integer
            Get
                Dim v As Integer
                Find(name).PropInt.TryGetValue(index, v)
                Return v
            End Get
            Set(ByVal value As Integer)
                Find(name).PropInt(index) = value
            End Set
        End Property

        Public Property IndPropStr(ByVal name As String, ByVal index As Integer) As String
            Get
                Dim v As String = ""
                Find(name).PropStr.TryGetValue(index, v)
                Return v
            End Get
            Set(ByVal value As String)
                Find(name).PropStr(index) = value
            End Set
        End Property

        Public Property PanelY1(ByVal panel As Integer) As Integer
            Get
                Dim v As Integer
                _panelY1.TryGetValue(panel, v)
                Return v
            End Get
            Set(ByVal value As Integer)
                _panelY1(panel) = value
            End Set
        End Property

        Public Property PriceStyleParam(ByVal index As Integer) As Double
            Get
                Dim v As Double
                _priceStyleParams.TryGetValue(index, v)
                Return v
            End Get
            Set(ByVal value As Double)
                _priceStyleParams(index) = value
            End Set
        End Property

#End Region

#Region " Series and values "

        Public Function AddChartPanel() As Short
            _panels += 1
            Return CShort(_panels - 1)
        End Function

        Public Sub AddSeries(ByVal name As String, ByVal type As STOCKCHARTXLib.SeriesType, ByVal panel As Integer)
            _series.Add(New SeriesData With {.Name = name, .Type = type, .Panel = panel})
        End Sub

        ''' <summary>Indicator 0 is a simple moving average of IndPropStr(1) over IndPropInt(2) records; with no dialog for the user's
        ''' parameters, they start at the symbol's close over two records.</summary>
        Public Sub AddIndicatorSeries(ByVal indicatorType As Integer, ByVal name As String, ByVal panel As Integer, ByVal userParams As Boolean)
            Dim s As New SeriesData With {.Name = name, .Type = STOCKCHARTXLib.SeriesType.Indicator, .Panel = panel, .Indicator = indicatorType}
            If indicatorType = 0 Then s.PropStr(1) = Symbol & ".close" : s.PropInt(2) = 2
            _series.Add(s)
        End Sub

        Public Sub AddCustomIndDlgIndPropInt(ByVal name As String, ByVal kind As Integer, ByVal value As Integer)
            Dim s As SeriesData = Find(name)
            s.PropInt(s.PropInt.Count + 2) = value
        End Sub

        Public Sub SetCustomIndicatorData(ByVal name As String, ByVal data() As Double, ByVal userData As Boolean)
            Dim s As SeriesData = Find(name)
            s.Values.Clear()
            For i As Integer = 0 To Math.Min(data.Length, _records.Count) - 1
                s.Values(_records(i)) = data(i)
            Next
        End Sub

        Public Function GetIndicatorCountByType(ByVal indicatorType As Integer) As Integer
            Return _series.FindAll(Function(s) s.Indicator = indicatorType).Count
        End Function

        Public Function GetPanelBySeriesName(ByVal name As String) As Integer
            Dim s As SeriesData = Find(name)
            Return If(s Is Nothing, -1, s.Panel)
        End Function

        Public Sub AppendValue(ByVal name As String, ByVal jdate As Double, ByVal value As Double)
            SyncLock _series
                Dim s As SeriesData = Find(name)
                If s Is Nothing Then Exit Sub
                If Not _records.Contains(jdate) Then
                    Dim i As Integer = _records.BinarySearch(jdate)
                    _records.Insert(Not i, jdate)
                End If
                s.Values(jdate) = value
            End SyncLock
        End Sub

        Public Sub EditValue(ByVal name As String, ByVal jdate As Double, ByVal value As Double)
            SyncLock _series
                Dim s As SeriesData = Find(name)
                If Not s Is Nothing AndAlso s.Values.ContainsKey(jdate) Then s.Values(jdate) = value
            End SyncLock
        End Sub

        ''' <summary>The value of a series at a 1-based record, or NullValue.</summary>
        Public Function GetValue(ByVal name As String, ByVal record As Integer) As Double
            Dim s As SeriesData = Find(name)
            If s Is Nothing OrElse record < 1 OrElse record > _records.Count Then Return NullValue
            Dim v As Double
            If s.Indicator = 0 Then
                Return MovingAverage(s, record)
            ElseIf s.Values.TryGetValue(_records(record - 1), v) Then
                Return v
            End If
            Return NullValue
        End Function

        Private Function MovingAverage(ByVal s As SeriesData, ByVal record As Integer) As Double
            Dim period As Integer = Math.Max(1, IndPropInt(s.Name, 2))
            Dim source As String = IndPropStr(s.Name, 1)
            If record < period Then Return NullValue
            Dim sum As Double
            For r As Integer = record - period + 1 To record
                Dim v As Double = GetValue(source, r)
                If v = NullValue Then Return NullValue
                sum += v
            Next
            Return sum / period
        End Function

        Public Function GetRecordByJDate(ByVal jdate As Double) As Integer
            Dim i As Integer = _records.IndexOf(jdate)
            Return If(i < 0, CInt(NullValue), i + 1)
        End Function

        ''' <summary>The last record, from start on, where series 1 crosses series 2, or NullValue.</summary>
        Public Function CrossOverRecord(ByVal start As Integer, ByVal series1 As String, ByVal series2 As String) As Integer
            Dim found As Integer = CInt(NullValue)
            For r As Integer = Math.Max(2, start) To _records.Count
                Dim a0 As Double = GetValue(series1, r - 1), a1 As Double = GetValue(series1, r)
                Dim b0 As Double = GetValue(series2, r - 1), b1 As Double = GetValue(series2, r)
                If a0 = NullValue OrElse a1 = NullValue OrElse b0 = NullValue OrElse b1 = NullValue Then Continue For
                If Math.Sign(a0 - b0) <> Math.Sign(a1 - b1) Then found = r
            Next
            Return found
        End Function

        Public Sub ClearAllSeries()
            SyncLock _series
                For Each s As SeriesData In _series
                    s.Values.Clear()
                Next
                _records.Clear()
            End SyncLock
        End Sub

        Public Sub RemoveAllSeries()
            SyncLock _series
                _series.Clear()
                _records.Clear()
                _panels = 0
            End SyncLock
        End Sub

        Public Sub RemoveSeries(ByVal name As String)
            _series.Remove(Find(name))
        End Sub

        Public Sub RemoveObject(ByVal type As STOCKCHARTXLib.ObjectType, ByVal name As String)
            _series.Remove(Find(name))
            _studies.RemoveAll(Function(s) s.Name = name)
        End Sub

        Public Function ToJulianDate(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal hour As Integer, ByVal minute As Integer, ByVal second As Integer) As Double
            Return New Date(year, month, day, hour, minute, second).ToOADate() + 2415018.5
        End Function

        Public Function FromJulianDate(ByVal jdate As Double) As String
            Return Date.FromOADate(jdate - 2415018.5).ToString("yyyy-MM-dd HH:mm")
        End Function

#End Region

#Region " Enumerations "

        Public Sub EnumPriceStyles()
            For Each id As Integer In New Integer() {0}
                RaiseEvent EnumPriceStyle(Me, New _DStockChartXEvents_EnumPriceStyleEvent With {.priceStyleID = id, .priceStyleName = "Standard"})
            Next
        End Sub

        Public Sub EnumIndicators()
            RaiseEvent EnumIndicator(Me, New _DStockChartXEvents_EnumIndicatorEvent With {.indicatorID = 0, .indicatorName = "Simple Moving Average"})
        End Sub

        Public Sub EnumSeries()
            For Each s As SeriesData In _series.ToArray()
                RaiseEvent EnumSeriesEvent(Me, New _DStockChartXEvents_EnumSeriesEvent With {.name = s.Name, .panel = s.Panel, .typeOfSeries = CType(s.Type, STOCKCHARTXLib.SeriesType)})
            Next
        End Sub

#End Region

#Region " Templates and view "

        ''' <summary>The layout: the indicators and the chart's look, saved to a file and added back over the data the chart holds then.</summary>
        Public Sub SaveGeneralTemplate(ByVal file As String)
            Dim look As New Dictionary(Of String, Object)
            For Each name As String In LookProperties
                look(name) = GetType(AxStockChartX).GetProperty(name).GetValue(Me, Nothing)
            Next
            Using fs As New FileStream(file, FileMode.Create)
                Dim bf As New BinaryFormatter
                bf.Serialize(fs, _series.FindAll(Function(s) s.Indicator >= 0))
                bf.Serialize(fs, look)
            End Using
        End Sub

        Public Sub LoadGeneralTemplate(ByVal file As String)
            If Not IO.File.Exists(file) Then Exit Sub
            Using fs As New FileStream(file, FileMode.Open)
                Dim bf As New BinaryFormatter
                For Each s As SeriesData In CType(bf.Deserialize(fs), List(Of SeriesData))
                    If Not _series.Exists(Function(x) x.Name = s.Name) Then
                        s.Values.Clear()
                        _series.Add(s)
                    End If
                Next
                For Each look As KeyValuePair(Of String, Object) In CType(bf.Deserialize(fs), Dictionary(Of String, Object))
                    GetType(AxStockChartX).GetProperty(look.Key).SetValue(Me, look.Value, Nothing)
                Next
            End Using
        End Sub

        ''' <summary>The objects: the line studies the user drew.</summary>
        Public Sub SaveObjectTemplate(ByVal file As String)
            Using fs As New FileStream(file, FileMode.Create)
                Dim bf As New BinaryFormatter
                bf.Serialize(fs, _studies)
            End Using
        End Sub

        Public Sub LoadObjectTemplate(ByVal file As String)
            If Not IO.File.Exists(file) Then Exit Sub
            Using fs As New FileStream(file, FileMode.Open)
                Dim bf As New BinaryFormatter
                For Each s As Study In CType(bf.Deserialize(fs), List(Of Study))
                    If Not _studies.Exists(Function(x) x.Name = s.Name) Then _studies.Add(s)
                Next
            End Using
        End Sub

        Public Sub SaveChartBitmap(ByVal file As String)
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                bmp.Save(file)
            End Using
        End Sub

        Public Sub AddUserTrendLine(ByVal key As String)
            DrawLineStudy(-1, key)
        End Sub

        ''' <summary>The user draws the study: pressed at one point, released at another.</summary>
        Public Sub DrawLineStudy(ByVal study As Integer, ByVal key As String)
            _drawing = New Study With {.Name = key, .Kind = study}
            Cursor = Cursors.Cross
        End Sub

        Public Sub ResetYScale(ByVal panel As Integer)
            Update()
        End Sub

        Public Sub ResetZoom()
            MaxDisplayRecords = 0
            Update()
        End Sub

        Public Sub ZoomIn(ByVal records As Integer)
            MaxDisplayRecords = Math.Max(10, If(MaxDisplayRecords = 0, _records.Count, MaxDisplayRecords) - records)
            Update()
        End Sub

        Public Sub ZoomOut(ByVal records As Integer)
            MaxDisplayRecords = If(MaxDisplayRecords = 0, 0, MaxDisplayRecords + records)
            Update()
        End Sub

        Public Sub ZoomUserDefined()
            Update()
        End Sub

        Public Sub ScrollLeft(ByVal records As Integer)
            Update()
        End Sub

        Public Sub ScrollRight(ByVal records As Integer)
            Update()
        End Sub

        Public Sub ShowHelp(ByVal file As String, ByVal id As Integer)
        End Sub

        Public Sub ShowLastTick(ByVal name As String, ByVal value As Double)
            _lastTick = value
        End Sub

        ''' <summary>Redraws the chart; callers may call it from any thread.</summary>
        Public Shadows Sub Update()
            For Each s As SeriesData In _series.ToArray()
                If s.Indicator = 63 AndAlso s.Values.Count = 0 Then
                    If _records.Count > 0 Then RaiseEvent CustomIndicatorNeedData(Me, New _DStockChartXEvents_CustomIndicatorNeedDataEvent With {.indicatorName = s.Name})
                End If
            Next
            If IsHandleCreated AndAlso InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf Invalidate))
            Else
                Invalidate()
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Right Then
                CurrentPanel = PanelAt(e.Y)
                RaiseEvent OnRButtonDown(Me, EventArgs.Empty)
            Else
                If _drawing IsNot Nothing Then _drawing.From = e.Location
                RaiseEvent OnLButtonDown(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Right Then
                RaiseEvent OnRButtonUp(Me, EventArgs.Empty)
            Else
                RaiseEvent OnLButtonUp(Me, EventArgs.Empty)
                If _drawing IsNot Nothing Then
                    Dim done As Study = _drawing
                    done.To = e.Location
                    _drawing = Nothing
                    Cursor = Cursors.Default
                    _studies.Add(done)
                    Invalidate()
                    RaiseEvent UserDrawingComplete(Me, New _DStockChartXEvents_UserDrawingCompleteEvent With {.name = done.Name})
                End If
            End If
        End Sub

        Private Function PanelBounds(ByVal panel As Integer) As Rectangle
            Dim count As Integer = Math.Max(1, _panels)
            ' The first panel takes PanelY1(1) when it is set, the others share the rest.
            Dim firstHeight As Integer = If(PanelY1(1) > 0 AndAlso count > 1, Math.Min(PanelY1(1), Height - 20), Height \ count)
            If panel = 0 Then Return New Rectangle(WorkspaceLeft \ 4, 0, Width - WorkspaceLeft \ 4 - 50, firstHeight)
            Dim rest As Integer = (Height - firstHeight) \ Math.Max(1, count - 1)
            Return New Rectangle(WorkspaceLeft \ 4, firstHeight + (panel - 1) * rest, Width - WorkspaceLeft \ 4 - 50, rest)
        End Function

        Private Function PanelAt(ByVal y As Integer) As Integer
            For p As Integer = 0 To Math.Max(1, _panels) - 1
                If PanelBounds(p).Contains(PanelBounds(p).X, y) Then Return p
            Next
            Return 0
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(ChartBackColor)
            Dim records As New List(Of Double)
            Dim visible As New List(Of SeriesData)
            SyncLock _series
                records.AddRange(_records)
                visible.AddRange(_series.FindAll(Function(s) s.Visible))
            End SyncLock
            Dim first As Integer = If(MaxDisplayRecords > 0, Math.Max(0, records.Count - MaxDisplayRecords), 0)
            For panel As Integer = 0 To Math.Max(1, _panels) - 1
                Dim bounds As Rectangle = PanelBounds(panel)
                Dim shown As List(Of SeriesData) = visible.FindAll(Function(s) s.Panel = panel)
                Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
                For Each s As SeriesData In shown
                    For r As Integer = first + 1 To records.Count
                        Dim v As Double = GetValue(s.Name, r)
                        If v <> NullValue Then
                            lo = Math.Min(lo, v)
                            hi = Math.Max(hi, v)
                        End If
                    Next
                Next
                Using pen As New Pen(If(HorizontalSeparators, HorizontalSeparatorColor, ChartBackColor))
                    e.Graphics.DrawRectangle(pen, bounds)
                End Using
                If DisplayTitles AndAlso shown.Count > 0 Then
                    Using b As New SolidBrush(ChartForeColor)
                        e.Graphics.DrawString(String.Join(", ", shown.ConvertAll(Function(s) s.Name).ToArray()), Font, b, bounds.X + 2, bounds.Y + 2)
                    End Using
                End If
                If lo > hi Then Continue For
                If hi = lo Then hi = lo + 1
                Dim count As Integer = Math.Max(1, records.Count - first)
                Dim stepX As Single = CSng(bounds.Width) / count
                Using b As New SolidBrush(ChartForeColor)
                    e.Graphics.DrawString(hi.ToString("N" & ScalePrecision), Font, b, bounds.Right + 2, bounds.Top)
                    e.Graphics.DrawString(lo.ToString("N" & ScalePrecision), Font, b, bounds.Right + 2, bounds.Bottom - 14)
                End Using
                For Each s As SeriesData In shown
                    Using pen As New Pen(ColorTranslator.FromOle(s.Color), Math.Max(1, s.Weight))
                        Dim previous As PointF = PointF.Empty
                        For r As Integer = first + 1 To records.Count
                            Dim v As Double = GetValue(s.Name, r)
                            If v = NullValue Then Continue For
                            Dim x As Single = bounds.X + (r - first - 0.5F) * stepX
                            Dim y As Single = CSng(bounds.Bottom - (v - lo) / (hi - lo) * (bounds.Height - 20) - 2)
                            If s.Type = STOCKCHARTXLib.SeriesType.Volume Then
                                e.Graphics.DrawLine(pen, x, bounds.Bottom, x, y)
                            Else
                                If Not previous.IsEmpty Then e.Graphics.DrawLine(pen, previous, New PointF(x, y))
                                previous = New PointF(x, y)
                            End If
                        Next
                    End Using
                Next
                RaiseEvent PaintEvent(Me, New _DStockChartXEvents_PaintEvent With {.panel = panel})
            Next
            ' The studies: an ellipse (0) or a rectangle (1) in the box between the two points, the others a line.
            Using pen As New Pen(LineColor)
                For Each s As Study In _studies.ToArray()
                    Dim box As New Rectangle(Math.Min(s.From.X, s.To.X), Math.Min(s.From.Y, s.To.Y), Math.Abs(s.To.X - s.From.X), Math.Abs(s.To.Y - s.From.Y))
                    If s.Kind = 0 Then
                        e.Graphics.DrawEllipse(pen, box)
                    ElseIf s.Kind = 1 Then
                        e.Graphics.DrawRectangle(pen, box)
                    Else
                        e.Graphics.DrawLine(pen, s.From, s.To)
                    End If
                Next
            End Using
        End Sub

#End Region

    End Class

End Namespace
