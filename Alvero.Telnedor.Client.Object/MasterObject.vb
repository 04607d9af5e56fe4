''' <summary>
''' Holds the trade tree and turns it into price bars. A Group owns an InstrumentList, each
''' Instrument owns a TradeDataList with one TradeData per date, and each TradeData owns a TradeList
''' of Tradex ticks; children point back to their parent. The list classes extend ArrayList, adding
''' linear lookups by name, symbol or date and a Sort that uses one of the comparers. BuildBars
''' cascades from InstrumentList through Instrument and TradeDataList down to TradeList, where bars
''' are formed; each level above concatenates the results and re-sorts them by bar time.
''' </summary>
Public Class TradeData
    Public Instrument As Instrument
    Public [Date] As DateTime
    Public Trades As TradeList

    ''' <summary>
    ''' Delegates to the day's trades, then orders the result by Bar.Time.
    ''' </summary>
    Public Function BuildBars(ByVal Interval As Integer, ByVal starttime As DateTime, ByVal endtime As DateTime) As BarList
        If Not Me.Trades Is Nothing Then BuildBars = Trades.BuildBars(Interval, starttime, endtime)
        BuildBars.Sort(New BarTimeComparer)
    End Function
End Class

Public Class Group
    Public Name As String
    Public Instruments As InstrumentList
End Class

Public Class Instrument
    Public Group As Group
    Public Symbol As String
    Public TradeData As TradeDataList

    Public Function BuildBars(ByVal Interval As Integer, ByVal starttime As DateTime, ByVal endtime As DateTime) As BarList
        ' Build the bars
        If Not Me.TradeData Is Nothing Then BuildBars = Me.TradeData.BuildBars(Interval, starttime, endtime)
        BuildBars.Sort(New BarTimeComparer)
    End Function
End Class

Public Class Tradex
    Public TradeData As TradeData
    Public Time As DateTime
    Public Price As Double
    Public Volume As Integer
End Class

''' <summary>
''' Time is the bar's closing boundary from GetNextBarTime, not the time of its first trade.
''' </summary>
Public Class Bar
    Public Interval As Short
    Public Time As DateTime
    Public Open As Double
    Public High As Double
    Public Low As Double
    Public Close As Double
    Public Volume As Integer
End Class

Public Class GroupList
    Inherits ArrayList

    ''' <summary>
    ''' This is a linear scan using =, so lookup cost grows with list size and the first match wins
    ''' if a name repeats.
    ''' </summary>
    Public Function Contains(ByVal groupName As String) As Boolean
        Dim oGroup As Group

        For Each oGroup In Me
            If oGroup.Name = groupName Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shadows Function Item(ByVal groupName As String) As Group
        Dim oGroup As Group

        For Each oGroup In Me
            If oGroup.Name = groupName Then
                Return oGroup
            End If
        Next
        Return Nothing
    End Function

    Public Shadows Sub Sort()
        MyBase.Sort(New GroupNameComparer)
    End Sub

End Class

Public Class TradeDataList
    Inherits ArrayList

    Public Function BuildBars(ByVal Interval As Integer, ByVal starttime As DateTime, ByVal endtime As DateTime) As BarList
        Dim oTradeData As TradeData
        Dim oBar As Bar

        BuildBars = New BarList

        If Interval = -100 Then
            ' Weekly bars span several days, so all trades are barred together in date order.
            Dim oDays As New ArrayList(Me)
            ' Copying Me leaves the list's own order untouched. Sorting the days by date puts the
            ' concatenated trades in time order, provided each day's own trades are already in
            ' time order.
            oDays.Sort(New TradeDataDateComparer)
            Dim oAll As New TradeList
            For Each oTradeData In oDays
                oAll.AddRange(oTradeData.Trades)
            Next
            For Each oBar In oAll.BuildBars(Interval, starttime, endtime)
                BuildBars.Add(oBar)
            Next
        Else
            ' Each day's trades are barred separately, so intraday boundaries restart from the
            ' session start every day.
            For Each oTradeData In Me
                Dim oBars = oTradeData.Trades.BuildBars(Interval, starttime, endtime)
                For Each oBar In oBars
                    BuildBars.Add(oBar)
                Next
            Next
        End If
        ' This sort is needed to merge the per-day results. ArrayList.Sort is not stable, so bars
        ' with equal times may change their relative order.
        BuildBars.Sort(New BarTimeComparer)
    End Function

    Public Function Contains(ByVal dt As DateTime) As Boolean
        Dim oTradeData As TradeData

        For Each oTradeData In Me
            If oTradeData.Date = dt Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shadows Function Item(ByVal dt As DateTime) As TradeData
        Dim oTradeData As TradeData

        For Each oTradeData In Me
            If oTradeData.Date = dt Then
                Return oTradeData
            End If
        Next
        Return Nothing
    End Function

    Public Shadows Sub Sort()
        MyBase.Sort(New TradeDataDateComparer)
    End Sub
End Class

Public Class TradeList
    Inherits ArrayList

    ''' <summary>
    ''' A trade whose time reaches the current bar's closing time opens a new bar; earlier trades
    ''' fold into the current bar. Bars exist only where trades exist, so gaps leave no empty bars,
    ''' and an empty list returns an empty BarList.
    ''' </summary>
    Public Function BuildBars(ByVal interval As Integer, ByVal starttime As DateTime, ByVal endtime As DateTime) As BarList
        Dim oBar As Bar
        Dim oTrade As Tradex
        Dim oNextBarTime As DateTime
        Dim oList = New BarList
        ' Starting at MinValue guarantees the first trade opens a bar.
        oNextBarTime = DateTime.MinValue

        For Each oTrade In Me
            ' Example with interval 5, start 09:00 and trades at 09:01, 09:04 and 09:05. The first
            ' trade opens a bar closing at 09:05 and the second joins it. The third is not earlier
            ' than 09:05, so it opens a bar closing at 09:10.
            If oTrade.Time >= oNextBarTime Then
                oNextBarTime = Me.GetNextBarTime(interval, starttime.Hour, starttime.Minute, endtime.Hour, endtime.Minute, oTrade.Time)
                oBar = New Bar
                oBar.Interval = interval
                oBar.Time = oNextBarTime
                oBar.Open = oTrade.Price
                ' The extremes ensure the first trade sets both Low and High.
                oBar.Low = Double.MaxValue
                oBar.High = Double.MinValue
                oList.Add(oBar)
            End If
            If oTrade.Price < oBar.Low Then oBar.Low = oTrade.Price
            If oTrade.Price > oBar.High Then oBar.High = oTrade.Price

            oBar.Close = oTrade.Price
            ' Volume starts at zero for each new Bar and sums every trade folded in.
            oBar.Volume = oBar.Volume + oTrade.Volume
        Next

        Return oList
    End Function

    ''' <summary>
    ''' Only the hour and minute of the start and end times are used; the date always comes from the
    ''' trade.
    ''' </summary>
    Private Function GetNextBarTime(ByVal Interval As Integer, ByVal pStartHour As Integer, ByVal pStartMinute As Integer, ByVal pEndHour As Integer, ByVal pEndMinute As Integer, ByVal pTradeTime As DateTime) As DateTime
        ' With -99, the bar closes at the session end time on the trade's own date, even for a
        ' trade after that time.
        If Interval = -99 Then
            GetNextBarTime = New DateTime(pTradeTime.Year, pTradeTime.Month, pTradeTime.Day, pEndHour, pEndMinute, 0)
        ElseIf Interval = -100 Then
            GetNextBarTime = New DateTime(pTradeTime.Year, pTradeTime.Month, pTradeTime.Day, pEndHour, pEndMinute, 0)
            GetNextBarTime = GetNextBarTime.AddDays(7)
        Else
            ' Other values are minutes, stepped from the session start until past the trade.
            ' Example with interval 5 and start 09:00: a trade at 09:07:30 returns 09:10, a trade
            ' at exactly 09:10 returns 09:15, and a trade at 08:50 returns 09:00.
            Dim oBarTime = New DateTime(pTradeTime.Year, pTradeTime.Month, pTradeTime.Day, pStartHour, pStartMinute, 0)
            Do Until oBarTime > pTradeTime
                oBarTime = oBarTime.AddMinutes(Interval)
            Loop
            GetNextBarTime = oBarTime
        End If
    End Function
End Class

Public Class InstrumentList
    Inherits ArrayList

    ''' <summary>
    ''' Bars from every instrument are merged into one time-ordered list, and a Bar carries no
    ''' instrument of its own.
    ''' </summary>
    Public Function BuildBars(ByVal Interval As Integer, ByVal starttime As DateTime, ByVal endtime As DateTime) As BarList
        Dim oInstrument As Instrument
        Dim oBar As Bar

        BuildBars = New BarList

        For Each oInstrument In Me
            Dim oBars = oInstrument.BuildBars(Interval, starttime, endtime)
            For Each oBar In oBars
                BuildBars.Add(oBar)
            Next
        Next
        BuildBars.Sort(New BarTimeComparer)
    End Function
    Public Sub Sort()
        MyBase.Sort(New InstrumentSymbolComparer)
    End Sub

    Public Function Contains(ByVal symbol As String) As Boolean
        Dim oInstrument As Instrument

        For Each oInstrument In Me
            If oInstrument.Symbol = symbol Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Shadows Function Item(ByVal symbol As String) As Instrument
        Dim oInstrument As Instrument

        For Each oInstrument In Me
            If oInstrument.Symbol = symbol Then
                Return oInstrument
            End If
        Next

        Return Nothing
    End Function
End Class

Public Class BarList
    Inherits ArrayList

    ''' <summary>
    ''' A bar matches only when both its time and its interval match; the String interval is
    ''' converted for comparison with the Short field.
    ''' </summary>
    Public Function Contains(ByVal interval As String, ByVal dt As DateTime) As Boolean
        Dim oBar As Bar

        For Each oBar In Me
            If oBar.Time = dt And oBar.Interval = interval Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Shadows Function Item(ByVal interval As String, ByVal dt As DateTime) As Bar
        Dim oBar As Bar

        For Each oBar In Me
            If oBar.Time = dt And oBar.Interval = interval Then
                Return oBar
            End If
        Next

        Return Nothing
    End Function
End Class

Public Class TradeTimeComparer
    Implements IComparer

    ''' <summary>
    ''' Both arguments are cast to Tradex, so sorting a list holding any other element type throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim oPoint1 As Tradex = x
        Dim oPoint2 As Tradex = y
        Return oPoint1.Time.CompareTo(oPoint2.Time)
    End Function
End Class

Public Class TradeDataDateComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim oTradeData1 As TradeData = x
        Dim oTradeData2 As TradeData = y
        Return oTradeData1.Date.CompareTo(oTradeData2.Date)
    End Function
End Class

Public Class InstrumentSymbolComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim oInstrument1 As Instrument = x
        Dim oInstrument2 As Instrument = y
        ' String.CompareTo uses culture-sensitive ordering, so symbol order can differ from
        ' ordinal character order.
        Return oInstrument1.Symbol.CompareTo(oInstrument2.Symbol)
    End Function
End Class

Public Class GroupNameComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim oGroup1 As Group = x
        Dim oGroup2 As Group = y
        Return oGroup1.Name.CompareTo(oGroup2.Name)
    End Function
End Class

Public Class BarTimeComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim oPoint1 As Bar = x
        Dim oPoint2 As Bar = y
        Return oPoint1.Time.CompareTo(oPoint2.Time)
    End Function
End Class
