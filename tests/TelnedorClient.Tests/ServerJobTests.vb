Imports TelnedorClient

''' <summary>Jobs 1 and 3: logging in to the stand-in server, and the market screens.</summary>
Public Class ServerJobTests

    <Fact>
    Public Sub LoginFillsTheUsersContractsAndDepths()
        Using server As New StandInServer()
            Dim main As frmMain = server.Connect("bob", "pw", New TestDialogs.DialogAnswers())
            Assert.True(StandInServer.WaitFor(Function() Not CBool(StandInServer.Field(main, "m_InInit")) AndAlso main.Text.EndsWith("Welcome Bob Smith")))
            Dim users As Ralmedex.Telnedor.Users = CType(StandInServer.Field(main, "m_Users"), Ralmedex.Telnedor.Users)
            Assert.Equal("BOB01", CType(users(0), Ralmedex.Telnedor.User).Accounts(0).SAFEXCode)
            Assert.Equal(11, CType(StandInServer.Field(main, "m_Contracts"), Ralmedex.Telnedor.Contracts).Count)
            Dim depths As Ralmedex.Telnedor.Depths = CType(StandInServer.Field(main, "m_Depths"), Ralmedex.Telnedor.Depths)
            Assert.Equal(11, depths.Count)
            Assert.Equal("ANN02", depths("MAR27 ALSI").BidPrinciples(1))
            Dim marks As Ralmedex.Telnedor.MarkToMarkets = CType(StandInServer.Field(main, "m_MarkToMarkets"), Ralmedex.Telnedor.MarkToMarkets)
            Assert.Equal({"MAR27 ALSI 71280 71250 71300"}, marks.Cast(Of Ralmedex.Telnedor.MarkToMarket)().Where(Function(m) m.Contract = "MAR27 ALSI").Select(Function(m) m.Contract & " " & m.MarkTo & " " & m.LastBid & " " & m.LastOffer))
            Assert.False(StandInServer.Menu(main, "mnuClients").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsDenied()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = server.Connect("bob", "wrong", answers)
            answers.Add("Login Error", Sub(f) f.Close())
            answers.Add("Connection Closed", Sub(f) f.Close())
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Login Error")))
            Assert.DoesNotContain("Welcome", main.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheFuturesScreenShowsTheFuturesWithTheirDepthAndItsChangesAndFiltersThem()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = server.Connect("bob", "pw", answers)
            Assert.True(StandInServer.WaitFor(Function() Not CBool(StandInServer.Field(main, "m_InInit"))))
            StandInServer.Menu(main, "mnuFutures").PerformClick()
            Dim screen As Form = main.MdiChildren.Single()
            Assert.Equal("Futures", screen.Text)
            Dim data As DataTable = CType(StandInServer.Field(screen, "data"), DataTable)
            Assert.Equal({"JUN27 ALSI", "MAR27 ALSI"}, data.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).OrderBy(Function(c) c))
            Dim mar As DataRow = data.Rows.Find("MAR27 ALSI")
            Assert.Equal({5.0F, 71250.0F, 71300.0F, 3.0F}, {CSng(mar(1)), CSng(mar(2)), CSng(mar(3)), CSng(mar(4))})

            server.Type("order|MAR27 ALSI|B|ANN01|4|71275")
            Assert.True(StandInServer.WaitFor(Function() CSng(mar(2)) = 71275.0F))
            Assert.Equal(4S, CShort(mar(1)))

            ' The contract filter, with ALSI ticked and its month MAR27 chosen, shows that contract alone.
            answers.Add(Sub(f)
                            f.Controls.Find("pnlMonths", True)(0).Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = "ALSI").Checked = True
                            TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                        End Sub)
            answers.Add(Sub(f)
                            Dim months As CheckedListBox = TestDialogs.Find(Of CheckedListBox)(f, "clbMonths")
                            months.SetItemChecked(months.Items.IndexOf("MAR27"), True)
                            TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                        End Sub)
            CType(StandInServer.Field(screen, "mnuCustomFilter"), MenuItem).PerformClick()
            Dim grid As DataGridView = StandInServer.Grid(screen)
            Assert.Equal({"MAR27 ALSI"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
        End Using
    End Sub

End Class
