' Turns a news item into a framed, compressed socket message and back, and keeps news items in a
' list searched by ID or headline. Serialize writes the text fields, six date parts and the ID
' with a BinaryWriter, deflates that payload, then prepends a header of message number, compressed
' length and two flags and appends the end-of-line marker. Deserialize reads the same header,
' takes exactly the compressed block by its length, and reads the fields back in the same order,
' so the two methods must change together.
Imports System.IO

Imports Xceed.Compression

Imports Alvero.Socket.Message
Imports Alvero.Services.Protocol

<Serializable()> Public MustInherit Class News
    Implements ISocketMessage
    Implements IComparable

    Public Property Headline() As String
        Get
            Return _Headline
        End Get
        Set(ByVal Value As String)
            _Headline = Value
        End Set
    End Property
    Private _Headline As String
    Public Abstract, [Body] As String
    Public [Date] As Date

    'ID of the news item
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal Value As Long)
            _ID = Value
        End Set
    End Property
    Private _ID As Long

    Public Function Serialize() As Byte() Implements Alvero.Socket.Message.ISocketMessage.Serialize
        Dim mStream As New MemoryStream
        Dim bWriter As New BinaryWriter(mStream)

        With Me
            ' Headline, Abstract and Body must not be Nothing here, since writing a null string
            ' throws.
            bWriter.Write(.Headline)
            bWriter.Write(.Abstract)
            bWriter.Write(.Body)
            ' The date goes out as six Int32 parts down to the second, so milliseconds and the
            ' date's Kind are lost on the round trip.
            bWriter.Write(.Date.Year)
            bWriter.Write(.Date.Month)
            bWriter.Write(.Date.Day)
            bWriter.Write(.Date.Hour)
            bWriter.Write(.Date.Minute)
            bWriter.Write(.Date.Second)
            bWriter.Write(.ID)
        End With

        Dim toReturn() As Byte
        ' GetBuffer returns the whole internal buffer, usually larger than what was written; the
        ' ReDim trims it to Position bytes, so 130 bytes written leaves indices 0 to 129.
        toReturn = mStream.GetBuffer
        ReDim Preserve toReturn(0 To CInt(mStream.Position - 1))

        mStream.Close()

        Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
        Dim sendPack() As Byte = QuickCompression.Compress(toReturn, CompressionMethod.Deflated, CompressionLevel.Highest)

        ' Length holds the compressed payload size, not the full message size; Deserialize reads
        ' exactly this many bytes after the header.
        Length = sendPack.Length

        Dim hStream As New MemoryStream
        Dim hWriter As New BinaryWriter(hStream)

        With Me
            ' The header is one byte of message number, an Int32 length and two Boolean bytes, so
            ' the payload starts at offset 7.
            hWriter.Write(.MessageNumber)
            hWriter.Write(.Length)
            hWriter.Write(.Compressed)
            hWriter.Write(.Encrypted)

            hWriter.Write(sendPack)
            hWriter.Write(Definitions.EOL)
        End With

        sendPack = hStream.GetBuffer
        ReDim Preserve sendPack(0 To CInt(hStream.Position - 1))

        hStream.Close()

        Return sendPack
    End Function

    Public Sub Deserialize(ByVal buf() As Byte) Implements ISocketMessage.Deserialize
        Dim mStream As New MemoryStream(buf)
        Dim bReader As New BinaryReader(mStream)

        With Me
            ' The message number and both flags are read only to skip past them; this object keeps
            ' its own MessageNumber and flag values.
            bReader.ReadByte()
            .Length = bReader.ReadInt32
            bReader.ReadBoolean()
            bReader.ReadBoolean()

            Licenser.LicenseKey = "XXXXX-XXXXX-XXXXX-XXXX"
            ' ReadBytes returns fewer bytes if buf is shorter than Length, and the trailing EOL
            ' marker is left unread.
            Dim uncompress() As Byte = QuickCompression.Decompress(bReader.ReadBytes(.Length), CompressionMethod.Deflated)

            mStream.Close()
            Dim mmStream As New MemoryStream(uncompress)
            Dim mbReader As New BinaryReader(mmStream)

            .Headline = mbReader.ReadString()
            .Abstract = mbReader.ReadString()
            .Body = mbReader.ReadString()
            ' The arguments are evaluated left to right, matching the year-to-second order in
            ' which Serialize wrote them.
            .Date = New Date(mbReader.ReadInt32(), mbReader.ReadInt32(), mbReader.ReadInt32(), mbReader.ReadInt32(), mbReader.ReadInt32(), mbReader.ReadInt32())
            .ID = mbReader.ReadInt64()
            mmStream.Close()
        End With
    End Sub

    ''' <summary>
    ''' Compares the other item's date with this one's, reversing the usual order so a sort puts the
    ''' newest first; any object that is not News compares as equal.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim n As News
        If TypeOf obj Is News Then
            n = DirectCast(obj, News)
            Return n.Date.CompareTo(Me.Date)
        End If

        Return 0
    End Function

    Private _Length As Integer
    Public Property Length() As System.Int32 Implements ISocketMessage.Length
        Get
            Return _Length
        End Get
        Set(ByVal Value As Integer)
            _Length = Value
        End Set
    End Property

    Public ReadOnly Property Compressed() As Boolean Implements ISocketMessage.Compressed
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Encrypted() As Boolean Implements ISocketMessage.Encrypted
        Get
            Return False
        End Get
    End Property

    Private _num As Byte
    Public Property MessageNumber() As Byte Implements ISocketMessage.MessageNumber
        Get
            Return _num
        End Get
        Set(ByVal Value As Byte)
            _num = Value
        End Set
    End Property

End Class

#Region " NewsItems "


<Serializable()> Public Class NewsItems
    Inherits Bamboo.Prevalence.Collections.ReaderWriterList

    Public Function Add(ByVal news As News) As Integer
        Return MyBase.Add(news)
    End Function

    ''' <summary>
    ''' Scans for the first item whose ID equals key; the getter returns Nothing when none matches
    ''' and the setter then does nothing, so it never adds an item.
    ''' </summary>
    Default Public Overloads Property Item(ByVal key As Long) As News
        Get
            For i As Integer = 0 To Count - 1
                Dim n As News = MyBase.Item(i)
                If n.ID = key Then Return n
            Next

            Return Nothing
        End Get
        Set(ByVal Value As News)
            For i As Integer = 0 To Count - 1
                Dim n As News = MyBase.Item(i)
                If n.ID = key Then
                    MyBase.Item(i) = Value
                    Return
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Matches on Headline text only, not on ID or reference, so two items with the same headline
    ''' count as the same.
    ''' </summary>
    Public Function Contains(ByVal news As News) As Boolean
        Dim NewsContained As News
        For i As Integer = 0 To Count - 1
            NewsContained = MyBase.Item(i)
            If NewsContained.Headline = news.Headline Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

#End Region
