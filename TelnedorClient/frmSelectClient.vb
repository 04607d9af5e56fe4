''' <summary>
''' Picks the client whose deals are to be added together.
''' </summary>
Public Class frmSelectClient

    Public Event AddDealsForClient(ByVal pSAFEX As String)

    Public Sub New(ByVal pAccounts As Ralmedex.Telnedor.Accounts)
        MyBase.New()
        InitializeComponent()
        If Not pAccounts Is Nothing Then
            For Each acc As Ralmedex.Telnedor.Account In pAccounts
                cbClient.Items.Add(acc.SAFEXCode)
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cbClient.Text <> "" Then RaiseEvent AddDealsForClient(cbClient.Text)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
