' Shows a growing log of error messages. The constructor registers onMsgArrived with
' PrivateBroadcaster. Each incoming message is converted to text and passed to SetErrorText, which
' moves to the UI thread and appends it as a new line. On closing, the form raises CloseForm and
' unregisters the callback.
Partial Public Class frmErrors

#Region "Members"
    Event CloseForm()

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim clientPrivateBC As PrivateBroadcaster
        clientPrivateBC.ClientConnect(New PrivateBroadcaster.OnMsgArrivedDel(AddressOf onMsgArrived))

    End Sub

#Region "Private Functions"
    Private Sub onMsgArrived(ByVal msg As Object)
        Dim tmp As String = CStr(msg)
        SetErrorText(tmp)
    End Sub

#End Region
    '///////////////////////////////////////////////////////////////////////////////////////
    '///////////////////////////////////////////////////////////////////////////////////////
#Region "Public Functions"
    Private Delegate Sub SetErrorTextDel(ByVal pText As String)

    Public Sub SetErrorText(ByVal pText As String)
        Try
            If Me.InvokeRequired Then
                ' When called off the UI thread, the method queues itself on the UI thread and
                ' returns at once, so the caller does not wait for the text box to update.
                Me.BeginInvoke(New SetErrorTextDel(AddressOf SetErrorText), New Object() {pText})
                Return
            End If
            ' The whole text is reassigned on each append; if that fails, the message is written
            ' to the trace output instead.
            Me.tbErrors.Text = Me.tbErrors.Text + pText + vbCrLf
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(pText)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the text box covering the whole form at every size.
    ''' </summary>
    Private Sub frmErrors_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        tbErrors.Top = 0
        tbErrors.Left = 0
        tbErrors.Width = Me.Width
        tbErrors.Height = Me.Height
    End Sub

    Private Sub frmErrors_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
        Dim clientPrivateBC As PrivateBroadcaster
        ' A new delegate bound to the same method and instance is used to remove the one added in
        ' the constructor.
        clientPrivateBC.ClientDisconnect(New PrivateBroadcaster.OnMsgArrivedDel(AddressOf onMsgArrived))
    End Sub

End Class
