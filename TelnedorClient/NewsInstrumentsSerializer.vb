' Converts currency instruments and news items to and from a framed binary form built with
' BinaryWriter and BinaryReader. Each Serialize variant writes the object's fields into an inner
' buffer and compresses it with QuickCompression. It then stores the compressed size in the
' object's Length and wraps the payload in a header of message number, length and two flags; the
' WithEOL variants append a fixed marker after that. The full Deserialize methods parse that
' header themselves, while the Client variants take the length from the caller and expect buf to
' begin at the two flags. Field order inside the payload must stay identical between each writer
' and its readers.
Imports Alvero.InstrumentData.ObjectModel
Imports Alvero.Compression
Imports Alvero.NewsData.ObjectModel
Imports System.IO
Imports System

Public Class NewsInstrumentsSerializer

    ''' <summary>
    ''' Five-byte marker written after the compressed payload by the SerializeWithEOL methods; none
    ''' of the deserializers here reference it.
    ''' </summary>
    Private EOL As Byte() = {&H23, &H45, &H4F, &H46, &H23}

    ''' <summary>
    ''' Reads the header as a 1-byte type, a 4-byte Int32 length and two 1-byte flags, so the
    ''' compressed payload starts at offset 7. For a stored length of 120 it takes bytes 7 through
    ''' 126, decompresses them and parses the fields in the order Serialize wrote them.
    ''' </summary>
    Public Function DeserializeCurrencyInstrument(ByVal buf As Byte()) As CurrencyInstrument
        Dim ms As New MemoryStream(buf)
        Dim instrument As New CurrencyInstrument
        Dim MsgType As Byte
        Dim br As New BinaryReader(ms)
        ' The type byte is consumed so the reader moves on to the length field.
        MsgType = br.ReadByte()
        instrument.Length = br.ReadInt32()
        ' Both flags are read and discarded so the reader sits at the first payload byte;
        ' Decompress is called whatever their values.
        br.ReadBoolean()
        br.ReadBoolean()
        ' ReadBytes returns fewer than Length bytes if buf ends early, and the result goes
        ' straight to Decompress.
        Dim bufCompressed As Byte() = br.ReadBytes(instrument.Length)
        Dim buft As Byte() = QuickCompression.Decompress(bufCompressed)
        ms.Close()

        Dim MSF As New MemoryStream(buft)
        Dim Bf As New BinaryReader(MSF)

        instrument.InstrumentName = Bf.ReadString()
        instrument.Bid = Bf.ReadSingle()
        instrument.Hi = Bf.ReadSingle()
        instrument.Last = Bf.ReadSingle()
        instrument.LastOne = Bf.ReadSingle()
        ' VB evaluates arguments left to right, so the six Int32 reads map to year, month, day,
        ' hour, minute and second as written. Milliseconds are not stored, so 14:05:09.750 comes
        ' back as 14:05:09.000, and an out-of-range component makes the DateTime constructor
        ' throw.
        Dim LastTradeTime As New DateTime(Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32())
        instrument.LastTradeTime = LastTradeTime
        instrument.Low = Bf.ReadSingle()
        instrument.Offer = Bf.ReadSingle()
        instrument.Open = Bf.ReadSingle()
        instrument.PercentageChange = Bf.ReadSingle()
        instrument.PointsChange = Bf.ReadSingle()
        instrument.PreviousClose = Bf.ReadSingle()
        instrument.Spot = Bf.ReadSingle()
        ' The type was written as a single byte via CByte, so its value has to fit in 0 to 255 to
        ' round-trip.
        instrument.Type = CType(Bf.ReadByte(), InstrumentType)
        instrument.Symbol = Bf.ReadString()
        instrument.ID = Bf.ReadInt64()

        MSF.Close()

        Return instrument

    End Function

    ''' <summary>
    ''' Builds the inner payload, compresses it, then prefixes the header that
    ''' DeserializeCurrencyInstrument parses.
    ''' </summary>
    Public Function Serialize(ByVal instrument As CurrencyInstrument) As Byte()
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        ' Strings are written length-prefixed and each Single as four bytes. This order is what
        ' both instrument readers rely on, so a field added or moved here must change in
        ' SerializeWithEOL and both readers too.
        bw.Write(instrument.InstrumentName)
        bw.Write(instrument.Bid)
        bw.Write(instrument.Hi)
        bw.Write(instrument.Last)
        bw.Write(instrument.LastOne)
        bw.Write(instrument.LastTradeTime.Year)
        bw.Write(instrument.LastTradeTime.Month)
        bw.Write(instrument.LastTradeTime.Day)
        bw.Write(instrument.LastTradeTime.Hour)
        bw.Write(instrument.LastTradeTime.Minute)
        bw.Write(instrument.LastTradeTime.Second)
        bw.Write(instrument.Low)
        bw.Write(instrument.Offer)
        bw.Write(instrument.Open)
        bw.Write(instrument.PercentageChange)
        bw.Write(instrument.PointsChange)
        bw.Write(instrument.PreviousClose)
        bw.Write(instrument.Spot)
        bw.Write(CByte(instrument.Type))
        bw.Write(instrument.Symbol)
        bw.Write(instrument.ID)

        Dim buft As Byte() = ms.ToArray()
        ms.Close()

        Dim bufCompressed As Byte() = QuickCompression.Compress(buft)

        ' Length is set on the caller's object before the header is written, so the header and the
        ' object both carry the compressed size, not the raw size.
        instrument.Length = bufCompressed.Length

        Dim ms2 As New MemoryStream
        Dim bw2 As New BinaryWriter(ms2)

        ' Header order is message number, compressed length, compressed flag, encrypted flag. The
        ' payload follows with no prefix of its own, because Write with a byte array emits only
        ' the raw bytes; that is why readers need Length to find its end.
        bw2.Write(instrument.MessageNumber)
        bw2.Write(instrument.Length)
        bw2.Write(instrument.Compressed)
        bw2.Write(instrument.Encrypted)
        bw2.Write(bufCompressed)

        bufCompressed = ms2.ToArray()
        ms2.Close()

        Return bufCompressed
    End Function

    ''' <summary>
    ''' Produces the same bytes as Serialize for an instrument with the five EOL bytes appended at
    ''' the end.
    ''' </summary>
    Public Function SerializeWithEOL(ByVal instrument As CurrencyInstrument) As Byte()
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        bw.Write(instrument.InstrumentName)
        bw.Write(instrument.Bid)
        bw.Write(instrument.Hi)
        bw.Write(instrument.Last)
        bw.Write(instrument.LastOne)
        bw.Write(instrument.LastTradeTime.Year)
        bw.Write(instrument.LastTradeTime.Month)
        bw.Write(instrument.LastTradeTime.Day)
        bw.Write(instrument.LastTradeTime.Hour)
        bw.Write(instrument.LastTradeTime.Minute)
        bw.Write(instrument.LastTradeTime.Second)
        bw.Write(instrument.Low)
        bw.Write(instrument.Offer)
        bw.Write(instrument.Open)
        bw.Write(instrument.PercentageChange)
        bw.Write(instrument.PointsChange)
        bw.Write(instrument.PreviousClose)
        bw.Write(instrument.Spot)
        bw.Write(CByte(instrument.Type))
        bw.Write(instrument.Symbol)
        bw.Write(instrument.ID)

        Dim buft As Byte() = ms.ToArray()
        ms.Close()

        Dim bufCompressed As Byte() = QuickCompression.Compress(buft)

        instrument.Length = bufCompressed.Length

        Dim ms2 As New MemoryStream
        Dim bw2 As New BinaryWriter(ms2)

        bw2.Write(instrument.MessageNumber)
        bw2.Write(instrument.Length)
        bw2.Write(instrument.Compressed)
        bw2.Write(instrument.Encrypted)
        bw2.Write(bufCompressed)
        bw2.Write(EOL)

        bufCompressed = ms2.ToArray()
        ms2.Close()

        Return bufCompressed
    End Function

    ''' <summary>
    ''' News counterpart of the instrument Serialize: headline, abstract and body strings, six date
    ''' components and the ID form the payload before the same compress-and-header wrapping.
    ''' </summary>
    Public Function Serialize(ByVal news As BridgeNews) As Byte()

        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        bw.Write(news.Headline)
        bw.Write(news.Abstract)
        bw.Write(news.Body)
        bw.Write(news.Date.Year)
        bw.Write(news.Date.Month)
        bw.Write(news.Date.Day)
        bw.Write(news.Date.Hour)
        bw.Write(news.Date.Minute)
        bw.Write(news.Date.Second)
        bw.Write(news.ID)

        Dim buft As Byte() = ms.ToArray()
        ms.Close()

        Dim bufCompressed As Byte() = QuickCompression.Compress(buft)

        ' As with instruments, the caller's news object is changed to hold the compressed length.
        news.Length = bufCompressed.Length

        Dim ms2 As New MemoryStream
        Dim bw2 As New BinaryWriter(ms2)
        bw2.Write(news.MessageNumber)
        bw2.Write(news.Length)
        bw2.Write(news.Compressed)
        bw2.Write(news.Encrypted)
        bw2.Write(bufCompressed)

        bufCompressed = ms2.ToArray()
        ms2.Close()

        Return bufCompressed
    End Function

    ''' <summary>
    ''' Identical to Serialize for news except that the EOL marker follows the payload.
    ''' </summary>
    Public Function SerializeWithEOL(ByVal news As BridgeNews) As Byte()

        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        bw.Write(news.Headline)
        bw.Write(news.Abstract)
        bw.Write(news.Body)
        bw.Write(news.Date.Year)
        bw.Write(news.Date.Month)
        bw.Write(news.Date.Day)
        bw.Write(news.Date.Hour)
        bw.Write(news.Date.Minute)
        bw.Write(news.Date.Second)
        bw.Write(news.ID)

        Dim buft As Byte() = ms.ToArray()
        ms.Close()

        Dim bufCompressed As Byte() = QuickCompression.Compress(buft)

        news.Length = bufCompressed.Length

        Dim ms2 As New MemoryStream
        Dim bw2 As New BinaryWriter(ms2)
        bw2.Write(news.MessageNumber)
        bw2.Write(news.Length)
        bw2.Write(news.Compressed)
        bw2.Write(news.Encrypted)
        bw2.Write(bufCompressed)
        bw2.Write(EOL)

        bufCompressed = ms2.ToArray()
        ms2.Close()

        Return bufCompressed
    End Function

    ''' <summary>
    ''' Uses the same 7-byte header parse as DeserializeCurrencyInstrument, then reads the three
    ''' strings, the six date parts and the ID in the order Serialize wrote them.
    ''' </summary>
    Public Function DeserializeNews(ByVal buf As Byte()) As BridgeNews
        Dim ms As New MemoryStream(buf)
        Dim news As New BridgeNews
        Dim MsgType As Byte

        Dim br As New BinaryReader(ms)
        MsgType = br.ReadByte()
        news.Length = br.ReadInt32()
        br.ReadBoolean()
        br.ReadBoolean()
        Dim bufCompressed As Byte() = br.ReadBytes(news.Length)
        Dim buft As Byte() = QuickCompression.Decompress(bufCompressed)
        ms.Close()

        Dim MSF As New MemoryStream(buft)
        Dim Bf As New BinaryReader(MSF)

        news.Headline = Bf.ReadString()
        news.Abstract = Bf.ReadString()
        news.Body = Bf.ReadString()
        Dim dt As New DateTime(Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32())
        news.Date = dt
        ' ID is read as an Int64, so the payload has to hold eight bytes for it at this position.
        news.ID = Bf.ReadInt64()

        MSF.Close()

        Return news

    End Function

    ''' <summary>
    ''' For buffers whose type byte and length were consumed elsewhere: buf must start at the two
    ''' flag bytes, and length gives the compressed size. With length 80 the payload is bytes 2
    ''' through 81.
    ''' </summary>
    Public Function DeserializeNewsClient(ByVal buf As Byte(), ByVal length As Integer) As BridgeNews
        Dim ms As New MemoryStream(buf)
        Dim news As New BridgeNews

        Dim br As New BinaryReader(ms)
        news.Length = length
        br.ReadBoolean()
        br.ReadBoolean()
        Dim bufCompressed As Byte() = br.ReadBytes(news.Length)
        Dim buft As Byte() = QuickCompression.Decompress(bufCompressed)
        ms.Close()

        Dim MSF As New MemoryStream(buft)
        Dim Bf As New BinaryReader(MSF)

        news.Headline = Bf.ReadString()
        news.Abstract = Bf.ReadString()
        news.Body = Bf.ReadString()
        Dim dt As New DateTime(Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32())
        news.Date = dt
        news.ID = Bf.ReadInt64()

        MSF.Close()

        Return news

    End Function

    ''' <summary>
    ''' Client form of DeserializeCurrencyInstrument with the same payload parse, but buf begins at
    ''' the flags and the caller supplies the compressed length. With length 120 it reads bytes 2
    ''' through 121.
    ''' </summary>
    Public Function DeserializeCurrencyInstrumentClient(ByVal buf As Byte(), ByVal length As Integer) As CurrencyInstrument
        Dim ms As New MemoryStream(buf)
        Dim instrument As New CurrencyInstrument
        Dim br As New BinaryReader(ms)
        instrument.Length = length
        br.ReadBoolean()
        br.ReadBoolean()
        Dim bufCompressed As Byte() = br.ReadBytes(instrument.Length)
        Dim buft As Byte() = QuickCompression.Decompress(bufCompressed)
        ms.Close()

        Dim MSF As New MemoryStream(buft)
        Dim Bf As New BinaryReader(MSF)

        instrument.InstrumentName = Bf.ReadString()
        instrument.Bid = Bf.ReadSingle()
        instrument.Hi = Bf.ReadSingle()
        instrument.Last = Bf.ReadSingle()
        instrument.LastOne = Bf.ReadSingle()
        Dim LastTradeTime As New DateTime(Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32(), Bf.ReadInt32())
        instrument.LastTradeTime = LastTradeTime
        instrument.Low = Bf.ReadSingle()
        instrument.Offer = Bf.ReadSingle()
        instrument.Open = Bf.ReadSingle()
        instrument.PercentageChange = Bf.ReadSingle()
        instrument.PointsChange = Bf.ReadSingle()
        instrument.PreviousClose = Bf.ReadSingle()
        instrument.Spot = Bf.ReadSingle()
        instrument.Type = CType(Bf.ReadByte(), InstrumentType)
        instrument.Symbol = Bf.ReadString()
        instrument.ID = Bf.ReadInt64()

        MSF.Close()

        Return instrument

    End Function

End Class
