Imports Alvero.Broadcast

<Serializable()> Public Class BridgeNews
    Inherits News
    Implements IBroadcast

    ''' <summary>
    ''' Always 204, and assignments are ignored.
    ''' </summary>
    Public Shadows Property MessageNumber() As Byte Implements IBroadcast.MessageNumber
        Get
            Return Alvero.Services.Protocol.Definitions.MessageNumbers.NewsData
        End Get
        Set(ByVal Value As Byte)
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        MyBase.MessageNumber = Me.MessageNumber
    End Sub

    Public Shadows Function Serialize() As Byte() Implements Alvero.Broadcast.IBroadcast.Serialize
        ' Copies 204 into the base field that the header writes. A call through a News or
        ' ISocketMessage reference skips this step and writes the base value, which the
        ' constructor also sets to 204.
        MyBase.MessageNumber = Me.MessageNumber
        Return MyBase.Serialize()
    End Function

    Public ReadOnly Property Code() As Byte Implements IBroadcast.Code
        Get
            Return Alvero.Services.Protocol.Definitions.MessageNumbers.NewsData
        End Get
    End Property

End Class
