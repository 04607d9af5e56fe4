' Turns market data objects (order-book depths, contracts, price bars, mark-to-market rows, trade
' history and member key tables) into tagged byte messages and back. Each encoder writes fields
' with the Alvero fast SerializationWriter, then FixBuffer or CompressBuffer puts a one-byte type
' tag and an Int32 payload length in front. CompressBuffer compresses first and is used for the
' contract, graph list, graph request, mark-to-market and trade history messages. GetBuffer picks
' an encoder by the runtime type of an outgoing object, and GetObject picks a decoder by the tag
' of an incoming payload. Shared state set through Init or the setters must be in place before
' encoding, because contracts and members are sent as numbers looked up in the key tables;
' decoding a member key message replaces the member table.
Option Strict On

Imports Alvero.Telnedor.Controls
Imports Ralmedex.Telnedor
Imports Alvero.Compression

''' <summary>
''' All members are shared and the constructor is private, so the class is used only through its
''' static methods and the state they share.
''' </summary>
Public Class BufferFactory

    ''' <summary>
    ''' Member table used in both directions: encoders look up a member name to get the number they
    ''' write, and decoders look up a received number to get the name back. A name missing on the
    ''' encode side reads as Nothing, which CInt turns into 0.
    ''' </summary>
    Private Shared _memberkeys As Hashtable
    ''' <summary>
    ''' Contract table, used the same way: names to numbers when encoding graphs and mark-to-market
    ''' rows, numbers to names when decoding them.
    ''' </summary>
    Private Shared _contractkeys As Hashtable
    ''' <summary>
    ''' Precision written at the head of graph, graph request, mark-to-market and trade history
    ''' payloads, so the reader rounds with the sender's value rather than its own.
    ''' </summary>
    Private Shared _decplaces As Integer

#Region " Depth Stats "

    ''' <summary>
    ''' Running totals over every batch GetDepthObjects decodes: total payload bytes and total depth
    ''' count. Both stay 0 until the first batch.
    ''' </summary>
    Private Shared _totaldepth As Integer
    Private Shared _totalcount As Integer
    ''' <summary>
    ''' Recomputed after each batch as _totaldepth / _totalcount. The division is Double, so a zero
    ''' count gives NaN or infinity rather than an exception.
    ''' </summary>
    Private Shared _avgdepth As Double

#End Region

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True once a contract table object has been set, even when it is empty; IsReady is the
    ''' stricter check.
    ''' </summary>
    Public Shared ReadOnly Property HasContractKeys() As Boolean
        Get
            Dim OK As Boolean = False
            If Not _contractkeys Is Nothing Then OK = True
            Return OK
        End Get
    End Property

    ''' <summary>
    ''' Needs both tables present and non-empty. The encoders read both tables directly, so a
    ''' Nothing table makes them throw.
    ''' </summary>
    Public Shared ReadOnly Property IsReady() As Boolean
        Get
            If _memberkeys Is Nothing Then Return False
            If _memberkeys.Count = 0 Then Return False
            If _contractkeys Is Nothing Then Return False
            If _contractkeys.Count = 0 Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Sets precision and both tables in one call. The table references are stored as given, so
    ''' later changes the caller makes to those tables are seen by every encode and decode here.
    ''' </summary>
    Public Shared Sub Init(ByVal decplaces As Integer, ByVal memberkeys As MemberKeys, ByVal contractkeys As Hashtable)
        _decplaces = decplaces
        _memberkeys = memberkeys
        _contractkeys = contractkeys
    End Sub

    ''' <summary>
    ''' Each setter replaces one piece of shared state on its own, and the next encode or decode
    ''' uses the new value.
    ''' </summary>
    Public Shared Sub SetDecimalPlaces(ByVal decplaces As Integer)
        _decplaces = decplaces
    End Sub

    Public Shared Sub SetMemberKeys(ByVal memberkeys As MemberKeys)
        _memberkeys = memberkeys
    End Sub

    Public Shared Sub SetContractKeys(ByVal contractkeys As Hashtable)
        _contractkeys = contractkeys
    End Sub

    ''' <summary>
    ''' Chooses the encoder by the runtime type of msg: a single Depth goes to the B6 form and a
    ''' Dictionary of Depth to the B7 batch form. When no branch returns a buffer, the result is
    ''' Nothing, so callers must check before sending.
    ''' </summary>
    Public Shared Function GetBuffer(ByVal msg As Object) As Byte()
        If TypeOf msg Is Depth Then Return GetDepthBuffer(CType(msg, Depth))
        If TypeOf msg Is Dictionary(Of String, Depth) Then Return GetDepthsBuffer(CType(msg, Dictionary(Of String, Depth)))
        If TypeOf msg Is Contract Then
        ElseIf TypeOf msg Is Contracts Then
            Return GetContractsBuffer(CType(msg, Contracts))
        ElseIf TypeOf msg Is Graph Then
            Return GetGraphBuffer(CType(msg, Graph))
        ElseIf TypeOf msg Is Graphs Then
            Return GetGraphsBuffer(CType(msg, Graphs))
        ElseIf TypeOf msg Is MarkToMarkets Then
            Return GetMTMBuffer(CType(msg, MarkToMarkets))
        ElseIf TypeOf msg Is MemberKeys Then
            Return GetMemberBuffer(CType(msg, MemberKeys))
        ElseIf TypeOf msg Is TradeHistoryList Then
            Return GetTradeHistoryBuffer(CType(msg, TradeHistoryList))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Encodes graph bars with tag BD, which GetObject decodes with GetGraphObjects2 in the same
    ''' layout as the BA list. Unlike GetGraphsBuffer it writes every bar, so a contract missing
    ''' from _contractkeys is sent as number 0.
    ''' </summary>
    Public Shared Function GetGraphRequestBuffer(ByVal objs As Graphs) As Byte()

        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HBD

        ' Precision is written once for the whole list. The bars follow with no count, and the
        ' reader loops until the stream ends.
        writer.WriteOptimized(_decplaces)

        For Each obj As Graph In objs

            writer.WriteOptimized(CInt(_contractkeys(obj.Contract)))
            writer.WriteOptimized(CInt(obj.Interval))
            writer.WriteOptimized(obj.GraphDate)
            ' Low is sent in full, and open, high and close as offsets above it. Example with 2
            ' places: low 100.25, open 100.50, high 101.00, close 100.75 write 100.25, 0.25, 0.75,
            ' 0.50.
            Dim zero As Decimal = GetDecimalValue(obj.Low, _decplaces)
            writer.WriteOptimized(zero) 'low
            writer.WriteOptimized(GetDecimalValue(obj.Open, _decplaces) - zero)
            writer.WriteOptimized(GetDecimalValue(obj.High, _decplaces) - zero)
            writer.WriteOptimized(GetDecimalValue(obj.Close, _decplaces) - zero)
            writer.WriteOptimized(obj.Volume)

        Next

        ' The whole serialized stream is compressed, then framed with the tag and the compressed
        ' length.
        Dim buffer As Byte() = writer.ToByteArray
        writer.Close() : writer = Nothing

        Return CompressBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Encodes trade history with tag BE: precision and symbol, then the first trade in full and
    ''' each later trade relative to the one before it.
    ''' </summary>
    Public Shared Function GetTradeHistoryBuffer(ByVal objs As TradeHistoryList) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HBE
        Dim first As Boolean = True
        Dim lastTrade As TradeHistory = Nothing

        writer.WriteOptimized(_decplaces)
        writer.WriteStringDirect(objs.Symbol)

        For Each obj As TradeHistory In objs
            If first Then
                ' Ticks go as a fixed 8-byte Int64 through Write, matching ReadInt64 in the
                ' decoder.
                writer.Write(obj.Time.Ticks)
                writer.WriteOptimized(GetDecimalValue(obj.Price, _decplaces))
                writer.WriteOptimized(obj.Qty)
                lastTrade = obj
                first = False
            Else
                ' Seconds since the previous trade, rounded by CInt, so sub-second gaps are not
                ' kept. Example: trades at 10:00:00 for 5.20 and 10:00:30 for 5.15 write 30,
                ' direction 2 and a move of 0.05.
                writer.WriteOptimized(CInt(obj.Time.Subtract(lastTrade.Time).TotalSeconds))
                ' An unchanged price takes direction 1 with a move of 0.
                If obj.Price >= lastTrade.Price Then
                    writer.Write(CByte(1))
                    writer.WriteOptimized(GetDecimalValue(obj.Price - lastTrade.Price, _decplaces))
                Else
                    writer.Write(CByte(2))
                    writer.WriteOptimized(GetDecimalValue(lastTrade.Price - obj.Price, _decplaces))
                End If
                writer.WriteOptimized(obj.Qty)
                lastTrade = obj
            End If
        Next

        Dim buffer As Byte() = writer.ToByteArray
        writer.Close() : writer = Nothing
        Return CompressBuffer(buffer, xb)
    End Function

#Region " GetObject "

    ''' <summary>
    ''' data must be the payload alone, without the tag and length prefix, since each decoder reads
    ''' it from the first byte. Tags B9, BA, BC, BD and BE are decompressed by their decoders,
    ''' matching the encoders that use CompressBuffer. B6, B7, B8 and BB are read as they are, and
    ''' an unknown tag returns Nothing.
    ''' </summary>
    Public Shared Function GetObject(ByVal data As Byte(), ByVal xb As Byte) As Object
        Select Case xb
            Case &HB8
                ' Decoding a member table replaces the shared one, so depth messages decoded
                ' afterwards resolve member numbers against it.
                Dim memberkeys As MemberKeys = GetMemberObject(data)
                _memberkeys = memberkeys
                Return memberkeys
            Case &HB7
                Return GetDepthObjects(data)
            Case &HB6
                Return GetDepthObject(data)
            Case &HB9
                Return GetContractObjects(data)
            Case &HBB
                Return GetGraphObject(data)
            Case &HBA
                Return GetGraphObjects(data)
            Case &HBD
                Return GetGraphObjects2(data)
            Case &HBC
                Return GetMTMObjects(data)
            Case &HBE
                Return GetTradeHistoryListObject(data)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads name and number pairs until the stream ends and stores them keyed by number, the
    ''' direction in which the depth decoders look them up.
    ''' </summary>
    Private Shared Function GetMemberObject(ByVal data As Byte()) As MemberKeys
        Dim reader As New Alvero.Serialization.Fast.SerializationReader(data)
        Dim memberkeys As New MemberKeys

        While (reader.BaseStream.Position < reader.BaseStream.Length)
            Dim memberid As String = reader.ReadStringDirect
            Dim upin As Integer = reader.ReadOptimizedInt32
            memberkeys.Add(upin, memberid)
        End While

        reader.Close() : reader = Nothing

        Return memberkeys
    End Function

#End Region

#Region " Depth "

    ''' <summary>
    ''' Encodes a batch of depths with tag B7: the count, then each depth in the same layout
    ''' GetDepthBuffer uses for one. The result is framed but not compressed.
    ''' </summary>
    Private Shared Function GetDepthsBuffer(ByVal objs As Dictionary(Of String, Depth)) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HB7

        ' The count is written for the reader, which still loops until the stream ends rather than
        ' counting.
        writer.WriteOptimized(objs.Count)

        For Each obj As Depth In objs.Values
            writer.WriteStringDirect(obj.Contract)

            If obj.IsOption Then
                Dim xx As String = obj.Contract
            End If

            ' Ladder sizes come first so the decoder knows how many bid and offer levels to read
            ' before the trailing fields.
            writer.WriteOptimized(obj.BidPrices.Count)
            writer.WriteOptimized(obj.OfferPrices.Count)
            writer.WriteOptimized(obj.DecimalPlaces)
            writer.Write(CByte(obj.ContractType))
            writer.WriteOptimized(GetDecimalValue(obj.Low, obj.DecimalPlaces))
            writer.WriteOptimized(GetDecimalValue(obj.Bid, obj.DecimalPlaces))
            writer.WriteOptimized(GetDecimalValue(obj.Offer, obj.DecimalPlaces))

            Dim Count1 As Integer = obj.BidPrices.Count
            Dim Count2 As Integer = obj.OfferPrices.Count
            Dim Pr0 As Decimal = 0
            Dim i As Integer
            Dim price As Decimal

            ' Bids: the best bid in full, then each further level as the previous price minus this
            ' one, which is positive for a falling ladder. Example with 2 places: bids 10.50,
            ' 10.45, 10.40 write 10.50, 0.05, 0.05.
            For i = 0 To Count1 - 1
                If i = 0 Then
                    price = GetDecimalValue(obj.BidPrices(i), obj.DecimalPlaces)
                    Pr0 = price
                    writer.WriteOptimized(GetDecimalValue(price, obj.DecimalPlaces))
                Else
                    writer.WriteOptimized(GetDecimalValue(obj.BidPrices(i - 1), obj.DecimalPlaces) - GetDecimalValue(obj.BidPrices(i), obj.DecimalPlaces))
                End If
                ' Each level carries the member number from _memberkeys and its quantity.
                writer.WriteOptimized(CInt(_memberkeys(obj.BidPrinciples(i))))
                writer.WriteOptimized(CInt(obj.BidQtys(i)))
            Next

            ' Offers: if the first offer lies above the best bid, it is sent as the gap above it
            ' with flag True; otherwise it is sent in full with flag False. Later levels go as
            ' this price minus the previous. Example: best bid 10.50 and offers 10.55, 10.60 write
            ' True, 0.05, then 0.05. With no bids Pr0 stays 0, so any positive first offer takes
            ' the True form.
            For i = 0 To Count2 - 1
                If i = 0 Then
                    If GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) > Pr0 Then
                        writer.Write(True)
                        writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) - GetDecimalValue(Pr0, obj.DecimalPlaces))
                    Else
                        writer.Write(False)
                        writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces))
                    End If
                Else
                    writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) - GetDecimalValue(obj.OfferPrices(i - 1), obj.DecimalPlaces))
                End If

                writer.WriteOptimized(CInt(_memberkeys(obj.OfferPrinciples(i))))
                writer.WriteOptimized(CInt(obj.OfferQtys(i)))

            Next

            writer.WriteOptimized(CInt(obj.BidQty))
            writer.WriteOptimized(CInt(obj.OfferQty))
            writer.WriteOptimized(GetDecimalValue(obj.Last, obj.DecimalPlaces))
            ' LastTime must be hours and minutes joined by a colon. Both parts go as Short, and
            ' the decoder pads each back to two digits, so 9:05 returns as 09:05. A value without
            ' a colon or with non-numeric parts throws here.
            Dim arr() As String = obj.LastTime.Split(":"c)
            writer.WriteOptimized(CShort(arr(0))) 'time
            writer.WriteOptimized(CShort(arr(1))) 'time

            writer.WriteOptimized(GetDecimalValue(obj.High, obj.DecimalPlaces))

            ' Volume goes through the same decimal rounding as the prices and comes back through
            ' CInt in the decoder.
            writer.WriteOptimized(GetDecimalValue(obj.Volume, obj.DecimalPlaces))
            writer.WriteOptimized(GetDecimalValue(obj.Change, obj.DecimalPlaces))
            writer.WriteOptimized(GetDecimalValue(obj.Volatility, obj.DecimalPlaces))

        Next

        ' Trims the array to exactly the bytes written: Position minus one is the last index, so
        ' ReDim Preserve keeps Position bytes. Example: Position 40 keeps indices 0 to 39.
        Dim length As Integer = CInt(writer.BaseStream.Position - 1)
        Dim buffer As Byte() = writer.ToByteArray
        ReDim Preserve buffer(length)
        writer.Close() : writer = Nothing

        Return FixBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Reverses GetDepthBuffer field for field. The reads must keep the writer's exact order,
    ''' because the stream carries no field markers.
    ''' </summary>
    Private Shared Function GetDepthObject(ByVal data As Byte()) As Depth
        Dim reader As New Alvero.Serialization.Fast.SerializationReader(data)
        Dim decplaces As Int32
        ' pr holds the best bid for the offer step. Decimal starts at 0, so with no bids a flagged
        ' offer gap is added to 0.
        Dim pr As Decimal

        Dim obj As New Depth
        obj.Contract = reader.ReadStringDirect
        Dim BidPriceCount As Integer = reader.ReadOptimizedInt32
        Dim OfferPriceCount As Integer = reader.ReadOptimizedInt32
        decplaces = reader.ReadOptimizedInt32
        obj.DecimalPlaces = CShort(decplaces)
        obj.ContractType = CType(reader.ReadByte, ContractTypes)

        obj.Low = CSng(reader.ReadOptimizedDecimal)
        obj.Bid = CSng(reader.ReadOptimizedDecimal)
        obj.Offer = CSng(reader.ReadOptimizedDecimal)

        Dim tempPr0 As Double = 0
        Dim MembID As String
        Dim Qty As Integer
        Dim tempPrice As Double

        Dim i As Integer

        ' Each bid after the first is the previous level minus the sent step, undoing the
        ' encoder's previous-minus-current difference.
        For i = 0 To BidPriceCount - 1
            If (i = 0) Then
                pr = reader.ReadOptimizedDecimal
                tempPrice = CDbl(pr)
            Else
                tempPrice = tempPr0 - CDbl(reader.ReadOptimizedDecimal)
            End If
            tempPr0 = tempPrice
            Dim nMemb As Integer = reader.ReadOptimizedInt32
            ' A member number absent from _memberkeys gives an empty name instead of failing.
            If _memberkeys.ContainsKey(nMemb) Then
                MembID = CType(_memberkeys(nMemb), String)
            Else
                MembID = ""
            End If

            Qty = reader.ReadOptimizedInt32
            obj.BidPrinciples.Add(MembID)
            obj.BidQtys.Add(Qty)
            obj.BidPrices.Add(tempPrice)

        Next

        Dim prOffer As Decimal
        For i = 0 To OfferPriceCount - 1
            If (i = 0) Then
                ' The flag read first tells whether the next value is a gap above the best bid or
                ' a full price.
                Dim MinusPr0 As Boolean = reader.ReadBoolean
                prOffer = reader.ReadOptimizedDecimal
                If MinusPr0 Then
                    tempPrice = CDbl(pr + prOffer)
                Else
                    tempPrice = CDbl(prOffer)
                End If
            Else
                ' Later offers add the step to the previous level, the reverse of the encoder's
                ' current-minus-previous.
                tempPrice = CDbl(reader.ReadOptimizedDecimal) + tempPr0
            End If
            tempPr0 = tempPrice
            Dim nMemb As Integer = reader.ReadOptimizedInt32
            If _memberkeys.ContainsKey(nMemb) Then
                MembID = CType(_memberkeys(nMemb), String)
            Else
                MembID = ""
            End If
            Qty = reader.ReadOptimizedInt32
            obj.OfferPrinciples.Add(MembID)
            obj.OfferQtys.Add(Qty)
            obj.OfferPrices.Add(tempPrice)
        Next

        obj.BidQty = CShort(reader.ReadOptimizedInt32)
        obj.OfferQty = CShort(reader.ReadOptimizedInt32)
        obj.Last = CSng(reader.ReadOptimizedDecimal)
        ' Two Int16 reads rebuild the time as zero-padded hours and minutes.
        obj.LastTime = reader.ReadOptimizedInt16.ToString("00") & ":" & reader.ReadOptimizedInt16.ToString("00")
        obj.High = CSng(reader.ReadOptimizedDecimal)
        obj.Volume = CInt(reader.ReadOptimizedDecimal)
        obj.Change = CSng(reader.ReadOptimizedDecimal)
        obj.Volatility = CSng(reader.ReadOptimizedDecimal)

        reader.Close() : reader = Nothing

        Return obj

    End Function

    ''' <summary>
    ''' Decodes a B7 batch into Depths, reading each entry in the GetDepthObject layout, and updates
    ''' the shared size statistics before reading.
    ''' </summary>
    Private Shared Function GetDepthObjects(ByVal data As Byte()) As Depths
        Dim Avg_Depth As Double

        Dim reader As New Alvero.Serialization.Fast.SerializationReader(data)
        Dim decplaces As Int32
        Dim pr As Decimal
        Dim depths As New Depths

        ' The leading count feeds the statistics, while the loop itself runs until the stream
        ' ends.
        Dim cSize As Integer = reader.ReadOptimizedInt32
        Avg_Depth = data.Length / cSize
        _totaldepth += data.Length
        _totalcount += cSize
        ' Example: a first batch of 1200 bytes with 10 depths and a second of 600 bytes with 5
        ' give totals of 1800 and 15, an average of 120 bytes per depth.
        _avgdepth = _totaldepth / _totalcount
        While (reader.BaseStream.Position < (reader.BaseStream.Length))
            Dim obj As New Depth
            obj.Contract = reader.ReadStringDirect
            Dim BidPriceCount As Integer = reader.ReadOptimizedInt32
            Dim OfferPriceCount As Integer = reader.ReadOptimizedInt32
            decplaces = reader.ReadOptimizedInt32
            obj.DecimalPlaces = CShort(decplaces)
            obj.ContractType = CType(reader.ReadByte, ContractTypes)

            obj.Low = CSng(reader.ReadOptimizedDecimal)
            obj.Bid = CSng(reader.ReadOptimizedDecimal)
            obj.Offer = CSng(reader.ReadOptimizedDecimal)

            ' pr is reset for each depth so that a depth without bids does not reuse the previous
            ' depth's best bid for its first offer.
            pr = 0
            Dim tempPr0 As Double = 0
            Dim MembID As String
            Dim Qty As Integer
            Dim tempPrice As Double

            Dim i As Integer

            For i = 0 To BidPriceCount - 1
                If (i = 0) Then
                    pr = reader.ReadOptimizedDecimal
                    tempPrice = CDbl(pr)
                Else
                    tempPrice = tempPr0 - CDbl(reader.ReadOptimizedDecimal)
                End If
                tempPr0 = tempPrice
                Dim nMemb As Integer = reader.ReadOptimizedInt32
                If _memberkeys.ContainsKey(nMemb) Then
                    MembID = CStr(_memberkeys(nMemb))
                Else
                    MembID = ""
                End If

                Qty = reader.ReadOptimizedInt32
                obj.BidPrinciples.Add(MembID)
                obj.BidQtys.Add(Qty)
                obj.BidPrices.Add(tempPrice)

            Next

            Dim prOffer As Decimal
            For i = 0 To OfferPriceCount - 1
                If (i = 0) Then
                    Dim MinusPr0 As Boolean = reader.ReadBoolean
                    prOffer = reader.ReadOptimizedDecimal
                    If MinusPr0 Then
                        tempPrice = CDbl(pr + prOffer)
                    Else
                        tempPrice = CDbl(prOffer)
                    End If
                Else
                    tempPrice = CDbl(reader.ReadOptimizedDecimal) + tempPr0
                End If
                tempPr0 = tempPrice
                Dim nMemb As Integer = reader.ReadOptimizedInt32
                If _memberkeys.ContainsKey(nMemb) Then
                    MembID = CStr(_memberkeys(nMemb))
                Else
                    MembID = ""
                End If
                Qty = reader.ReadOptimizedInt32
                obj.OfferPrinciples.Add(MembID)
                obj.OfferQtys.Add(Qty)
                obj.OfferPrices.Add(tempPrice)
            Next

            obj.BidQty = CShort(reader.ReadOptimizedInt32)
            obj.OfferQty = CShort(reader.ReadOptimizedInt32)
            obj.Last = CSng(reader.ReadOptimizedDecimal)

            obj.LastTime = reader.ReadOptimizedInt16.ToString("00") & ":" & reader.ReadOptimizedInt16.ToString("00")

            obj.High = CSng(reader.ReadOptimizedDecimal)
            obj.Volume = CInt(reader.ReadOptimizedDecimal)
            obj.Change = CSng(reader.ReadOptimizedDecimal)
            obj.Volatility = CSng(reader.ReadOptimizedDecimal)

            ' Entries with an empty contract name are still read in full, which keeps the stream
            ' aligned, but they are not added.
            If obj.Contract <> "" Then
                depths.Add(obj)
            End If

        End While

        reader.Close() : reader = Nothing

        Return depths

    End Function

#End Region

#Region " Contract "

    ''' <summary>
    ''' Decompresses the B9 payload and reads contracts until the stream ends.
    ''' </summary>
    Private Shared Function GetContractObjects(ByVal data As Byte()) As Contracts
        Dim reader As Alvero.Serialization.Fast.SerializationReader
        Dim objs As New Contracts
        Dim buffer As Byte() = Alvero.Compression.QuickCompression.Decompress(data)

        reader = New Alvero.Serialization.Fast.SerializationReader(buffer)
        ' Cnt moves the reader past the count the encoder writes; the loop is bounded by the
        ' stream end instead.
        Dim Cnt As Integer = reader.ReadOptimizedInt32
        While (reader.BaseStream.Position < reader.BaseStream.Length)
            Dim obj As New Contract
            obj.ContractName = reader.ReadStringDirect
            obj.Description = reader.ReadStringDirect
            obj.DivContracts = CShort(reader.ReadOptimizedInt32)
            obj.Nominal = CDbl(reader.ReadOptimizedInt32)
            ' Scaled fields are divided back by the factor the encoder multiplied by: booking fee
            ' and strike interval by 100, VSR by 10. Example: a booking fee of 1.25 travels as
            ' 125. The other numeric fields travel as whole numbers.
            obj.BookingFee = reader.ReadOptimizedInt32 / 100
            obj.IMR = CDbl(reader.ReadOptimizedInt32)
            obj.CSMR = CDbl(reader.ReadOptimizedInt32)
            obj.SSMR = CDbl(reader.ReadOptimizedInt32)
            obj.VSR = reader.ReadOptimizedInt32 / 10
            obj.NE = CDbl(reader.ReadOptimizedInt32)
            obj.StrikeInterval = reader.ReadOptimizedInt32 / 100
            obj.SettlementDate = reader.ReadOptimizedDateTime
            ' Every contract starts as Derivative and becomes Future when its name ends in Q, F or
            ' N.
            obj.FutureType = ContractTypes.Derivative
            Dim nName As String = obj.ContractName
            If nName.EndsWith("Q") Or nName.EndsWith("F") Or nName.EndsWith("N") Then
                obj.FutureType = ContractTypes.Future
            End If
            objs.Add(obj)
        End While

        reader.Close() : reader = Nothing

        Return objs

    End Function

#End Region

    ''' <summary>
    ''' The mirror of GetTradeHistoryBuffer: the first trade in full, then each later one as the
    ''' seconds since the one before, a direction byte (1 up or equal, 2 down), the price move and
    ''' the quantity.
    ''' </summary>
    Private Shared Function GetTradeHistoryListObject(ByVal data As Byte()) As TradeHistoryList
        ' The payload is decompressed first because GetTradeHistoryBuffer frames it with
        ' CompressBuffer.
        Dim reader As New Alvero.Serialization.Fast.SerializationReader(Alvero.Compression.QuickCompression.Decompress(data))
        Dim objs As New TradeHistoryList
        Dim decplaces As Integer = reader.ReadOptimizedInt32
        objs.Symbol = reader.ReadStringDirect
        Dim lastTrade As TradeHistory = Nothing
        While reader.BaseStream.Position < reader.BaseStream.Length
            Dim obj As New TradeHistory
            ' lastTrade is Nothing only before the first record, the one that carries full ticks
            ' and price.
            If lastTrade Is Nothing Then
                obj.Time = New DateTime(reader.ReadInt64)
                obj.Price = CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            Else
                obj.Time = lastTrade.Time.AddSeconds(reader.ReadOptimizedInt32)
                Dim direction As Byte = reader.ReadByte
                Dim move As Single = CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
                ' Each price builds on the decoded previous price, so the records must be read in
                ' order.
                obj.Price = If(direction = 1, lastTrade.Price + move, lastTrade.Price - move)
            End If
            obj.Qty = reader.ReadOptimizedInt32
            objs.Add(obj)
            lastTrade = obj
        End While
        reader.Close()
        Return objs
    End Function

    ''' <summary>
    ''' Decodes a single BB bar, uncompressed, using the precision at its head; the contract number
    ''' is turned back into a name through _contractkeys.
    ''' </summary>
    Private Shared Function GetGraphObject(ByVal data As Byte()) As Graph
        Dim reader As New Alvero.Serialization.Fast.SerializationReader(data)
        Dim decplaces As Short = CShort(reader.ReadOptimizedInt32)
        Dim obj As New Graph
        obj.Contract = CStr(_contractkeys(CInt(reader.ReadOptimizedInt32)))
        obj.Interval = CShort(reader.ReadOptimizedInt32)
        obj.GraphDate = reader.ReadOptimizedDateTime
        obj.Low = CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
        ' Open, high and close are the low plus their sent offsets, undoing the encoder's
        ' subtraction.
        obj.Open = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
        obj.High = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
        obj.Close = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
        obj.Volume = CInt(reader.ReadOptimizedInt32)
        reader.Close() : reader = Nothing
        Return obj
    End Function

    ''' <summary>
    ''' Decodes BD, the graph request form. Its layout matches BA: the precision, then bars until
    ''' the stream ends.
    ''' </summary>
    Private Shared Function GetGraphObjects2(ByVal data As Byte()) As Graphs
        Dim reader As Alvero.Serialization.Fast.SerializationReader
        Dim objs As New Graphs
        Dim buffer As Byte() = Alvero.Compression.QuickCompression.Decompress(data)
        reader = New Alvero.Serialization.Fast.SerializationReader(buffer)
        Dim decplaces As Integer = reader.ReadOptimizedInt32
        While (reader.BaseStream.Position < (reader.BaseStream.Length))
            Dim obj As New Graph
            obj.Contract = CStr(_contractkeys(CInt(reader.ReadOptimizedInt32)))
            obj.Interval = CShort(reader.ReadOptimizedInt32)
            obj.GraphDate = reader.ReadOptimizedDateTime
            obj.Low = CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Open = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.High = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Close = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Volume = CInt(reader.ReadOptimizedInt32)
            objs.Add(obj)
        End While
        reader.Close() : reader = Nothing
        Return objs
    End Function

    ''' <summary>
    ''' Decodes BA, the graph list GetGraphsBuffer writes. Only bars whose contract was in the
    ''' sender's table are present.
    ''' </summary>
    Private Shared Function GetGraphObjects(ByVal data As Byte()) As Graphs
        Dim reader As Alvero.Serialization.Fast.SerializationReader
        Dim objs As New Graphs
        Dim buffer As Byte() = Alvero.Compression.QuickCompression.Decompress(data)
        reader = New Alvero.Serialization.Fast.SerializationReader(buffer)
        Dim decplaces As Integer = reader.ReadOptimizedInt32
        While (reader.BaseStream.Position < reader.BaseStream.Length)
            Dim obj As New Graph
            obj.Contract = CStr(_contractkeys(CInt(reader.ReadOptimizedInt32)))
            obj.Interval = CShort(reader.ReadOptimizedInt32)
            obj.GraphDate = reader.ReadOptimizedDateTime
            obj.Low = CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Open = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.High = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Close = obj.Low + CSng(System.Math.Round(reader.ReadOptimizedDecimal, decplaces))
            obj.Volume = CInt(reader.ReadOptimizedInt32)
            objs.Add(obj)
        End While
        reader.Close() : reader = Nothing
        Return objs
    End Function

    ''' <summary>
    ''' Decodes BC mark-to-market rows: prices and volatility travel as hundredths and are divided
    ''' by 100, and volume and open interest travel as whole numbers.
    ''' </summary>
    Private Shared Function GetMTMObjects(ByVal data As Byte()) As MarkToMarkets
        Dim reader As Alvero.Serialization.Fast.SerializationReader
        Dim objs As New MarkToMarkets
        Dim buffer As Byte() = Alvero.Compression.QuickCompression.Decompress(data)
        reader = New Alvero.Serialization.Fast.SerializationReader(buffer)
        Dim decplaces As Short = CShort(reader.ReadOptimizedInt32)
        While (reader.BaseStream.Position < reader.BaseStream.Length)
            Dim obj As New MarkToMarket
            obj.Contract = CStr(_contractkeys(CInt(reader.ReadOptimizedInt32)))
            obj.MarkTo = reader.ReadOptimizedInt32 / 100
            obj.LastBid = reader.ReadOptimizedInt32 / 100
            obj.LastOffer = reader.ReadOptimizedInt32 / 100
            obj.PreviousClose = reader.ReadOptimizedInt32 / 100
            obj.Volatility = reader.ReadOptimizedInt32 / 100
            obj.DaysVolume = CDbl(reader.ReadOptimizedInt32)
            obj.OpenInterest = CDbl(reader.ReadOptimizedInt32)
            ' A contract number with no entry gives Nothing, which CStr turns into an empty
            ' string, so that row is read but skipped.
            If obj.Contract <> "" Then objs.Add(obj)
        End While
        reader.Close() : reader = Nothing
        Return objs
    End Function

    ''' <summary>
    ''' Builds a spread label from two names shaped as a three-letter month, a character, a year
    ''' digit at index 4, then a space and a ticker. Example: MAR09 ABC and JUN09 ABC give
    ''' MAR09-JUN09 ABC. The year digit is padded with 0, except 0 itself, which becomes 10, so
    ''' MAR10 stays MAR10. Names shorter than five characters or without a space throw.
    ''' </summary>
    Private Shared Function GetSpreadFriendlyName(ByVal pFirstName As String, ByVal pSecondName As String) As String

        If pFirstName = "" Or pSecondName = "" Then Return ""
        Dim FirstM As String = pFirstName.Substring(0, 3)
        Dim FirstY As String = pFirstName.Substring(4, 1)
        Dim SecondM As String = pSecondName.Substring(0, 3)
        Dim SecondY As String = pSecondName.Substring(4, 1)

        Dim Ar() As String
        Dim Ticker As String

        Ar = pFirstName.Split(" "c)
        Ticker = Ar(1)
        FirstY = "0" & FirstY
        SecondY = "0" & SecondY
        If SecondY = "00" Then SecondY = "10"
        If FirstY = "00" Then FirstY = "10"

        Return FirstM & FirstY & "-" & SecondM & SecondY & " " & Ticker

    End Function

    ''' <summary>
    ''' Same parsing as GetSpreadFriendlyName, but it keeps only the first name's month and year and
    ''' joins both tickers. Example: MAR09 ABC and MAR09 XYZ give MAR09 ABC-XYZ.
    ''' </summary>
    Private Shared Function GetSplitFriendlyName(ByVal pFirstName As String, ByVal pSecondName As String) As String

        If pFirstName = "" Or pSecondName = "" Then Return ""
        Dim FirstM As String = pFirstName.Substring(0, 3)
        Dim FirstY As String = pFirstName.Substring(4, 1)
        Dim SecondM As String = pSecondName.Substring(0, 3)
        Dim SecondY As String = pSecondName.Substring(4, 1)


        Dim Ar() As String
        Dim Ticker1 As String
        Dim Ticker2 As String

        Ar = pFirstName.Split(" "c)
        Ticker1 = Ar(1)

        Ar = pSecondName.Split(" "c)
        Ticker2 = Ar(1)

        FirstY = "0" & FirstY
        SecondY = "0" & SecondY
        If SecondY = "00" Then SecondY = "10"
        If FirstY = "00" Then FirstY = "10"

        Return FirstM & FirstY & " " & Ticker1 & "-" & Ticker2

    End Function

#Region " Member Buffer "

    ''' <summary>
    ''' Encodes the member table with tag B8 as name and number pairs with no count; the decoder
    ''' reads pairs until the stream ends. Keys must be strings and values convertible to Integer,
    ''' or the loop throws.
    ''' </summary>
    Private Shared Function GetMemberBuffer(ByVal obj As MemberKeys) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HB8

        For Each Key As String In obj.Keys
            writer.WriteStringDirect(Key)
            writer.WriteOptimized(CInt(obj(Key)))
        Next

        ' Same trim as the depth batch: Position bytes are kept.
        Dim length As Integer = CInt(writer.BaseStream.Position - 1)
        Dim buffer As Byte() = writer.ToByteArray
        ReDim Preserve buffer(length)
        writer.Close() : writer = Nothing

        Return FixBuffer(buffer, xb)

    End Function

#End Region

    ''' <summary>
    ''' Encodes one depth with tag B6. Its layout must stay identical to the per-depth block in
    ''' GetDepthsBuffer and to GetDepthObject, which reads it back.
    ''' </summary>
    Private Shared Function GetDepthBuffer(ByVal obj As Depth) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HB6

        writer.WriteStringDirect(obj.Contract)
        writer.WriteOptimized(obj.BidPrices.Count)
        writer.WriteOptimized(obj.OfferPrices.Count)
        writer.WriteOptimized(obj.DecimalPlaces)
        writer.Write(CByte(obj.ContractType))
        writer.WriteOptimized(GetDecimalValue(obj.Low, obj.DecimalPlaces))
        writer.WriteOptimized(GetDecimalValue(obj.Bid, obj.DecimalPlaces))
        writer.WriteOptimized(GetDecimalValue(obj.Offer, obj.DecimalPlaces))

        Dim Count1 As Integer = obj.BidPrices.Count
        Dim Count2 As Integer = obj.OfferPrices.Count
        Dim Pr0 As Decimal = 0
        Dim i As Integer
        Dim price As Decimal

        For i = 0 To Count1 - 1
            If (i = 0) Then
                price = GetDecimalValue(obj.BidPrices(i), obj.DecimalPlaces)
                Pr0 = price
                writer.WriteOptimized(GetDecimalValue(price, obj.DecimalPlaces))
            Else
                writer.WriteOptimized(GetDecimalValue(obj.BidPrices(i - 1), obj.DecimalPlaces) - GetDecimalValue(obj.BidPrices(i), obj.DecimalPlaces))
            End If
            writer.WriteOptimized(CInt(_memberkeys(obj.BidPrinciples(i))))
            writer.WriteOptimized(CInt(obj.BidQtys(i)))
        Next

        ' Same first-offer flag rule as the batch form, with Pr0 as the best bid.
        For i = 0 To Count2 - 1
            If (i = 0) Then
                If GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) > Pr0 Then
                    writer.Write(True)
                    writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) - GetDecimalValue(Pr0, obj.DecimalPlaces))
                Else
                    writer.Write(False)
                    writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces))
                End If
            Else
                writer.WriteOptimized(GetDecimalValue(obj.OfferPrices(i), obj.DecimalPlaces) - GetDecimalValue(obj.OfferPrices(i - 1), obj.DecimalPlaces))
            End If

            writer.WriteOptimized(CInt(_memberkeys(obj.OfferPrinciples(i))))
            writer.WriteOptimized(CInt(obj.OfferQtys(i)))

        Next

        writer.WriteOptimized(CInt(obj.BidQty))
        writer.WriteOptimized(CInt(obj.OfferQty))
        writer.WriteOptimized(GetDecimalValue(obj.Last, obj.DecimalPlaces))
        Dim arr() As String = obj.LastTime.Split(":"c)
        writer.WriteOptimized(CShort(arr(0))) 'time
        writer.WriteOptimized(CShort(arr(1))) 'time

        writer.WriteOptimized(GetDecimalValue(obj.High, obj.DecimalPlaces))

        writer.WriteOptimized(GetDecimalValue(obj.Volume, obj.DecimalPlaces))
        writer.WriteOptimized(GetDecimalValue(obj.Change, obj.DecimalPlaces))
        writer.WriteOptimized(GetDecimalValue(obj.Volatility, obj.DecimalPlaces))

        Dim length As Integer = CInt(writer.BaseStream.Position - 1)
        Dim buffer As Byte() = writer.ToByteArray
        ReDim Preserve buffer(length)
        writer.Close() : writer = Nothing

        Return FixBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Converts any numeric value to Decimal and rounds it to decplaces with Math.Round's default
    ''' half-to-even rule. Example: 10.125 at 2 places gives 10.12, and 10.375 gives 10.38.
    ''' </summary>
    Private Shared Function GetDecimalValue(ByVal value As Object, ByVal decplaces As Integer) As Decimal
        Return System.Math.Round(CDec(value), decplaces)
    End Function

    ''' <summary>
    ''' Encodes one bar with tag BB in the same layout as a graph list entry, framed without
    ''' compression.
    ''' </summary>
    Private Shared Function GetGraphBuffer(ByVal obj As Graph) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HBB

        writer.WriteOptimized(_decplaces)

        writer.WriteOptimized(CInt(_contractkeys(obj.Contract)))
        writer.WriteOptimized(CInt(obj.Interval))
        writer.WriteOptimized(obj.GraphDate)
        Dim zero As Decimal = GetDecimalValue(obj.Low, _decplaces)
        writer.WriteOptimized(zero) 'low
        writer.WriteOptimized(GetDecimalValue(obj.Open, _decplaces) - zero)
        writer.WriteOptimized(GetDecimalValue(obj.High, _decplaces) - zero)
        writer.WriteOptimized(GetDecimalValue(obj.Close, _decplaces) - zero)
        writer.WriteOptimized(obj.Volume)

        Dim buffer As Byte() = writer.ToByteArray
        writer.Close() : writer = Nothing

        Return FixBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Encodes a graph list with tag BA, skipping bars whose contract is not in _contractkeys so
    ''' that no 0 number is sent.
    ''' </summary>
    Private Shared Function GetGraphsBuffer(ByVal objs As Graphs) As Byte()

        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HBA

        writer.WriteOptimized(_decplaces)

        For Each obj As Graph In objs
            If _contractkeys.ContainsKey(obj.Contract) = True Then
                writer.WriteOptimized(CInt(_contractkeys(obj.Contract)))
                writer.WriteOptimized(CInt(obj.Interval))
                writer.WriteOptimized(obj.GraphDate)
                Dim zero As Decimal = GetDecimalValue(obj.Low, _decplaces)
                writer.WriteOptimized(zero) 'low
                writer.WriteOptimized(GetDecimalValue(obj.Open, _decplaces) - zero)
                writer.WriteOptimized(GetDecimalValue(obj.High, _decplaces) - zero)
                writer.WriteOptimized(GetDecimalValue(obj.Close, _decplaces) - zero)
                writer.WriteOptimized(obj.Volume)
            End If
        Next

        Dim buffer As Byte() = writer.ToByteArray
        writer.Close() : writer = Nothing

        Return CompressBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Encodes contracts with tag B9 and compresses them. Fractional fields are scaled to integers,
    ''' booking fee and strike interval by 100 and VSR by 10, and the rest are brought to whole
    ''' numbers by CInt, which rounds half to even.
    ''' </summary>
    Private Shared Function GetContractsBuffer(ByVal objs As Contracts) As Byte()
        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HB9
        Dim obj As Contract
        Dim length As Integer
        writer.WriteOptimized(objs.Count)

        For Each obj In objs
            writer.WriteStringDirect(obj.ContractName)
            writer.WriteStringDirect(obj.Description)
            writer.WriteOptimized(CInt(obj.DivContracts))
            writer.WriteOptimized(CInt(obj.Nominal))
            writer.WriteOptimized(CInt(obj.BookingFee * 100))
            writer.WriteOptimized(CInt(obj.IMR))
            writer.WriteOptimized(CInt(obj.CSMR))
            writer.WriteOptimized(CInt(obj.SSMR))
            writer.WriteOptimized(CInt(obj.VSR * 10))
            writer.WriteOptimized(CInt(obj.NE))
            writer.WriteOptimized(CInt(obj.StrikeInterval * 100))
            ' Only the date part of the settlement date is sent.
            writer.WriteOptimized(obj.SettlementDate.Date)
        Next

        Dim buffer As Byte() = writer.ToByteArray
        length = CInt(writer.BaseStream.Position - 1)
        writer.Close() : writer = Nothing

        Return CompressBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Encodes mark-to-market rows with tag BC: the precision first, then for each row whose
    ''' contract is in _contractkeys its number, five values scaled by 100 and two whole-number
    ''' counts. Example: a MarkTo of 12.34 travels as 1234.
    ''' </summary>
    Private Shared Function GetMTMBuffer(ByVal objs As MarkToMarkets) As Byte()

        Dim writer As New Alvero.Serialization.Fast.SerializationWriter
        Dim xb As Byte = &HBC

        writer.WriteOptimized(_decplaces)

        Dim i As Integer = 0
        Dim obj As MarkToMarket

        For i = 0 To objs.Count - 1
            obj = CType(objs(i), MarkToMarket)
            If _contractkeys.ContainsKey(obj.Contract) Then
                writer.WriteOptimized(CInt(_contractkeys(obj.Contract)))
                writer.WriteOptimized(CInt(obj.MarkTo * 100))
                writer.WriteOptimized(CInt(obj.LastBid * 100))
                writer.WriteOptimized(CInt(obj.LastOffer * 100))
                writer.WriteOptimized(CInt(obj.PreviousClose * 100))
                writer.WriteOptimized(CInt(obj.Volatility * 100))
                writer.WriteOptimized(CInt(obj.DaysVolume))
                writer.WriteOptimized(CInt(obj.OpenInterest))
            End If
        Next

        Dim buffer As Byte() = writer.ToByteArray
        writer.Close() : writer = Nothing

        Return CompressBuffer(buffer, xb)

    End Function

    ''' <summary>
    ''' Scales a Single to an integer with dec implied places by dividing by the matching power of
    ''' ten, so 12.34 with dec 2 gives 1234. Any dec outside 0 to 4 is treated as 0.
    ''' </summary>
    Private Shared Function GetIntegerValue(ByVal value As Single, ByVal dec As Short) As Integer
        Select Case dec
            Case 0
                Return CInt(value)
            Case 1
                Return CInt(value / 0.1)
            Case 2
                Return CInt(value / 0.01)
            Case 3
                Return CInt(value / 0.001)
            Case 4
                Return CInt(value / 0.0001)
            Case Else
                Return CInt(value)
        End Select
    End Function

    ''' <summary>
    ''' Turns an implied-place integer back into a value by multiplying and rounding, so 1234 with
    ''' dec 2 gives 12.34. Only 0, 1, 2 and 4 are scaled; any other dec returns the integer
    ''' unchanged.
    ''' </summary>
    Private Shared Function GetDoubleValue(ByVal value As Integer, ByVal dec As Short) As Double
        Select Case dec
            Case 0
                Return CDbl(value)
            Case 1
                Dim d As Double = System.Math.Round(CDbl(value * 0.1), 1)
                Return d
            Case 2
                Dim d As Double = System.Math.Round(CDbl(value * 0.01), 2)
                Return d
            Case 4
                Dim d As Double = System.Math.Round(CDbl(value * 0.0001), 4)
                Return d
            Case Else
                Return CDbl(value)
        End Select
    End Function

    ''' <summary>
    ''' Frames a payload as one tag byte, a four-byte little-endian Int32 length from BinaryWriter,
    ''' then the bytes. Example: a 40-byte payload becomes 45 bytes.
    ''' </summary>
    Private Shared Function FixBuffer(ByVal xbuffer As Byte(), ByVal xb As Byte) As Byte()

        Dim length As Integer = xbuffer.Length

        Dim ms As New System.IO.MemoryStream
        Dim writer As New System.IO.BinaryWriter(ms)

        writer.Write(xb)
        writer.Write(xbuffer.Length)
        writer.Write(xbuffer)
        Dim buffer As Byte() = ms.ToArray
        writer.Close()
        writer = Nothing

        Return buffer

    End Function

    ''' <summary>
    ''' Same frame as FixBuffer, but the payload is compressed first, so the length field counts
    ''' compressed bytes.
    ''' </summary>
    Private Shared Function CompressBuffer(ByVal xbuffer As Byte(), ByVal xb As Byte) As Byte()

        Dim length As Integer = xbuffer.Length

        xbuffer = QuickCompression.Compress(xbuffer)

        Dim ms As New System.IO.MemoryStream
        Dim writer As New System.IO.BinaryWriter(ms)

        writer.Write(xb)
        writer.Write(xbuffer.Length)
        writer.Write(xbuffer)
        Dim buffer As Byte() = ms.ToArray
        writer.Close()
        writer = Nothing


        Return buffer

    End Function
End Class
