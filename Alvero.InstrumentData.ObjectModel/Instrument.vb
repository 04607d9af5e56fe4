' Defines a market quote that travels over a socket as a framed, Deflate-compressed binary
' message, along with a list of such quotes and two concrete kinds of quote. Serialize writes the
' quote fields into a payload and compresses it. It then adds a header holding the message number,
' compressed length and two flags, and appends the end-of-line marker. Deserialize reads that
' header and decodes the payload in the same field order, so any field added, removed or reordered
' on one side must change on the other. The subclasses fix Type and the message number to
' constants and copy them into the base fields before calling the base Serialize.
Imports System
Imports System.IO
Imports Xceed.Compression
Imports System.Data.Common
Imports Bamboo.Prevalence.Collections

Imports Alvero.Broadcast
Imports Alvero.Services.Protocol
Imports Alvero.Socket.Message

''' <summary>
''' Stored as one byte. Currency takes the next value, 2, and Serialize writes this byte and
''' Deserialize reads it back.
''' </summary>
Public Enum InstrumentType As Byte
    CBOT = 1
    Currency
End Enum

''' <summary>
''' Quote fields are public and carry no rules of their own; only InstrumentName and LastTradeTime
''' affect ordering.
''' </summary>
<Serializable()> Public MustInherit Class Instrument
    Implements ISocketMessage, IComparable

    Public Sub New()
    End Sub

    Private _InstrName As String
    ''' <summary>
    ''' Serialize sets this to the compressed payload size, and Deserialize sets it from the header;
    ''' it is not the size of the whole frame.
    ''' </summary>
    Private _Length As Int32
    Private _ID As Int64
    ''' <summary>
    ''' Backs MessageNumber, the first header byte; the subclasses fill it from their Code before
    ''' serializing.
    ''' </summary>
    Private _num As Byte
    Private _type As InstrumentType
    Private _Symbol As String

    Public Bid As Single
    Public PreviousClose As Single
    Public Hi As Single
    Public Low As Single
    Public Offer As Single
    Public Open As Single
    Public PercentageChange As Single
    Public PointsChange As Single
    Public LastOne As Single

    Public Last As Single
    Public Spot As Single
    Public LastTradeTime As DateTime
    Public Property Type() As InstrumentType
        Get
            Return _type
        End Get
        Set(ByVal Value As InstrumentType)
            _type = Value
        End Set
    End Property
    Public Property Symbol() As String
        Get
            Return _Symbol
        End Get
        Set(ByVal Value As String)
            _Symbol = Value
        End Set
    End Property

    Public Property InstrumentName() As String
        Get
            Return _InstrName
        End Get
        Set(ByVal Value As String)
            _InstrName = Value
        End Set
    End Property

    Public Property ID() As Int64
        Get
            Return _ID
        End Get
        Set(ByVal Value As Int64)
            _ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Always true and written into the header, but Deserialize decompresses without checking it.
    ''' </summary>
    ReadOnly Property Compressed() As Boolean Implements ISocketMessage.Compressed
        Get
            Return True
        End Get
    End Property

    ReadOnly Property Encrypted() As Boolean Implements ISocketMessage.Encrypted
        Get
            Return False
        End Get
    End Property

    Property Length() As Int32 Implements ISocketMessage.Length
        Get
            Return _Length
        End Get
        Set(ByVal Value As Int32)
            _Length = Value
        End Set
    End Property

    ''' <summary>
    ''' Orders by name ascending, then by LastTradeTime descending within a name, so the newest
    ''' quote for a name sorts first; obj must be an Instrument or the cast throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim cmp As Integer
        Dim instr As Instrument = CType(obj, Instrument)
        cmp = Me.InstrumentName.CompareTo(instr.InstrumentName)
        If cmp = 0 Then
            ' Comparing instr to Me reverses the usual order: a trade at 10:05 sorts before one at
            ' 10:00.
            Return instr.LastTradeTime.CompareTo(Me.LastTradeTime)
        End If
        Return cmp
    End Function

    Public Function Serialize() As Byte() Implements ISocketMessage.Serialize
        Dim buf() As Byte
        Dim stm As New MemoryStream
        Dim writer As New BinaryWriter(stm)
        With Me
            writer.Write(.InstrumentName)
            writer.Write(.Bid)
            writer.Write(.Hi)
            writer.Write(.Last)
            writer.Write(.LastOne)
            ' Time is sent as six Int32 parts, so milliseconds are dropped; the value read back
            ' keeps the same second with zero milliseconds.
            writer.Write(.LastTradeTime.Year)
            writer.Write(.LastTradeTime.Month)
            writer.Write(.LastTradeTime.Day)
            writer.Write(.LastTradeTime.Hour)
            writer.Write(.LastTradeTime.Minute)
            writer.Write(.LastTradeTime.Second)
            writer.Write(.Low)
            writer.Write(.Offer)
            writer.Write(.Open)
            writer.Write(.PercentageChange)
            writer.Write(.PointsChange)
            writer.Write(.PreviousClose)
            writer.Write(.Spot)
            ' Type is a Byte enum, so exactly one byte is written here, matching the ReadByte in
            ' Deserialize.
            writer.Write(.Type)
            writer.Write(.Symbol)
            writer.Write(.ID)
        End With
        ' GetBuffer returns the stream's whole internal array, which can be longer than the data
        ' written. Trimming to Position keeps only the written bytes: Position 37 gives ReDim
        ' buf(36), which is 37 elements.
        buf = stm.GetBuffer
        ReDim Preserve buf(CInt(stm.Position - 1))
        stm.Close()
        Xceed.Compression.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
        buf = Xceed.Compression.QuickCompression.Compress(buf, CompressionMethod.Deflated, CompressionLevel.Highest)
        ' Records the compressed size so the header tells the reader how many payload bytes
        ' follow.
        Me.Length = buf.Length
        Dim stm2 As New MemoryStream
        Dim writer2 As New BinaryWriter(stm2)
        With Me
            ' The header is 7 bytes: a one-byte message number, an Int32 length and two one-byte
            ' Booleans; Deserialize reads them in this order.
            writer2.Write(.MessageNumber)
            writer2.Write(.Length)
            writer2.Write(.Compressed)
            writer2.Write(.Encrypted)
        End With
        writer2.Write(buf)
        ' Deserialize reads exactly Length payload bytes and never reads this marker.
        writer2.Write(Definitions.EOL)
        buf = stm2.GetBuffer
        ReDim Preserve buf(CInt(stm2.Position - 1))
        stm2.Close()
        Return buf
    End Function

    ''' <summary>
    ''' Expects a full frame as built by Serialize; the message number and both flags are read only
    ''' to move past them.
    ''' </summary>
    Public Sub Deserialize(ByVal buf() As Byte) Implements ISocketMessage.Deserialize
        Dim stm As New MemoryStream(buf)
        Dim reader As New BinaryReader(stm)
        Dim rstm As MemoryStream
        Dim rreader As BinaryReader
        Dim rbuf() As Byte
        With Me
            reader.ReadByte() ' message number
            .Length = reader.ReadInt32
            reader.ReadBoolean() ' compression flag
            reader.ReadBoolean() ' encryption flag
            ' Rejects a negative length, or one larger than the bytes left after the 7-byte
            ' header, before decompressing; a 50-byte buffer allows at most 43.
            If .Length < 0 OrElse .Length > stm.Length - stm.Position Then
                stm.Close()
                Throw New EndOfStreamException()
            End If

            Xceed.Compression.Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
            rbuf = Xceed.Compression.QuickCompression.Decompress(reader.ReadBytes(.Length), CompressionMethod.Deflated)
            stm.Close()

            rstm = New MemoryStream(rbuf)
            rreader = New BinaryReader(rstm)

            .InstrumentName = rreader.ReadString
            .Bid = rreader.ReadSingle
            .Hi = rreader.ReadSingle
            .Last = rreader.ReadSingle
            .LastOne = rreader.ReadSingle
            ' Arguments are evaluated left to right, so the six Int32 values map to year, month,
            ' day, hour, minute and second in the order written. An invalid combination makes the
            ' DateTime constructor throw.
            .LastTradeTime = New DateTime(rreader.ReadInt32(), rreader.ReadInt32(), rreader.ReadInt32(), rreader.ReadInt32(), rreader.ReadInt32(), rreader.ReadInt32())
            .Low = rreader.ReadSingle
            .Offer = rreader.ReadSingle
            .Open = rreader.ReadSingle
            .PercentageChange = rreader.ReadSingle
            .PointsChange = rreader.ReadSingle
            .PreviousClose = rreader.ReadSingle
            .Spot = rreader.ReadSingle
            .Type = CType(rreader.ReadByte(), InstrumentType)
            .Symbol = rreader.ReadString
            .ID = rreader.ReadInt64

            rstm.Close()
        End With
    End Sub
    Property MessageNumber() As Byte Implements ISocketMessage.MessageNumber
        Get
            Return _num
        End Get
        Set(ByVal Value As Byte)
            _num = Value
        End Set
    End Property
End Class

''' <summary>
''' List of Instrument objects with lookups by name and by ID; each lookup scans from index 0 and
''' the first match wins.
''' </summary>
<Serializable()> Public Class InstrumentItems
    Inherits ReaderWriterList

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The getter returns Nothing when no name matches. The setter replaces the first item whose
    ''' name equals Value's name and does nothing if none matches, so it never adds; Add is needed
    ''' for new items.
    ''' </summary>
    Default Overloads Property Item(ByVal name As String) As Instrument
        Get
            Dim i As Integer
            For i = 0 To Count - 1
                Dim instr As Instrument = CType(MyBase.Item(i), Instrument)
                If instr.InstrumentName = name Then
                    Return instr
                End If
            Next
            Return Nothing
        End Get

        Set(ByVal Value As Instrument)
            Dim i As Integer
            For i = 0 To Count - 1
                Dim instr As Instrument = CType(MyBase.Item(i), Instrument)
                If instr.InstrumentName = Value.InstrumentName Then
                    MyBase.Item(i) = Value
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Behaves like the name-keyed Item, matching on ID instead.
    ''' </summary>
    Default Overloads Property Item(ByVal id As Int64) As Instrument
        Get
            Dim i As Integer
            For i = 0 To Count - 1
                Dim instr As Instrument = CType(MyBase.Item(i), Instrument)
                If instr.ID = id Then
                    Return instr
                End If
            Next
            Return Nothing
        End Get

        Set(ByVal Value As Instrument)
            Dim i As Integer
            For i = 0 To Count - 1
                Dim instr As Instrument = CType(MyBase.Item(i), Instrument)
                If instr.ID = Value.ID Then
                    MyBase.Item(i) = Value
                    Exit For
                End If
            Next
        End Set
    End Property



    ''' <summary>
    ''' Does no duplicate check, so calling Contains first avoids a second entry for the same name
    ''' or ID.
    ''' </summary>
    Overloads Function Add(ByVal instr As Instrument) As Integer
        Return MyBase.Add(instr)
    End Function

    ''' <summary>
    ''' Two quotes count as the same when name, trade time and Last all match. Because serialization
    ''' drops milliseconds, a quote rebuilt by Deserialize can differ in time from its source.
    ''' </summary>
    Overloads Function Contains(ByVal instr As Instrument) As Boolean
        Dim i As Integer
        For i = 0 To Count - 1
            Dim i2 As Instrument = CType(MyBase.Item(i), Instrument)
            If i2.InstrumentName = instr.InstrumentName And i2.LastTradeTime = instr.LastTradeTime And _
                i2.Last = instr.Last Then
                Return True
            End If
        Next
        Return False
    End Function

    Overloads Function Contains(ByVal name As String) As Boolean
        Dim i As Integer
        For i = 0 To Count - 1
            Dim i2 As Instrument = CType(MyBase.Item(i), Instrument)
            If i2.InstrumentName = name Then
                Return True
            End If
        Next
        Return False
    End Function

    Overloads Function Contains(ByVal id As Int64) As Boolean
        Dim i As Integer
        For i = 0 To Count - 1
            Dim i2 As Instrument = CType(MyBase.Item(i), Instrument)
            If i2.ID = id Then
                Return True
            End If
        Next
        Return False
    End Function

End Class

''' <summary>
''' Currency quote whose Type and message number are constants; the setters of both ignore the
''' value.
''' </summary>
<Serializable()> Public Class CurrencyInstrument
    Inherits Instrument
    Implements IBroadcast


    ''' <summary>
    ''' Always returns Code. It hides the base MessageNumber, so assignments made through a
    ''' CurrencyInstrument reference have no effect.
    ''' </summary>
    Property MessageNumber() As Byte Implements IBroadcast.MessageNumber
        Get
            Return Code
        End Get
        Set(ByVal Value As Byte)

        End Set
    End Property

    ''' <summary>
    ''' Copies the constant message number and Type into the base fields first, because the base
    ''' Serialize reads the base properties when writing the header and payload.
    ''' </summary>
    Overloads Function Serialize() As Byte() Implements IBroadcast.Serialize
        MyBase.MessageNumber = MessageNumber
        MyBase.Type = Type
        Return MyBase.Serialize
    End Function

    Overloads Property Type() As InstrumentType
        Get
            Return InstrumentType.Currency
        End Get
        Set(ByVal Value As InstrumentType)

        End Set
    End Property
    ''' <summary>
    ''' Puts Currency into the base field at construction, so code reading the base Type sees it
    ''' before Serialize runs.
    ''' </summary>
    Public Sub New()
        MyBase.Type = Type
    End Sub
    ReadOnly Property Code() As Byte Implements IBroadcast.Code
        Get
            Return Definitions.MessageNumbers.CurrencyInstumentData
        End Get
    End Property

End Class

''' <summary>
''' CBOT counterpart of CurrencyInstrument, differing only in its Type and in the Code used as
''' message number.
''' </summary>
<Serializable()> Public Class CBOTInstrument
    Inherits Instrument
    Implements IBroadcast

    Property MessageNumber() As Byte Implements IBroadcast.MessageNumber
        Get
            Return Code
        End Get
        Set(ByVal Value As Byte)

        End Set
    End Property

    ''' <summary>
    ''' Copies the CBOT constants into the base fields before the base Serialize writes them, as the
    ''' currency version does.
    ''' </summary>
    Overloads Function Serialize() As Byte() Implements IBroadcast.Serialize
        MyBase.MessageNumber = MessageNumber
        MyBase.Type = Type
        Return MyBase.Serialize
    End Function

    Overloads Property Type() As InstrumentType
        Get
            Return InstrumentType.CBOT
        End Get
        Set(ByVal Value As InstrumentType)

        End Set
    End Property
    Public Sub New()
        MyBase.Type = Type
    End Sub
    ReadOnly Property Code() As Byte Implements IBroadcast.Code
        Get
            Return Definitions.MessageNumbers.CBOTInstumentData
        End Get
    End Property

End Class
