Imports Alvero.Socket.Message
Imports System.IO
Public Class Authorisation
    Implements ISocketMessage

#Region "Public Properties"
    Public Property UserName() As String
        Get
            Return _userName
        End Get
        Set(ByVal Value As String)
            _userName = Value
        End Set
    End Property
#Region "Private Variables"
    ''' <summary>
    ''' Backing fields for the message body; UserName, Password and MemberCode must not be Nothing
    ''' before Serialize runs, because it reads each one's Length.
    ''' </summary>
    Private _userName As String
    Private _password As String
    Private _memberCode As String
    Private _isAuthorised As Boolean
#End Region

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal Value As String)
            _password = Value
        End Set
    End Property

    Public Property MemberCode() As String
        Get
            Return _memberCode
        End Get
        Set(ByVal Value As String)
            _memberCode = Value
        End Set
    End Property

    Public Property IsAuthorised() As Boolean
        Get
            Return _isAuthorised
        End Get
        Set(ByVal Value As Boolean)
            _isAuthorised = Value
        End Set
    End Property

#End Region

#Region "Realisation ISocketMessage"


    Dim _Length As Integer
    ''' <summary>
    ''' The message type byte goes first on the wire; the constructor sets it to the Authorisation
    ''' value, 200.
    ''' </summary>
    Dim _num As Byte

    Public Sub New()
        _num = Definitions.MessageNumbers.Authorisation
    End Sub

    Public Property MessageNumber() As Byte Implements Alvero.Socket.Message.ISocketMessage.MessageNumber
        Get
            Return _num
        End Get
        Set(ByVal Value As Byte)
            _num = Value
        End Set
    End Property

    Public Property Length() As Integer Implements Alvero.Socket.Message.ISocketMessage.Length
        Get
            Return _Length
        End Get
        Set(ByVal Value As Integer)
            _Length = Value
        End Set
    End Property

    Public ReadOnly Property Compressed() As Boolean Implements Alvero.Socket.Message.ISocketMessage.Compressed
        Get
            ' Always False here and in Encrypted, so Serialize writes two zero flag bytes after
            ' the length.
            Return False
        End Get
    End Property

    Public ReadOnly Property Encrypted() As Boolean Implements Alvero.Socket.Message.ISocketMessage.Encrypted
        Get
            Return False
        End Get
    End Property

    Public Function Serialize() As Byte() Implements Alvero.Socket.Message.ISocketMessage.Serialize
        Dim w As BinaryWriter
        Dim buf As Byte()

        Dim ms As MemoryStream
        ms = New MemoryStream
        w = New BinaryWriter(ms)


        With Me
            w.Write(.MessageNumber)
            ' The header length is the character counts of the three strings plus 6, written as a
            ' 4-byte Integer; for example, "AB", "cd" and "xyz" give 2+2+3+6=13.
            w.Write(.MemberCode.Length + .UserName.Length + .Password.Length + 6)
            w.Write(.Compressed)
            w.Write(.Encrypted)
            ' BinaryWriter prefixes each string with its encoded byte length, so Deserialize's
            ' ReadString calls must come in this same order.
            w.Write(.MemberCode)
            w.Write(.UserName)
            w.Write(.Password)
            w.Write(.IsAuthorised)
        End With

        ' A raw five-byte array with no length prefix, appended after the payload; Deserialize
        ' stops before it and never reads it.
        w.Write(Definitions.EOL)
        buf = ms.GetBuffer()
        ' GetBuffer returns the whole internal buffer, which can be longer than the data, so it is
        ' trimmed to Position bytes; for example, Position 30 keeps indices 0 to 29.
        ReDim Preserve buf(CInt(ms.Position - 1))
        ms.Close()
        ' Length is replaced by the real byte count, trailing marker included, not the header
        ' figure.
        Length = buf.Length
        Return buf

    End Function


    Public Sub Deserialize(ByVal buf() As Byte) Implements Alvero.Socket.Message.ISocketMessage.Deserialize
        Dim r As BinaryReader
        Dim ms As MemoryStream
        ms = New MemoryStream(buf)
        r = New BinaryReader(ms)
        With Me
            .MessageNumber = r.ReadByte
            ' After Deserialize, Length holds the sender's character-count header value, not the
            ' buffer size.
            .Length = r.ReadInt32
            Dim flg1 As Boolean = r.ReadBoolean 'compressed
            ' Both flags are read only to step past them and are then discarded.
            Dim flg2 As Boolean = r.ReadBoolean 'encrypted
            .MemberCode = r.ReadString

            .UserName = r.ReadString
            .Password = r.ReadString
            .IsAuthorised = r.ReadBoolean
        End With
        ms.Close()
    End Sub

#End Region

End Class
