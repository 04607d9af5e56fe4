Option Explicit On 


Public Class PrivateBroadcaster

  Public Delegate Sub OnMsgArrivedDel(ByVal msg As Object)

  Public Shared onMsgArrived As OnMsgArrivedDel

  ''' <summary>
  ''' The list is Shared across the process, and adding the same handler twice delivers each message
  ''' to it twice.
  ''' </summary>
  Public Shared Sub ClientConnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
    onMsgArrived = DirectCast([Delegate].Combine(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
  End Sub

  Public Shared Sub ClientDisconnect(ByVal onMsgArrivedObj As OnMsgArrivedDel)
    onMsgArrived = DirectCast([Delegate].Remove(onMsgArrived, onMsgArrivedObj), OnMsgArrivedDel)
  End Sub

  Private Sub New()
  End Sub

  Public Shared Sub SendMsg(ByVal msg As Object)
    SendMsg(msg, Nothing)
  End Sub

  ''' <summary>
  ''' With a Client, only the first handler whose target equals Client gets msg. Otherwise every
  ''' handler runs in turn on the caller's thread.
  ''' </summary>
  Public Shared Sub SendMsg(ByVal msg As Object, ByVal Client As Object)
    If Not onMsgArrived Is Nothing Then
      If Not Client Is Nothing Then
        Dim dels() As [Delegate] = onMsgArrived.GetInvocationList
        Dim i As Integer
        For i = 0 To dels.Length - 1
          If Object.Equals(DirectCast(dels(i), OnMsgArrivedDel).Target, Client) Then
            DirectCast(dels(i), OnMsgArrivedDel)(msg)
            Exit For
          End If
        Next
      Else
        onMsgArrived(msg)
      End If
    End If
  End Sub
End Class
