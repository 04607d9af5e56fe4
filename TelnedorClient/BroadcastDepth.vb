Public Class BroadcastDepth
    Private Sub New()
    End Sub
    ''' <summary>
    ''' With no client given, the depth goes to every subscriber.
    ''' </summary>
    Public Shared Sub SendMsg(ByVal depth As Ralmedex.Telnedor.Depth)
        SendMsg(depth, Nothing)
    End Sub

    Public Delegate Sub OnMsgInitDel(ByVal init As Boolean)
    Public Shared onMsgInit As OnMsgInitDel
    Public Shared Sub InitConnect(ByVal onMsgInit As OnMsgInitDel)
        ' The parameter shadows the shared field, so the field is qualified with the class name.
        ' Without that, the assignment would only change the parameter.
        BroadcastDepth.onMsgInit = [Delegate].Combine(BroadcastDepth.onMsgInit, onMsgInit)
    End Sub
    Public Shared Sub InitDisconnect(ByVal onMsgInit As OnMsgInitDel)
        BroadcastDepth.onMsgInit = [Delegate].Remove(BroadcastDepth.onMsgInit, onMsgInit)
    End Sub

    Public Shared Sub SetInit(ByVal init As Boolean)
        If Not onMsgInit Is Nothing Then
            For Each del As OnMsgInitDel In onMsgInit.GetInvocationList
                ' A failing handler's exception is discarded so the remaining handlers still run.
                Try
                    del.Invoke(init)
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub
    ''' <summary>
    ''' When Client is given, only the first handler whose target object equals Client is invoked.
    ''' The loop then stops, so that object's other handlers are skipped.
    ''' </summary>
    Public Shared Sub SendMsg(ByVal depth As Ralmedex.Telnedor.Depth, ByVal Client As Object)
        If Not onMsgArrived Is Nothing Then
            If Not Client Is Nothing Then

                For Each del As OnMsgArrivedDel In onMsgArrived.GetInvocationList
                    If del.Target IsNot Nothing AndAlso del.Target.Equals(Client) = True Then
                        Try
                            del.Invoke(depth)
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Else
                For Each del As OnMsgArrivedDel In onMsgArrived.GetInvocationList
                    Try
                        del.Invoke(depth)
                    Catch ex As Exception
                    End Try
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' A full Depths set goes only to handlers registered through ClientConnectAll. Handlers
    ''' registered for single depths do not receive it.
    ''' </summary>
    Public Shared Sub SendMsg(ByVal depths As Ralmedex.Telnedor.Depths)
        If Not onMsgArrivedAll Is Nothing Then

            For Each del As OnMsgAllArrivedDel In onMsgArrivedAll.GetInvocationList
                Try
                    del.Invoke(depths)
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    Public Delegate Sub OnMsgArrivedDel(ByVal depth As Ralmedex.Telnedor.Depth)
    Public Shared onMsgArrived As OnMsgArrivedDel
    Public Shared Sub ClientConnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = [Delegate].Combine(onMsgArrived, onMsgArrivedObj)
    End Sub
    Public Shared Sub ClientDisconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        onMsgArrived = [Delegate].Remove(onMsgArrived, onMsgArrivedObj)
    End Sub

    Public Delegate Sub OnMsgAllArrivedDel(ByVal depths As Ralmedex.Telnedor.Depths)
    Public Shared onMsgArrivedAll As OnMsgAllArrivedDel
    Public Shared Sub ClientConnectAll(ByVal onMsgAllArrivedObj As OnMsgAllArrivedDel)
        onMsgArrivedAll = [Delegate].Combine(onMsgArrivedAll, onMsgAllArrivedObj)
    End Sub
    Public Shared Sub ClientDisconnectAll(ByVal onMsgAllArrivedObj As OnMsgAllArrivedDel)
        onMsgArrivedAll = [Delegate].Remove(onMsgArrivedAll, onMsgAllArrivedObj)
    End Sub
End Class
