''' <summary>
''' Serializable list and record types built on the Bamboo.Prevalence ReaderWriterList: chart bars
''' that can be merged into wider candles, log entries, saved deals, matched and unmatched deals
''' read from fixed-layout binary records, and wrappers that pair an Action with an order, deal,
''' position or unmatched deal. Graphs filters bars by contract and interval and merges 5-interval
''' bars into candles. Its binary-search lookups are only correct when the list is already sorted
''' with the matching comparer. Deals finds deals by DealSeq, limited to deals time-stamped today,
''' or by ExchangeRef, using linear scans. Deal.Read and UnmatchedDeal.Read must consume their
''' fields in exact stream order.
''' </summary>
<Serializable()> _
Public Class Graphs
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList

    ''' <summary>
    ''' Returns the item that was added; if the base Add throws, the exception is swallowed and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function Add(ByVal item As Graph) As Graph
        Try
            MyBase.Add(item)
            Return item
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Check is never consulted, so this behaves the same as the one-argument Add, including
    ''' returning Nothing when the base Add throws.
    ''' </summary>
    Public Function Add(ByVal item As Graph, ByVal Check As Boolean) As Graph
        Try
            MyBase.Add(item)
            Return item
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Merges this list's Interval-5 bars for pContract into candles of pInterval minutes on a grid
    ''' starting at StartHour:StartMin, with times held as fractional hours; each candle is labelled
    ''' with the end of its bucket. Example with start 9:00 and interval 15: a bar at 9:10 (9.1667)
    ''' falls below 9.25 and goes into the 9:15 candle; a bar at 9:15 equals 9.25 and closes that
    ''' candle; a bar at 9:20 moves the bucket end to 9.5 and starts the 9:30 candle.
    ''' </summary>
    Public Function CalcIntervalData(ByVal pContract As String, ByVal pInterval As Int16, ByVal StartHour As Integer, ByVal StartMin As Integer) As Graphs
        ' t is the label of the current bucket; if the scan below ends without finding a bucket, t
        ' keeps the value from the previous bar.
        Dim t As Single = (StartHour) + (StartMin / 60)
        Dim GraphDate As Date
        Dim TempDateTime As Single
        Dim CandleData As New Graphs
        Dim sData As Graph
        Dim firstDataOut As Boolean
        Dim currentCandle As Graph = Nothing
        Dim WhichCandle As New Date
        Dim CurrentDateTime As Single
        Dim StartDateTime As Single

        If Me.Count > 0 Then
            ' The candle walk assumes bars arrive day by day in time order; Sort uses the
            ' elements' own default comparison.
            Me.Sort()
            ' The first bucket ends one interval after the start, e.g. 9:00 with 15 minutes gives
            ' Round(9 + 0 + 0.25, 4) = 9.25.
            StartDateTime = CType(Math.Round((StartHour) + (StartMin / 60) + (pInterval / 60), 4), Single)
            For i As Integer = 0 To Me.Count - 1
                sData = Me.Item(i)
                ' Only base bars of Interval 5 for the requested contract are merged; all other
                ' elements are passed over.
                If sData.Interval = 5 And sData.Contract = pContract Then
                    GraphDate = New Date(sData.GraphDate.Year, sData.GraphDate.Month, sData.GraphDate.Day)

                    ' Rounding to 4 places as a Single matches the way CurrentDateTime is built,
                    ' so the equality test below can hit exactly, e.g. 9:15 gives 9.25 on both
                    ' sides.
                    TempDateTime = CType(Math.Round(sData.GraphDate.Hour + (sData.GraphDate.Minute / 60), 4), Single)
                    ' An open candle is closed before this bar is taken in if the bar is on a
                    ' different day or lies past the current bucket end.
                    If Not currentCandle Is Nothing Then
                        If GraphDate <> WhichCandle Then
                            CandleData.Add(currentCandle)
                            currentCandle = Nothing
                        ElseIf TempDateTime > CurrentDateTime Then
                            CandleData.Add(currentCandle)
                            currentCandle = Nothing
                        End If
                    End If
                    ' WhichCandle starts as the default Date, so the first bar always takes this
                    ' branch and sets the grid to the first bucket of its day.
                    If GraphDate <> WhichCandle Then
                        WhichCandle = GraphDate
                        CurrentDateTime = StartDateTime
                    End If
                    Dim theHour As Single = 18
                    ' Caps the bucket steps at those between StartHour and 18:00, e.g. start 9
                    ' with interval 15 gives (18 - 9) * 4 = 36; pInterval must be nonzero for this
                    ' division.
                    Dim counter As Integer = ((18 - StartHour) * (60 / pInterval))
                    firstDataOut = False

                    ' The bucket end is split into whole hour and minute so it can be stepped in
                    ' whole minutes, e.g. 9.25 gives h = 9 and m = 15.
                    Dim h As Integer = Math.Floor(CurrentDateTime)
                    Dim m As Integer = ((CurrentDateTime - h) * 60)
                    ' Moves the bucket end forward one interval at a time until it reaches or
                    ' passes the bar time. CurrentDateTime carries over between bars of the same
                    ' day, so the scan resumes from the last bucket. A bar exactly on a boundary
                    ' is the final bar of its candle.
                    For c As Integer = 0 To counter
                        If TempDateTime < CurrentDateTime Then
                            t = CurrentDateTime
                            Exit For
                        ElseIf TempDateTime = CurrentDateTime Then
                            t = CurrentDateTime
                            firstDataOut = True
                            Exit For
                        End If

                        m = m + pInterval
                        ' Rolls 60 minutes over into the next hour, e.g. 9:45 plus 15 gives 10:00
                        ' rather than 9:60.
                        If m = 60 Then
                            m = 0
                            h = h + 1
                        End If
                        CurrentDateTime = CType(Math.Round((h) + (m / 60), 4), Single)
                    Next

                    ' Converts the label back to minutes; rounding the fraction times 60 can give
                    ' 60, which the next step carries into the hour.
                    Dim vTime As Integer = ((t - Math.Floor(t)) * 60)

                    Dim vHour As Integer = Math.Floor(t)
                    If vTime = 60 Then
                        vTime = 0
                        vHour = vHour + 1
                    End If
                    ' The first bar of a bucket seeds the candle's OHLC and volume and stamps it
                    ' with the bar's day plus the bucket-end time.
                    If currentCandle Is Nothing Then

                        currentCandle = New Graph
                        currentCandle.Interval = pInterval
                        currentCandle.Contract = pContract
                        currentCandle.Low = sData.Low
                        currentCandle.Open = sData.Open
                        currentCandle.High = sData.High
                        currentCandle.Close = sData.Close
                        currentCandle.Volume = sData.Volume
                        currentCandle.GraphDate = New Date(GraphDate.Year, GraphDate.Month, GraphDate.Day, vHour, vTime, 0)
                    Else
                        ' Later bars widen the high and low, replace the close and add to the
                        ' volume; the open stays as the first bar's.
                        If sData.High > currentCandle.High Then
                            currentCandle.High = sData.High
                        End If
                        If sData.Low < currentCandle.Low Then
                            currentCandle.Low = sData.Low
                        End If
                        ' A low of zero counts as unset, so the current bar's low replaces it.
                        If currentCandle.Low = 0 Then
                            currentCandle.Low = sData.Low
                        End If
                        currentCandle.Close = sData.Close
                        currentCandle.Volume = currentCandle.Volume + sData.Volume
                    End If
                    ' A bar on the bucket boundary closes the candle at once, so the next bar
                    ' starts a new one.
                    If firstDataOut Then
                        CandleData.Add(currentCandle)
                        currentCandle = Nothing
                    End If

                End If
            Next

        End If
        ' Returns an empty Graphs when this list has no elements or no bar matches.
        Return CandleData

    End Function


    ''' <summary>
    ''' Binary-searches the array from ToArray with GraphComparer; an answer is only reliable if the
    ''' list is already in GraphComparer order.
    ''' </summary>
    Public Overloads Function Contains(ByVal item As Graph) As Boolean
        Dim index As Integer
        Dim gComp As GraphComparer = New GraphComparer
        index = System.Array.BinarySearch(MyBase.ToArray, item, gComp)
        If index < 0 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Returns the Array.BinarySearch result as is: the index of a match under GraphDateComparer,
    ''' or a negative number (the bitwise complement of the insertion point) when there is none. The
    ''' list must already be sorted with that comparer.
    ''' </summary>
    Public Overloads Function ContainsGraphDate(ByVal item As Graph) As Integer
        Dim index As Integer
        Dim gComp As GraphDateComparer = New GraphDateComparer
        index = System.Array.BinarySearch(MyBase.ToArray, item, gComp)
        Return index

    End Function

    ''' <summary>
    ''' Sorts the stored list in place before searching, so calling this reorders the collection for
    ''' all later readers.
    ''' </summary>
    Public Overloads Function ContainsContractInterval(ByVal item As Graph) As Boolean
        Dim index As Integer
        MyBase.Sort(New GraphContractIntervalComparer)
        Dim gComp As GraphContractIntervalComparer = New GraphContractIntervalComparer

        index = System.Array.BinarySearch(MyBase.ToArray, item, gComp)

        If index < 0 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Sorts the whole list in place with GraphComparer, then collects bars for the given contract
    ''' and interval. Because g receives them in that order, g stays sorted, which lets g.Contains
    ''' binary-search it. Bars that GraphComparer treats as equal to one already taken are left out.
    ''' </summary>
    Public Function GetGraphData(ByVal Contract As String, ByVal Interval As Int16) As Graphs
        Dim g As New Graphs
        MyBase.Sort(New GraphComparer)
        Dim sGraph As Graph
        For i As Integer = 0 To MyBase.Count - 1
            sGraph = MyBase.Item(i)
            If sGraph.Contract = Contract And sGraph.Interval = Interval Then
                If Not g.Contains(sGraph) Then
                    g.Add(sGraph)
                End If
            End If
        Next
        Return g

    End Function

    ''' <summary>
    ''' Builds the distinct contract names with a linear Contains check and then sorts them; the
    ''' result holds strings, not Graph objects.
    ''' </summary>
    Public Function ContractList() As Bamboo.Prevalence.Collections.ReaderWriterList
        Dim L As New Bamboo.Prevalence.Collections.ReaderWriterList
        Dim sGraph As Graph
        For i As Integer = 0 To MyBase.Count - 1
            sGraph = MyBase.Item(i)
            If Not L.Contains(sGraph.Contract) Then
                L.Add(sGraph.Contract)
            End If
        Next
        L.Sort()
        Return L
    End Function

    ''' <summary>
    ''' Keying a SortedList by contract gives distinct names in key order; a Nothing contract makes
    ''' SortedList throw.
    ''' </summary>
    Public Function GetContractList() As SortedList
        Dim List As New SortedList

        Dim sGraph As Graph

        For i As Integer = 0 To MyBase.Count - 1
            sGraph = MyBase.Item(i)
            If Not List.Contains(sGraph.Contract) Then
                List.Add(sGraph.Contract, sGraph.Contract)
            End If
        Next
        Return List

    End Function
End Class


''' <summary>
''' Holds one logged action with its time, user name and address.
''' </summary>
<Serializable()> _
Public Class LogInfo
    Public LogDateTime As Date
    Public Action As String
    Public UserName As String
    Public IPAddress As String
End Class

''' <summary>
''' Typed list of LogInfo entries whose Add hands back the added value.
''' </summary>
<Serializable()> _
Public Class LogInfos
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList
    Public Function Add(ByVal value As LogInfo) As LogInfo
        MyBase.Add(value)
        Return value
    End Function
End Class

''' <summary>
''' Holds one saved deal as member, contract, price, quantity and its calendar day split into year,
''' month and day.
''' </summary>
<Serializable()> _
Public Class DealSave

    Public Member As String
    Public Contract As String
    Public Price As Double
    Public Qty As Integer
    Public Year As Integer
    Public Month As Integer
    Public Day As Integer

End Class

''' <summary>
''' Serializable list type for DealSave records; it adds no members of its own.
''' </summary>
<Serializable()> _
Public Class DealSaves
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList
End Class

''' <summary>
''' Holds a calendar day as three separate integers.
''' </summary>
<Serializable()> _
Public Class RequestDealSaves
    Public Year As Integer
    Public Month As Integer
    Public Day As Integer
End Class

''' <summary>
''' Holds a matched deal, with contract details inherited from ContractBase. It converts to and from
''' SafexDeal, fills itself from a binary record and sorts by Time.
''' </summary>
<Serializable()> _
Public Class Deal
    Inherits ContractBase
    Implements IComparable
    Private _Seq As Long
    Private _Qty As Integer
    Private _Time As Date
    Private _Price As Double
    Private _Spot As Double
    Private _RateVol As Double
    Private _ExchangeRef As String
    Private _DealSeq As Long
    Private _SubAcc As String
    Private _DFType As Char
    Private _BuySell As Char
    Private _Dealer As String
    Private _ReferenceCode As String
    Private _Member As String
    Private _Principle As String

    ''' <summary>
    ''' Copies the fields the two types share; Spot, RateVol and DFType are not set here and keep
    ''' their current values.
    ''' </summary>
    Public Sub InitFromSafexDeal(ByVal pDeal As SafexDeal)
        Me._BuySell = pDeal.BuySell
        Me.Contract = pDeal.Contract
        Me._Dealer = pDeal.Dealer
        Me._DealSeq = pDeal.DealSeq
        Me._ExchangeRef = pDeal.ExchangeRef
        Me._Member = pDeal.Member
        Me._Price = pDeal.Price
        Me._Principle = pDeal.Principle

        Me._Qty = pDeal.Qty
        Me._ReferenceCode = pDeal.ReferenceCode
        Me._Seq = pDeal.Seq
        Me._SubAcc = pDeal.SubAcc
        Me._Time = pDeal.Time
    End Sub

    ''' <summary>
    ''' Builds a new SafexDeal on each read; its Date is midnight of Time's day, e.g. 14:32 on a day
    ''' gives 00:00 on that day.
    ''' </summary>
    Public ReadOnly Property SafexDeal() As SafexDeal
        Get
            Dim s As New SafexDeal
            With s
                .BuySell = Me._BuySell
                .Contract = Me.Contract
                .Dealer = Me._Dealer
                .DealSeq = Me._DealSeq
                .ExchangeRef = Me._ExchangeRef
                .Member = Me._Member
                .Price = Me._Price
                .Principle = Me._Principle
                .Qty = Me._Qty
                .ReferenceCode = Me._ReferenceCode
                .Seq = Me._Seq
                .SubAcc = Me._SubAcc
                .Time = Me._Time
                .Date = New Date(.Time.Year, .Time.Month, .Time.Day)
            End With
            Return s

        End Get
    End Property


    ''' <summary>
    ''' Builds a new Deal. Inherited values that compare equal to Nothing are not assigned, so the
    ''' copy keeps its own defaults for them. Deal-specific fields are always copied.
    ''' </summary>
    Public Function Clone() As Deal
        Dim d As New Deal

        With d

            If Me.Group <> Nothing Then .Group = Me.Group
            If Me.SettlementDate <> Nothing Then .SettlementDate = Me.SettlementDate
            If Me.Strike <> Nothing Then .Strike = Me.Strike
            If Me.PutCall <> Nothing Then .PutCall = Me.PutCall
            If Me.ContractType <> Nothing Then .ContractType = Me.ContractType
            If Me.SAFEXName <> Nothing Then .SAFEXName = Me.SAFEXName
            If Me.Contract <> Nothing Then .Contract = Me.Contract
            If Me.UnderlyingName <> Nothing Then .UnderlyingName = Me.UnderlyingName
            If Me.SecondUnderlyingName <> Nothing Then .SecondUnderlyingName = Me.SecondUnderlyingName
            If Me.Underlying IsNot Nothing Then .Underlying = Me.Underlying
            If Me.SecondUnderlying IsNot Nothing Then .SecondUnderlying = Me.SecondUnderlying

            .Seq = Me._Seq
            .Qty = Me._Qty
            .Time = Me._Time
            .Price = Me._Price
            .Spot = Me._Spot
            .RateVol = Me._RateVol
            .ExchangeRef = Me._ExchangeRef
            .DealSeq = Me._DealSeq
            .SubAcc = Me._SubAcc
            .DFType = Me._DFType
            .BuySell = Me._BuySell
            .Dealer = Me._Dealer
            .ReferenceCode = Me._ReferenceCode
            .Member = Me._Member
            .Principle = Me._Principle
        End With

        Return d

    End Function

    Public Property Seq() As Long
        Get
            Return Me._Seq
        End Get
        Set(ByVal Value As Long)
            Me._Seq = Value
        End Set
    End Property

    Public Property Qty() As Integer
        Get
            Return Me._Qty
        End Get
        Set(ByVal Value As Integer)
            Me._Qty = Value
        End Set
    End Property

    Public Property Time() As Date
        Get
            Return Me._Time
        End Get
        Set(ByVal Value As Date)
            Me._Time = Value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return Me._Price
        End Get
        Set(ByVal Value As Double)
            Me._Price = Value
        End Set
    End Property

    Public Property Spot() As Double
        Get
            Return Me._Spot
        End Get
        Set(ByVal Value As Double)
            Me._Spot = Value
        End Set
    End Property

    Public Property RateVol() As Double
        Get
            Return Me._RateVol
        End Get
        Set(ByVal Value As Double)
            Me._RateVol = Value
        End Set
    End Property

    Public Property ExchangeRef() As String
        Get
            Return Me._ExchangeRef
        End Get
        Set(ByVal Value As String)
            Me._ExchangeRef = Value
        End Set
    End Property

    Public Property DealSeq() As Long
        Get
            Return Me._DealSeq
        End Get
        Set(ByVal Value As Long)
            Me._DealSeq = Value
        End Set
    End Property

    Public Property SubAcc() As String
        Get
            Return Me._SubAcc
        End Get
        Set(ByVal Value As String)
            Me._SubAcc = Value
        End Set
    End Property

    Public Property DFType() As Char
        Get
            Return Me._DFType
        End Get
        Set(ByVal Value As Char)
            Me._DFType = Value
        End Set
    End Property

    Public Property BuySell() As Char
        Get
            Return Me._BuySell
        End Get
        Set(ByVal Value As Char)
            Me._BuySell = Value
        End Set
    End Property

    Public Property Dealer() As String
        Get
            Return Me._Dealer
        End Get
        Set(ByVal Value As String)
            Me._Dealer = Value
        End Set
    End Property

    Public Property ReferenceCode() As String
        Get
            Return Me._ReferenceCode
        End Get
        Set(ByVal Value As String)
            Me._ReferenceCode = Value
        End Set
    End Property

    Public Property Member() As String
        Get
            Return Me._Member
        End Get
        Set(ByVal Value As String)
            Me._Member = Value
        End Set
    End Property

    Public Property Principle() As String
        Get
            Return Me._Principle
        End Get
        Set(ByVal Value As String)
            Me._Principle = Value
        End Set
    End Property

#Region "Extended Properties"

    ''' <summary>
    ''' Orders deals by Time. obj must be a Deal: another type makes CType throw, and Nothing fails
    ''' when its Time is read.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

        Dim otherDeal As Deal = CType(obj, Deal)
        Return Me.Time.CompareTo(otherDeal.Time)

    End Function

    ''' <summary>
    ''' Always reports complete.
    ''' </summary>
    Public Overloads ReadOnly Property IsComplete() As Boolean
        Get
            Return True 'Contract Name contains deal information
        End Get
    End Property

    ''' <summary>
    ''' Looks up a property by its name as a string; names outside this list, such as Price, Seq or
    ''' Spot, give Nothing.
    ''' </summary>
    Default Public ReadOnly Property Properties(ByVal name As String) As Object
        Get
            Select Case name
                Case "BuySell"
                    Return Me.BuySell
                Case "Contract"
                    Return Me.Contract
                Case "Dealer"
                    Return Me.Dealer
                Case "ExchangeRef"
                    Return Me.ExchangeRef
                Case "Member"
                    Return Me.Member
                Case "Principle"
                    Return Me.Principle
                Case "Qty"
                    Return Me.Qty
                Case "ReferenceCode"
                    Return Me.ReferenceCode
                Case "SubAcc"
                    Return Me.SubAcc
                Case "Time"
                    Return Me.Time
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Fills the deal from one record and must read every field in stream order, or each later
    ''' field is misaligned. pDate supplies the date part that the 4-byte time value is combined
    ''' with.
    ''' </summary>
    Public Sub Read(ByVal br As System.IO.BinaryReader, ByVal pDate As DateTime)
        With Me
            .Seq = br.ReadInt32()                               '4 Record Sequence No
            .Qty = br.ReadInt32()                               '4  No Of units
            .Time = Helper.CalcTime(pDate, br.ReadBytes(4), False)     '4  Transaction Time
            .Price = br.ReadDouble()
            .Spot = br.ReadDouble()
            .RateVol = br.ReadDouble()
            ' When a nonzero RateVol is above the price, it replaces the price, e.g. Price 0 and
            ' RateVol 12.5 give Price 12.5.
            If Me.RateVol <> 0 Then
                If Me.Price < Me.RateVol Then
                    Me.Price = Me.RateVol
                End If
            End If
            .ExchangeRef = Helper.ReadSafexString(br, 9)        '9  Exchange Reference
            .DealSeq = br.ReadInt32()
            ' SubAcc is read as 8 characters and trimmed of padding.
            .SubAcc = New String(br.ReadChars(8))
            .SubAcc = .SubAcc.Trim
            .DFType = br.ReadChar()     'Derivative type = O or F
            .SAFEXName = Helper.ReadSafexString(br, 19)     'Option or Future Name
            .BuySell = br.ReadChar()                    '1  Buy or Sell
            .Dealer = Helper.ReadSafexString(br, 3)            '3  Dealer ID
            .ReferenceCode = Helper.ReadSafexString(br, 9)        '9  Ref. Code
            .Member = Helper.ReadSafexString(br, 5)             '5  Reporting member
            .Principle = Helper.ReadSafexString(br, 5)             '5  Principle
        End With
    End Sub

End Class

''' <summary>
''' Holds today's deals. Lookups by DealSeq match only deals whose Time falls on the current local
''' date, so a deal with the same number from another day is ignored. Lookups by ExchangeRef ignore
''' the date.
''' </summary>
<Serializable()> _
Public Class Deals
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList
    ''' <summary>
    ''' Removes only the first match; leaving straight after the removal matters, since the loop
    ''' bound was fixed before the list shrank.
    ''' </summary>
    Overloads Sub Remove(ByVal Seq As Long)
        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.DealSeq = Seq And IsToday(d.Time) Then
                MyBase.Remove(d)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the first deal with this ExchangeRef, of any date, and stops; no match leaves the
    ''' list unchanged.
    ''' </summary>
    Overloads Sub Remove(ByVal exchangeref As String)
        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.ExchangeRef = exchangeref Then
                MyBase.Remove(d)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the added deal, or Nothing if the base Add throws, since the exception is swallowed.
    ''' </summary>
    Public Overloads Function Add(ByVal value As Deal) As Deal
        Try
            MyBase.Add(value)
            Return value
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Linear scan for a deal with this DealSeq and a Time on today's date.
    ''' </summary>
    Public Overloads Function Contains(ByVal DealSeq As Long) As Boolean
        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.DealSeq = DealSeq And IsToday(d.Time) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overloads Function Contains(ByVal ExchangeRef As String) As Boolean

        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.ExchangeRef = ExchangeRef Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Get returns the first deal with this DealSeq from today, or Nothing. Set replaces that
    ''' entry; with no match, the value is discarded and not added.
    ''' </summary>
    Default Public Overloads Property Item(ByVal DealSeq As Long) As Deal
        Get
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.DealSeq = DealSeq And IsToday(d.Time) Then
                    Return d
                End If
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Deal)
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.DealSeq = DealSeq And IsToday(d.Time) Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Same as the DealSeq indexer, but matches on ExchangeRef with no date check.
    ''' </summary>
    Default Public Overloads Property Item(ByVal ExchangeRef As String) As Deal
        Get
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.ExchangeRef = ExchangeRef Then
                    Return d
                End If
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Deal)
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.ExchangeRef = ExchangeRef Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Plain positional access; an out-of-range index fails in the base list.
    ''' </summary>
    Default Overloads Property Item(ByVal index As Integer) As Deal
        Get
            Return MyBase.Item(index)
        End Get
        Set(ByVal Value As Deal)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares only the date part against the local Date.Today, so a deal stops counting as today
    ''' at midnight.
    ''' </summary>
    Private Function IsToday(ByVal dt As Date) As Boolean
        If dt.Date = Date.Today Then
            Return True
        End If
        Return False
    End Function

End Class

''' <summary>
''' Holds deals looked up by ExchangeRef only, with no date limit. Its Add lets exceptions from the
''' base list through.
''' </summary>
<Serializable()> _
Public Class HistoricDeals
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList
    Overloads Sub Remove(ByVal ExchangeRef As String)
        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.ExchangeRef = ExchangeRef Then
                MyBase.Remove(d)
                Exit Sub
            End If
        Next
    End Sub

    Public Overloads Function Add(ByVal value As Deal) As Deal
        MyBase.Add(value)
        Return value
    End Function

    Public Overloads Function Contains(ByVal ExchangeRef As String) As Boolean
        Dim d As Deal
        For i As Integer = 0 To MyBase.Count - 1
            d = MyBase.Item(i)
            If d.ExchangeRef = ExchangeRef Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Not marked Default, so it is reached as Item("ref") rather than through the indexer
    ''' shorthand. Set replaces only an existing match.
    ''' </summary>
    Public Overloads Property Item(ByVal ExchangeRef As String) As Deal
        Get
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.ExchangeRef = ExchangeRef Then
                    Return d
                End If
            Next
            Return Nothing
        End Get
        Set(ByVal Value As Deal)
            Dim d As Deal
            For i As Integer = 0 To MyBase.Count - 1
                d = MyBase.Item(i)
                If d.ExchangeRef = ExchangeRef Then
                    MyBase.Item(i) = Value
                    Exit Property
                End If
            Next
        End Set
    End Property

    Overloads Property Item(ByVal index As Integer) As Deal
        Get
            Return MyBase.Item(index)
        End Get
        Set(ByVal Value As Deal)
            MyBase.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Holds an unmatched deal as read from a binary record, ordered by Seq.
''' </summary>
<Serializable()> _
Public Class UnmatchedDeal
    Inherits ContractBase
    Implements IComparable

    Private _BuySell As Char
    Private _Qty As Integer
    Private _Price As Double
    Private _ReportingMember As String
    Private _CounterMember As String
    Private _ReferenceCode As String
    Private _Time As Date
    Private _Dealer As String
    Private _Principle As String
    Private _DType As Char
    Private _Volatility As Double
    Private _Seq As Integer
    Private _SubAcc As String

    Public Property Seq() As Integer
        Get
            Return Me._Seq
        End Get
        Set(ByVal Value As Integer)
            Me._Seq = Value
        End Set
    End Property

    Public Property Qty() As Integer
        Get
            Return Me._Qty
        End Get
        Set(ByVal Value As Integer)
            Me._Qty = Value
        End Set
    End Property

    Public Property Time() As Date
        Get
            Return Me._Time
        End Get
        Set(ByVal Value As Date)
            Me._Time = Value
        End Set
    End Property

    Public Property Price() As Double
        Get
            Return Me._Price
        End Get
        Set(ByVal Value As Double)
            Me._Price = Value
        End Set
    End Property

    Public Property Volatility() As Double
        Get
            Return Me._Volatility
        End Get
        Set(ByVal Value As Double)
            Me._Volatility = Value
        End Set
    End Property

    Public Property SubAcc() As String
        Get
            Return Me._SubAcc
        End Get
        Set(ByVal Value As String)
            Me._SubAcc = Value
        End Set
    End Property

    Public Property DType() As Char
        Get
            Return Me._DType
        End Get
        Set(ByVal Value As Char)
            Me._DType = Value
        End Set
    End Property

    Public Property BuySell() As Char
        Get
            Return Me._BuySell
        End Get
        Set(ByVal Value As Char)
            Me._BuySell = Value
        End Set
    End Property

    Public Property Dealer() As String
        Get
            Return Me._Dealer
        End Get
        Set(ByVal Value As String)
            Me._Dealer = Value
        End Set
    End Property

    Public Property ReferenceCode() As String
        Get
            Return Me._ReferenceCode
        End Get
        Set(ByVal Value As String)
            Me._ReferenceCode = Value
        End Set
    End Property

    Public Property ReportingMember() As String
        Get
            Return Me._ReportingMember
        End Get
        Set(ByVal Value As String)
            Me._ReportingMember = Value
        End Set
    End Property

    Public Property CounterMember() As String
        Get
            Return Me._CounterMember
        End Get
        Set(ByVal Value As String)
            Me._CounterMember = Value
        End Set
    End Property

    Public Property Principle() As String
        Get
            Return Me._Principle
        End Get
        Set(ByVal Value As String)
            Me._Principle = Value
        End Set
    End Property

#Region "Extended Properties"

    ''' <summary>
    ''' Orders by Seq; obj must be an UnmatchedDeal, or CType throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

        Dim otherDeal As UnmatchedDeal = CType(obj, UnmatchedDeal)
        Return Me.Seq.CompareTo(otherDeal.Seq)

    End Function

#End Region

    ''' <summary>
    ''' Reads one fixed-layout record field by field; the order of reads sets the record layout.
    ''' Time takes today's date, not a date passed in.
    ''' </summary>
    Public Sub Read(ByVal br As System.IO.BinaryReader)
        With Me
            .Seq = br.ReadInt32()
            .Contract = Helper.ReadSafexString(br, 19)                   '19  Option or Future Name
            .BuySell = br.ReadChar()                    '1  Buy or Sell
            ' Reads and drops one pad byte so the quantity is read from the right offset.
            br.ReadByte()                     'Buffer
            .Qty = br.ReadInt32()
            .Price = br.ReadDouble()
            .ReportingMember = Helper.ReadSafexString(br, 5)                       '5  Reporting Member
            .CounterMember = Helper.ReadSafexString(br, 5)             '5  Counter member
            .ReferenceCode = Helper.ReadSafexString(br, 9)             '9  Reference Code
            .Time = Helper.CalcTime(Date.Today, br.ReadBytes(4), False)                'times
            .Dealer = Helper.ReadSafexString(br, 3)             '3 Dealer Id
            .Principle = Helper.ReadSafexString(br, 5)              '5 Entity Id
            .DType = br.ReadChar()
            br.ReadByte()                     'Buffer
            ' These fields are read only to advance the stream past them; their values are
            ' dropped.
            Helper.ReadSafexString(br, 9)                     '9  Ex Reference
            Helper.ReadSafexString(br, 5)
            br.ReadDouble()
            Helper.ReadSafexString(br, 9)
            br.ReadInt16()                     'Reserved
            br.ReadInt16()                     'Buffer
            ' Unlike Deal.Read, SubAcc keeps any padding because it is not trimmed.
            .SubAcc = New String(br.ReadChars(8))     '8  system Reference
            ' Reads the final 4 bytes so the reader ends at the start of the next record.
            br.ReadBytes(4)
        End With
    End Sub

End Class

''' <summary>
''' Pairs an Action with the order it applies to.
''' </summary>
<Serializable()> _
Public Class OrderAction
    Public MyAction As Action
    Public OrderData As Order
End Class

''' <summary>
''' Pairs an Action with the matched deal it applies to.
''' </summary>
<Serializable()> _
Public Class DealAction
    Public MyAction As Action
    Public DealData As Deal
End Class

''' <summary>
''' Pairs an Action with the position it applies to.
''' </summary>
<Serializable()> _
Public Class PositionAction
    Public MyAction As Action
    Public PositionData As Position

End Class

''' <summary>
''' Pairs an Action with the unmatched deal it applies to.
''' </summary>
<Serializable()> _
Public Class UnmatchedDealAction
    Public MyAction As Action
    Public DealData As UnmatchedDeal
End Class
