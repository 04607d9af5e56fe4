Namespace Global.Alvero.Socket.Message

    ''' <summary>
    ''' A socket message: number byte, Int32 length, the compressed and encrypted flags, the
    ''' payload, then Definitions.EOL.
    ''' </summary>
    Public Interface ISocketMessage
        Property MessageNumber() As Byte
        Property Length() As Integer
        ReadOnly Property Compressed() As Boolean
        ReadOnly Property Encrypted() As Boolean
        Function Serialize() As Byte()
        Sub Deserialize(ByVal buf() As Byte)
    End Interface

End Namespace
