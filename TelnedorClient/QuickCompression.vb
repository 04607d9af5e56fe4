Imports System.IO
Imports System.IO.Compression

Namespace Global.Alvero.Compression

    ''' <summary>
    ''' Compresses frame payloads with Deflate. The stand-in server uses this same class, so both
    ''' sides agree on the format; an empty array compresses and decompresses too.
    ''' </summary>
    Public NotInheritable Class QuickCompression

        Private Sub New()
        End Sub

        Public Shared Function Compress(ByVal buffer() As Byte) As Byte()
            Dim output As New MemoryStream
            Using deflate As New DeflateStream(output, CompressionMode.Compress)
                deflate.Write(buffer, 0, buffer.Length)
            End Using
            Return output.ToArray
        End Function

        Public Shared Function Decompress(ByVal buffer() As Byte) As Byte()
            Dim output As New MemoryStream
            Using deflate As New DeflateStream(New MemoryStream(buffer), CompressionMode.Decompress)
                deflate.CopyTo(output)
            End Using
            Return output.ToArray
        End Function

    End Class

End Namespace

Namespace Global.Alvero.Serialization.Fast

    ''' <summary>
    ''' A BinaryWriter with compact forms: integers as 7-bit groups (zig-zag, so negatives stay
    ''' short), decimals as their four parts, dates as ticks.
    ''' </summary>
    Public Class SerializationWriter
        Inherits BinaryWriter

        Public Sub New()
            MyBase.New(New MemoryStream)
        End Sub

        Private Sub WriteVar(ByVal value As Long)
            Dim v As ULong = CULng((value << 1) Xor (value >> 63))
            Do While v >= &H80UL
                Write(CByte((v And &H7FUL) Or &H80UL))
                v >>= 7
            Loop
            Write(CByte(v))
        End Sub

        Public Overloads Sub WriteOptimized(ByVal value As Short)
            WriteVar(value)
        End Sub

        Public Overloads Sub WriteOptimized(ByVal value As Integer)
            WriteVar(value)
        End Sub

        Public Overloads Sub WriteOptimized(ByVal value As Long)
            WriteVar(value)
        End Sub

        Public Overloads Sub WriteOptimized(ByVal value As Decimal)
            For Each part As Integer In Decimal.GetBits(value)
                WriteVar(part)
            Next
        End Sub

        Public Overloads Sub WriteOptimized(ByVal value As Date)
            WriteVar(value.Ticks)
        End Sub

        Public Sub WriteStringDirect(ByVal value As String)
            Write(If(value, ""))
        End Sub

        Public Function ToByteArray() As Byte()
            Flush()
            Return CType(BaseStream, MemoryStream).ToArray
        End Function

    End Class

    ''' <summary>
    ''' Reads what SerializationWriter wrote.
    ''' </summary>
    Public Class SerializationReader
        Inherits BinaryReader

        Public Sub New(ByVal data() As Byte)
            MyBase.New(New MemoryStream(data))
        End Sub

        Private Function ReadVar() As Long
            Dim v As ULong = 0
            Dim shift As Integer = 0
            Do
                Dim b As Byte = ReadByte()
                v = v Or (CULng(b And &H7F) << shift)
                If (b And &H80) = 0 Then Exit Do
                shift += 7
            Loop
            Return CLng(v >> 1) Xor -CLng(v And 1UL)
        End Function

        Public Function ReadOptimizedInt16() As Short
            Return CShort(ReadVar())
        End Function

        Public Function ReadOptimizedInt32() As Integer
            Return CInt(ReadVar())
        End Function

        Public Function ReadOptimizedInt64() As Long
            Return ReadVar()
        End Function

        Public Function ReadOptimizedDecimal() As Decimal
            Return New Decimal(New Integer() {CInt(ReadVar()), CInt(ReadVar()), CInt(ReadVar()), CInt(ReadVar())})
        End Function

        Public Function ReadOptimizedDateTime() As Date
            Return New Date(ReadVar())
        End Function

        Public Function ReadStringDirect() As String
            Return ReadString()
        End Function

    End Class

End Namespace
