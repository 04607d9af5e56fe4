''' <summary>
''' A message the dealer sends to every user.
''' </summary>
Public Class frmSendMessage

    Public Event SendMessage(ByVal msg As String)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        tbMessage.Multiline = True
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        If tbMessage.Text.Trim <> "" Then
            RaiseEvent SendMessage(tbMessage.Text)
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
