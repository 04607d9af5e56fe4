Imports TelnedorClient

''' <summary>Messages, passwords and the errors window against the stand-in server.</summary>
Public Class DealerJobTests

    <Fact>
    Public Sub TheDealersMessageAndAMarketWarningPopUpAndAreListedWithTheErrors()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "dee", "dealer")
            answers.Add("Acme Message", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuSendMessage").PerformClick()
            Dim send As Form = TradingJobTests.Screen(main, "Send Message")
            TestDialogs.Find(Of TextBox)(send, "tbMessage").Text = "The market closes at noon"
            TestDialogs.Find(Of Button)(send, "btnSend").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Acme Message")))
            ' A market warning typed on the server pops up too.
            answers.Add("Acme Information", Sub(f) f.Close())
            server.Type("warning|MAR27 ALSI trading is halted")
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Acme Information")))

            StandInServer.Menu(main, "mnuErrors").PerformClick()
            Dim listed As String = TestDialogs.Find(Of RichTextBox)(TradingJobTests.Screen(main, "Errors"), "tbErrors").Text
            Assert.Contains(" The market closes at noon", listed)
            Assert.Contains(" MAR27 ALSI trading is halted", listed)
        End Using
    End Sub

    <Fact>
    Public Sub APasswordIsChangedOnlyWithTheCurrentOne()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            For Each current As String In {"wrong", "pw"}
                StandInServer.Menu(main, "mnuChangePassword").PerformClick()
                Dim change As Form = TradingJobTests.Screen(main, "Change Password")
                TestDialogs.Find(Of TextBox)(change, "tbCurrent").Text = current
                TestDialogs.Find(Of TextBox)(change, "tbNew").Text = "new"
                TestDialogs.Find(Of TextBox)(change, "tbConfirm").Text = "new"
                answers.Add(Sub(f) f.Close())
                TestDialogs.Find(Of Button)(change, "btnOK").PerformClick()
                If current = "wrong" Then change.Close()
            Next
            ' The server's answer, not the typed text, makes "new" the current password.
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Acme Message")))
            Assert.Equal({"Change Password", "Acme Message"}, answers.Titles.Skip(answers.Titles.Count - 2))
            Assert.Equal("new", StandInServer.Field(main, "_CurrentPassword"))
        End Using
    End Sub

    <Fact>
    Public Sub APasswordAboutToExpireIsOfferedForChangeAtLogin()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            answers.Add("Password Expiry", Sub(f) f.DialogResult = DialogResult.Yes)
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "cat", "cat")
            Assert.True(StandInServer.WaitFor(Function() main.MdiChildren.Any(Function(f) f.Text = "Change Password")))
        End Using
    End Sub

    <Fact>
    Public Sub UserConnectionsListTheLoggedInUsersUntilTheDealerDisconnectsOne()
        Using server As New StandInServer()
            ' Bob logs in from another program: the login frame (id, length, payload, trailer).
            Using bob As New Net.Sockets.TcpClient("127.0.0.1", server.Port)
                Dim login As New IO.MemoryStream
                Dim w As New IO.BinaryWriter(login)
                w.Write("bob") : w.Write("pw") : w.Write("9.9.9.9")
                Dim payload() As Byte = Alvero.Compression.QuickCompression.Compress(login.ToArray())
                Dim frame As New IO.BinaryWriter(bob.GetStream())
                frame.Write(CByte(1)) : frame.Write(payload.Length) : frame.Write(payload) : frame.Write(Text.Encoding.ASCII.GetBytes("#EOF#"))
                Assert.True(StandInServer.WaitFor(Function() server.Log.Contains("-> 61")))

                Dim main As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers(), "dee", "dealer")
                StandInServer.Menu(main, "mnuConnections").PerformClick()
                Dim window As Form = TradingJobTests.Screen(main, "User Connections")
                Dim lv As ListView = CType(StandInServer.Field(window, "lv"), ListView)
                Dim rows = Function() lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(2).Text).OrderBy(Function(t) t).ToList()
                Assert.True(StandInServer.WaitFor(Function() rows().Count = 2))
                Assert.Equal("bob 9.9.9.9", rows()(0))

                lv.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "bob").Selected = True
                CType(StandInServer.Field(window, "mnuDisconnectUser"), MenuItem).PerformClick()
                Assert.True(StandInServer.WaitFor(Function() rows().Count = 1 AndAlso rows()(0).StartsWith("dee ")))
                ' The server has closed his connection: his stream ends.
                bob.GetStream().ReadTimeout = 10000
                Dim buffer(4095) As Byte
                Do While bob.GetStream().Read(buffer, 0, buffer.Length) > 0
                Loop
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ARoutedOrderIsFailedWithAReasonOrApprovedAndPlaced()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "dee", "dealer")
            Dim errors As ArrayList = CType(StandInServer.Field(main, "m_ErrorList"), ArrayList)
            ' Failed: the reason comes back from the server to the users of the account.
            answers.Add("Approve Order", Sub(f) TestDialogs.Find(Of Button)(f, "btnFail").PerformClick())
            answers.Add("Fail Order", Sub(f)
                                          f.Controls.OfType(Of TextBox)().Single().Text = "Over the client's limit"
                                          f.AcceptButton.PerformClick()
                                      End Sub)
            answers.Add("Acme Information", Sub(f) f.Close())
            server.Type("route|MAR27 ALSI|B|BOB01|2|71100")
            Assert.True(StandInServer.WaitFor(Function() errors.ToArray().Any(Function(e) CStr(e).EndsWith("The order from BOB01 to buy 2 MAR27 ALSI has been failed!" & vbCrLf & "The reason is : Over the client's limit"))))

            ' Approved: the server places it, and it rests as the account's active order.
            answers.Add("Approve Order", Sub(f) TestDialogs.Find(Of Button)(f, "btnOK").PerformClick())
            server.Type("route|MAR27 ALSI|B|BOB01|1|71000")
            Dim account As Ralmedex.Telnedor.Account = StandInServer.Account(main, "BOB01")
            Assert.True(StandInServer.WaitFor(Function() account.TodaysActiveOrders.Count = 1))
            Assert.Equal(71000.0, account.TodaysActiveOrders.Cast(Of Ralmedex.Telnedor.Order)().Single().Price)
        End Using
    End Sub

    <Fact>
    Public Sub AUserIsAddedHisPasswordResetAndDeletedThroughTheServer()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "dee", "dealer")
            StandInServer.Menu(main, "mnuViewClients").PerformClick()
            Dim window As Form = TradingJobTests.Screen(main, "Users")
            Dim lv As ListView = CType(StandInServer.Field(window, "lv"), ListView)
            Dim eve = Function() lv.Items.Cast(Of ListViewItem)().SingleOrDefault(Function(i) i.Text = "eve")

            answers.Add("Add New User", Sub(f)
                                            TestDialogs.Find(Of TextBox)(f, "tbUserName").Text = "eve"
                                            TestDialogs.Find(Of TextBox)(f, "tbPassword").Text = "first"
                                            TestDialogs.Find(Of TextBox)(f, "tbFirst").Text = "Eve"
                                            TestDialogs.Find(Of TextBox)(f, "tbLast").Text = "Ng"
                                            TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                        End Sub)
            CType(StandInServer.Field(window, "mnuAdd"), MenuItem).PerformClick()
            ' The row comes from the server's reply.
            Assert.True(StandInServer.WaitFor(Function() eve() IsNot Nothing))
            Assert.Equal("Eve Ng", eve().SubItems(1).Text)

            eve().Selected = True
            answers.Add("Reset Password", Sub(f)
                                              f.Controls.OfType(Of TextBox)().Single().Text = "second"
                                              f.AcceptButton.PerformClick()
                                          End Sub)
            answers.Add("Acme Message", Sub(f) f.Close())
            CType(StandInServer.Field(window, "mnuResetPassword"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() CType(StandInServer.Field(main, "m_ErrorList"), ArrayList).ToArray().Any(Function(e) CStr(e).EndsWith("Password reset successfully!"))))

            eve().Selected = True
            answers.Add("Delete User", Sub(f) f.DialogResult = DialogResult.Yes)
            CType(StandInServer.Field(window, "mnuDelete"), MenuItem).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() eve() Is Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ADealerIsAddedAndDeletedThroughTheServer()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "dee", "dealer")
            StandInServer.Menu(main, "mnuViewDealers").PerformClick()
            Dim window As Form = TradingJobTests.Screen(main, "Dealers")
            Dim lv As ListView = CType(StandInServer.Field(window, "lv"), ListView)
            Dim dan = Function() lv.Items.Cast(Of ListViewItem)().SingleOrDefault(Function(i) i.Text = "dan")
            CType(StandInServer.Field(window, "btnNew"), Button).PerformClick()
            CType(StandInServer.Field(window, "tbUserName"), TextBox).Text = "dan"
            CType(StandInServer.Field(window, "tbFirst"), TextBox).Text = "Dan"
            CType(StandInServer.Field(window, "tbLast"), TextBox).Text = "Oak"
            CType(StandInServer.Field(window, "tbPassword"), TextBox).Text = "oak"
            CType(StandInServer.Field(window, "btnSave"), Button).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() dan() IsNot Nothing))

            dan().Selected = True
            answers.Add("Delete Dealer", Sub(f) f.DialogResult = DialogResult.Yes)
            CType(StandInServer.Field(window, "btnDelete"), Button).PerformClick()
            Assert.True(StandInServer.WaitFor(Function() dan() Is Nothing))
        End Using
    End Sub

    <Theory>
    <InlineData("absa.xml", "ABSA")>
    <InlineData("standard.xml", "SCMB")>
    <InlineData("rmb.txt", "RMB TEXT")>
    <InlineData("rmb.xml", "RMB XML")>
    <InlineData("balances.csv", "CSV")>
    Public Sub ABankFileIsImportedAndTheServerGivesItsBalancesAtTheNextLogin(ByVal file As String, ByVal type As String)
        Using server As New StandInServer()
            Dim main As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers(), "dee", "dealer")
            StandInServer.Menu(main, "mnuImportBalances").PerformClick()
            Dim import As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) TypeOf f Is frmImportBalances)
            TestDialogs.Find(Of TextBox)(import, "tbFile").Text = IO.Path.Combine(StandInServer.Folder, "balances", file)
            TestDialogs.Find(Of ComboBox)(import, "cbType").SelectedValue = type
            TestDialogs.Find(Of Button)(import, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() server.Log.Contains("<- 171")))

            Dim bob As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers())
            Dim balance As Ralmedex.Telnedor.Balance = StandInServer.Account(bob, "BOB01").LatestBalance
            Assert.Equal({120000.0F, 50000.0F}, {balance.MarginBalance, balance.CashBalance})
        End Using
    End Sub

    <Fact>
    Public Sub ACsvBankFileKeepsTheBalancesBelowAHeaderRow()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"Account,Margin,Cash", "BOB01,120000,50000", "ANN01,80000,25000"})
        Try
            Dim read As Ralmedex.Telnedor.Balances = New ReadAccountBalances().ReadCSV(file)
            Assert.Equal({"BOB01", "ANN01"}, read.Cast(Of Ralmedex.Telnedor.Balance)().Select(Function(b) b.SAFEXCode))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
