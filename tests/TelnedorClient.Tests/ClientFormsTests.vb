Imports TelnedorClient

Public Class ClientFormsTests

    <Fact>
    Public Sub LoginGivesTheTypedUserOnlyOnOK()
        For Each button As String In New String() {"btnOK", "btnCancel"}
            Dim login As New frmLogin
            login.UserName = "ann"
            Dim answers As New TestDialogs.DialogAnswers()
            answers.Add(Sub(f)
                            TestDialogs.Find(Of TextBox)(f, "tbPassword").Text = "secret"
                            TestDialogs.Find(Of Button)(f, button).PerformClick()
                        End Sub)
            Dim result As DialogResult = login.ShowDialog()
            If button = "btnOK" Then
                Assert.Equal(DialogResult.OK, result)
                Assert.Equal("ann", login.UserName)
                Assert.Equal("secret", login.Password)
            Else
                Assert.Equal(DialogResult.Cancel, result)
            End If
        Next
    End Sub

    <Fact>
    Public Sub SettingsRaiseTheTypedValues()
        Dim frm As New frmSettings
        Dim users As New Ralmedex.Telnedor.Users
        frm.Init("127.0.0.1", 9100, "Acme", False, "", 0, "", "", "", "", False, 5, "CLI01", users, True)
        Dim got As Object() = Nothing
        AddHandler frm.ChangeSettings, Sub(ip, port, company, useProxy, proxyIP, proxyPort, proxyDomain, proxyUser, proxyPassword, updateURL, isDNS, qty, account, confirm) got = New Object() {ip, port, company, qty, account, confirm}
        frm.Show()
        TestDialogs.Find(Of TextBox)(frm, "tbPort").Text = "9200"
        TestDialogs.Find(Of TextBox)(frm, "tbCompany").Text = "Telnedor"
        TestDialogs.Find(Of TextBox)(frm, "tbDefaultOrderQty").Text = "7"
        TestDialogs.Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Equal(New Object() {"127.0.0.1", 9200, "Telnedor", 7, "CLI01", True}, got)
    End Sub

    <Fact>
    Public Sub OrderTicketBuildsTheOrderAndRefusesNoQuantity()
        Dim ticket As New frmPlaceOrderNew
        Dim orders As New List(Of Alvero.YieldX.Data.TelnedorOrder)
        AddHandler ticket.PlaceOrder, Sub(o, showMargin) orders.Add(o)
        ticket.Init("MAR26 ALSI", "S", Ralmedex.Telnedor.ContractTypes.Future, 105D, New String() {"CLI01", "CLI02"}, 0, "CLI02")
        ticket.Show()
        Dim answers As New TestDialogs.DialogAnswers(ticket)
        answers.Add(Sub(f) f.Close())
        TestDialogs.Find(Of Button)(ticket, "Button1").PerformClick()
        Assert.Empty(orders)

        TestDialogs.Find(Of NumericUpDown)(ticket, "txtQty").Value = 3
        TestDialogs.Find(Of Button)(ticket, "Button1").PerformClick()
        Dim order As Alvero.YieldX.Data.TelnedorOrder = orders.Single()
        Assert.Equal("MAR26 ALSI", order.Symbol)
        Assert.Equal(Alvero.YieldX.Data.Side.Sell, order.Side)
        Assert.Equal("CLI02", order.Account)
        Assert.Equal(3, order.Qty)
        Assert.Equal(105.0F, order.Price)
        Assert.Equal(Alvero.YieldX.Data.TelnedorBidType.Normal, order.BidType)
    End Sub

End Class
