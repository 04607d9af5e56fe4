''' <summary>
''' A YieldX message: Encode writes its fields in order and Decode reads them back in the same
''' order. Strings are length-prefixed (Nothing goes out as ""), dates as ticks.
''' </summary>
Public MustInherit Class YieldXMessage

    Friend MustOverride Sub Write(ByVal w As BinaryWriter)
    Friend MustOverride Sub Read(ByVal r As BinaryReader)

    Public Function Encode() As Byte()
        Dim ms As New MemoryStream
        Write(New BinaryWriter(ms))
        Return ms.ToArray
    End Function

    Public Sub Decode(ByVal buffer() As Byte)
        Read(New BinaryReader(New MemoryStream(buffer)))
    End Sub

    Friend Shared Sub WriteText(ByVal w As BinaryWriter, ByVal value As String)
        w.Write(If(value, ""))
    End Sub

    Friend Shared Sub WriteDate(ByVal w As BinaryWriter, ByVal value As Date)
        w.Write(value.Ticks)
    End Sub

    Friend Shared Function ReadDate(ByVal r As BinaryReader) As Date
        Return New Date(r.ReadInt64)
    End Function

    ''' <summary>A count, then each item; a list that is Nothing goes out empty.</summary>
    Friend Shared Sub WriteList(Of T As YieldXMessage)(ByVal w As BinaryWriter, ByVal items As IEnumerable(Of T))
        Dim list As New List(Of T)
        If Not items Is Nothing Then list.AddRange(items)
        w.Write(list.Count)
        For Each item As T In list
            item.Write(w)
        Next
    End Sub

    Friend Shared Function ReadList(Of T As {YieldXMessage, New})(ByVal r As BinaryReader) As List(Of T)
        Dim list As New List(Of T)
        For i As Integer = 1 To r.ReadInt32
            Dim item As New T
            item.Read(r)
            list.Add(item)
        Next
        Return list
    End Function

End Class

Public Enum Side
    Buy
    Sell
End Enum

Public Enum SecurityType
    Future
End Enum

Public Enum OrderType
    Limit
End Enum

Public Enum TimeInForce
    Day
End Enum

Public Enum TelnedorBidType
    Normal
    FOK
    IOC
End Enum

Public Enum OrderStatus
    Filled
    Rejected
End Enum

Public Enum Action
    Create
    Read
    Update
    Remove
End Enum
