''' <summary>
''' Works like the other broadcasters but carries BroadcastID values: Connect and Disconnect edit
''' one shared handler list, and SendMsg forwards the object and ID to every connected handler.
''' </summary>
Public Class BroadcastObject
    Public Delegate Sub OnMsgArrivedDel(ByVal obj As Object, ByVal id As BroadcastID)
    Public Shared onMsgArrived As OnMsgArrivedDel
    Public Shared Sub Connect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = CType([Delegate].Combine(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Public Shared Sub Disconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = CType([Delegate].Remove(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Private Sub New()
    End Sub
    Public Shared Sub SendMsg(ByVal obj As Object, ByVal id As BroadcastID)
        If onMsgArrived IsNot Nothing Then onMsgArrived.Invoke(obj, id)
    End Sub
End Class

Public Enum BroadcastID As Byte
    ''' <summary>
    ''' The values run from 1 to 7, ending with LastDate.
    ''' </summary>
    Chart = 1
    Deal
    Depth
    Graph
    Account
    Inquiry
    LastDate
End Enum
