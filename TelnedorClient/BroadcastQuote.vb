Public Class BroadcastQuote
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Each subscriber is invoked on its own so that one failing handler cannot stop the rest. Its
    ''' exception is discarded.
    ''' </summary>
    Public Shared Sub SendMsg(ByVal quote As Alvero.YieldX.Data.CurrencyFutureQuote)
        Dim handlers As OnMsgArrivedDel = onMsgArrived
        If Not (handlers Is Nothing) Then
            For Each del As OnMsgArrivedDel In handlers.GetInvocationList
                Try
                    del.Invoke(quote)
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    Public Delegate Sub OnMsgArrivedDel(ByVal quote As Alvero.YieldX.Data.CurrencyFutureQuote)
    Public Shared onMsgArrived As OnMsgArrivedDel
    Private Shared ReadOnly subscribersLock As New Object
    Public Shared Sub ClientConnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        ' Combining with an empty list yields just the new handler. Removing the last handler
        ' leaves Nothing, which SendMsg checks for.
        SyncLock subscribersLock
            onMsgArrived = [Delegate].Combine(onMsgArrived, onMsgArrivedObj)
        End SyncLock
    End Sub
    Public Shared Sub ClientDisconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
        SyncLock subscribersLock
            onMsgArrived = [Delegate].Remove(onMsgArrived, onMsgArrivedObj)
        End SyncLock
    End Sub

End Class
