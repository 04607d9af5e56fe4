''' <summary>
''' The connection, proxy, upgrade and order settings.
''' </summary>
Public Class frmSettings

    Public Event ChangeSettings(ByVal pIP As String, ByVal pPort As Integer, ByVal pCompany As String, ByVal pUseProxy As Boolean, ByVal pProxyIP As String, ByVal pProxyPort As Integer, ByVal pProxyDomain As String, ByVal pProxyUserName As String, ByVal pProxyPassword As String, ByVal pUpdateURL As String, ByVal pIsDNS As Boolean, ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String, ByVal pShowConfirmPlaceOrder As Boolean)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Init(ByVal pIP As String, ByVal pPort As Integer, ByVal pCompany As String, ByVal pUseProxy As Boolean, ByVal pProxyIP As String, ByVal pProxyPort As Integer, ByVal pProxyDomain As String, ByVal pProxyUserName As String, ByVal pProxyPassword As String, ByVal pUpdateURL As String, ByVal pIsDNS As Boolean, ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String, ByVal pUsers As Ralmedex.Telnedor.Users, ByVal pShowConfirmPlaceOrder As Boolean)
        tbIP.Text = pIP
        tbPort.Text = pPort.ToString
        tbCompany.Text = pCompany
        chkUseProxy.Checked = pUseProxy
        tbProxyIP.Text = pProxyIP
        tbProxyPort.Text = pProxyPort.ToString
        tbProxyDomain.Text = pProxyDomain
        tbProxyUserName.Text = pProxyUserName
        tbProxyPassword.Text = pProxyPassword
        tbUpdateURL.Text = pUpdateURL
        chkIsDNS.Checked = pIsDNS
        tbDefaultOrderQty.Text = pDefaultOrderQty.ToString
        cbDefaultAccount.Items.Clear()
        If Not pUsers Is Nothing Then
            For Each u As Ralmedex.Telnedor.User In pUsers
                If Not u.Accounts Is Nothing Then
                    For Each a As Ralmedex.Telnedor.Account In u.Accounts
                        cbDefaultAccount.Items.Add(a.SAFEXCode)
                    Next
                End If
            Next
        End If
        cbDefaultAccount.Text = pDefaultAccount
        chkShowConfirmPlaceOrder.Checked = pShowConfirmPlaceOrder
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim port, proxyPort, qty As Integer
        If Not Integer.TryParse(tbPort.Text, port) OrElse Not Integer.TryParse("0" & tbProxyPort.Text, proxyPort) OrElse Not Integer.TryParse("0" & tbDefaultOrderQty.Text, qty) Then
            MessageBox.Show("Port, proxy port and default quantity must be numbers!", "Settings", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        RaiseEvent ChangeSettings(tbIP.Text, port, tbCompany.Text, chkUseProxy.Checked, tbProxyIP.Text, proxyPort, tbProxyDomain.Text, tbProxyUserName.Text, tbProxyPassword.Text, tbUpdateURL.Text, chkIsDNS.Checked, qty, cbDefaultAccount.Text, chkShowConfirmPlaceOrder.Checked)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
