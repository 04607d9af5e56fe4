''' <summary>
''' Routes completion notices through one shared multicast delegate: Connect appends a handler,
''' Disconnect removes it, and SendMsg calls each connected handler with the sender object and a
''' CompletedEventID.
''' </summary>
Public Class BroadcastCompletedEvent
    Public Delegate Sub OnMsgArrivedDel(ByVal obj As Object, ByVal id As CompletedEventID)
    Public Shared onMsgArrived As OnMsgArrivedDel
    Public Shared Sub Connect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = CType([Delegate].Combine(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Public Shared Sub Disconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = CType([Delegate].Remove(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Private Sub New()
    End Sub
    Public Shared Sub SendMsg(ByVal obj As Object, ByVal id As CompletedEventID)
        ' Handlers run synchronously in connection order, and with none connected the call does
        ' nothing.
        If onMsgArrived IsNot Nothing Then onMsgArrived.Invoke(obj, id)
    End Sub
End Class

Public Enum CompletedEventID As Byte
    GetInstrumentListCompleted = 7
    GraphList
End Enum
