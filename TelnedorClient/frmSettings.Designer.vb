<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents tbIP As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents tbPort As System.Windows.Forms.TextBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents tbCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyIP As System.Windows.Forms.Label
    Friend WithEvents tbProxyIP As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPort As System.Windows.Forms.Label
    Friend WithEvents tbProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyDomain As System.Windows.Forms.Label
    Friend WithEvents tbProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUserName As System.Windows.Forms.Label
    Friend WithEvents tbProxyUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents tbProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblUpdateURL As System.Windows.Forms.Label
    Friend WithEvents tbUpdateURL As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultOrderQty As System.Windows.Forms.Label
    Friend WithEvents tbDefaultOrderQty As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultAccount As System.Windows.Forms.Label
    Friend WithEvents cbDefaultAccount As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsDNS As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowConfirmPlaceOrder As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblIP = New System.Windows.Forms.Label
        Me.tbIP = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.tbPort = New System.Windows.Forms.TextBox
        Me.lblCompany = New System.Windows.Forms.Label
        Me.tbCompany = New System.Windows.Forms.TextBox
        Me.lblProxyIP = New System.Windows.Forms.Label
        Me.tbProxyIP = New System.Windows.Forms.TextBox
        Me.lblProxyPort = New System.Windows.Forms.Label
        Me.tbProxyPort = New System.Windows.Forms.TextBox
        Me.lblProxyDomain = New System.Windows.Forms.Label
        Me.tbProxyDomain = New System.Windows.Forms.TextBox
        Me.lblProxyUserName = New System.Windows.Forms.Label
        Me.tbProxyUserName = New System.Windows.Forms.TextBox
        Me.lblProxyPassword = New System.Windows.Forms.Label
        Me.tbProxyPassword = New System.Windows.Forms.TextBox
        Me.lblUpdateURL = New System.Windows.Forms.Label
        Me.tbUpdateURL = New System.Windows.Forms.TextBox
        Me.lblDefaultOrderQty = New System.Windows.Forms.Label
        Me.tbDefaultOrderQty = New System.Windows.Forms.TextBox
        Me.lblDefaultAccount = New System.Windows.Forms.Label
        Me.cbDefaultAccount = New System.Windows.Forms.ComboBox
        Me.chkUseProxy = New System.Windows.Forms.CheckBox
        Me.chkIsDNS = New System.Windows.Forms.CheckBox
        Me.chkShowConfirmPlaceOrder = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblIP.Name = "lblIP"
        Me.lblIP.SetBounds(8, 10, 110, 16)
        Me.lblIP.Text = "Server"
        Me.tbIP.Name = "tbIP"
        Me.tbIP.SetBounds(120, 8, 200, 20)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.SetBounds(8, 36, 110, 16)
        Me.lblPort.Text = "Port"
        Me.tbPort.Name = "tbPort"
        Me.tbPort.SetBounds(120, 34, 200, 20)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.SetBounds(8, 62, 110, 16)
        Me.lblCompany.Text = "Company"
        Me.tbCompany.Name = "tbCompany"
        Me.tbCompany.SetBounds(120, 60, 200, 20)
        Me.lblProxyIP.Name = "lblProxyIP"
        Me.lblProxyIP.SetBounds(8, 88, 110, 16)
        Me.lblProxyIP.Text = "Proxy Server"
        Me.tbProxyIP.Name = "tbProxyIP"
        Me.tbProxyIP.SetBounds(120, 86, 200, 20)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.SetBounds(8, 114, 110, 16)
        Me.lblProxyPort.Text = "Proxy Port"
        Me.tbProxyPort.Name = "tbProxyPort"
        Me.tbProxyPort.SetBounds(120, 112, 200, 20)
        Me.lblProxyDomain.Name = "lblProxyDomain"
        Me.lblProxyDomain.SetBounds(8, 140, 110, 16)
        Me.lblProxyDomain.Text = "Proxy Domain"
        Me.tbProxyDomain.Name = "tbProxyDomain"
        Me.tbProxyDomain.SetBounds(120, 138, 200, 20)
        Me.lblProxyUserName.Name = "lblProxyUserName"
        Me.lblProxyUserName.SetBounds(8, 166, 110, 16)
        Me.lblProxyUserName.Text = "Proxy User Name"
        Me.tbProxyUserName.Name = "tbProxyUserName"
        Me.tbProxyUserName.SetBounds(120, 164, 200, 20)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.SetBounds(8, 192, 110, 16)
        Me.lblProxyPassword.Text = "Proxy Password"
        Me.tbProxyPassword.Name = "tbProxyPassword"
        Me.tbProxyPassword.SetBounds(120, 190, 200, 20)
        Me.tbProxyPassword.PasswordChar = "*"c
        Me.lblUpdateURL.Name = "lblUpdateURL"
        Me.lblUpdateURL.SetBounds(8, 218, 110, 16)
        Me.lblUpdateURL.Text = "Update Address"
        Me.tbUpdateURL.Name = "tbUpdateURL"
        Me.tbUpdateURL.SetBounds(120, 216, 200, 20)
        Me.lblDefaultOrderQty.Name = "lblDefaultOrderQty"
        Me.lblDefaultOrderQty.SetBounds(8, 244, 110, 16)
        Me.lblDefaultOrderQty.Text = "Default Quantity"
        Me.tbDefaultOrderQty.Name = "tbDefaultOrderQty"
        Me.tbDefaultOrderQty.SetBounds(120, 242, 200, 20)
        Me.lblDefaultAccount.Name = "lblDefaultAccount"
        Me.lblDefaultAccount.SetBounds(8, 270, 110, 16)
        Me.lblDefaultAccount.Text = "Default Account"
        Me.cbDefaultAccount.Name = "cbDefaultAccount"
        Me.cbDefaultAccount.SetBounds(120, 268, 200, 21)
        Me.chkUseProxy.Name = "chkUseProxy"
        Me.chkUseProxy.SetBounds(8, 294, 100, 20)
        Me.chkUseProxy.Text = "Use Proxy"
        Me.chkIsDNS.Name = "chkIsDNS"
        Me.chkIsDNS.SetBounds(110, 294, 100, 20)
        Me.chkIsDNS.Text = "DNS Name"
        Me.chkShowConfirmPlaceOrder.Name = "chkShowConfirmPlaceOrder"
        Me.chkShowConfirmPlaceOrder.SetBounds(8, 318, 200, 20)
        Me.chkShowConfirmPlaceOrder.Text = "Confirm orders"
        Me.btnOK.Name = "btnOK"
        Me.btnOK.SetBounds(164, 346, 75, 24)
        Me.btnOK.Text = "&OK"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.SetBounds(245, 346, 75, 24)
        Me.btnCancel.Text = "&Cancel"
        '
        'frmSettings
        '
        Me.ClientSize = New System.Drawing.Size(328, 378)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblIP, Me.tbIP, Me.lblPort, Me.tbPort, Me.lblCompany, Me.tbCompany, Me.lblProxyIP, Me.tbProxyIP, Me.lblProxyPort, Me.tbProxyPort, Me.lblProxyDomain, Me.tbProxyDomain, Me.lblProxyUserName, Me.tbProxyUserName, Me.lblProxyPassword, Me.tbProxyPassword, Me.lblUpdateURL, Me.tbUpdateURL, Me.lblDefaultOrderQty, Me.tbDefaultOrderQty, Me.lblDefaultAccount, Me.cbDefaultAccount, Me.chkUseProxy, Me.chkIsDNS, Me.chkShowConfirmPlaceOrder, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.ResumeLayout(False)
    End Sub

End Class
