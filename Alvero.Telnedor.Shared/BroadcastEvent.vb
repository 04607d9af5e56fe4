''' <summary>
''' Works like the completion broadcaster but carries EventID values, and every connected handler
''' receives every SendMsg call whatever its ID, so each handler must check the ID itself.
''' </summary>
Public Class BroadcastEvent
    Public Delegate Sub OnMsgArrivedDel(ByVal obj As Object, ByVal id As EventID)
    Public Shared onMsgArrived As OnMsgArrivedDel
    Public Shared Sub Connect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = CType([Delegate].Combine(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Public Shared Sub Disconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        ' Remove drops only the last matching registration, so a handler connected twice still
        ' runs after one Disconnect.
        onMsgArrived = CType([Delegate].Remove(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
    End Sub

    Private Sub New()
    End Sub
    Public Shared Sub SendMsg(ByVal obj As Object, ByVal id As EventID)
        If onMsgArrived IsNot Nothing Then onMsgArrived.Invoke(obj, id)
    End Sub
End Class

Public Enum EventID As Byte
    ChartData = 1
    Deal
    SelectChartData
    SelectChartDataArrived
    PlaceOrder
    GetInstrumentList
    ContractList
    CalculateRule
    ' Other names the client and the chart use for the events above.
    Graphs = ContractList
    OpenGraph = SelectChartData
    GraphSelectionReceived = SelectChartDataArrived
    DatabaseChanged = SelectChartDataArrived
    NewOrder = PlaceOrder
End Enum
