Imports TelnedorClient

''' <summary>Messages, passwords and the errors window against the stand-in server.</summary>
Public Class DealerJobTests

    <Fact>
    Public Sub TheDealersMessageComesBackFromTheServerAndIsListedWithTheErrors()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers, "dee", "dealer")
            answers.Add("Acme Message", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuSendMessage").PerformClick()
            Dim send As Form = TradingJobTests.Screen(main, "Send Message")
            TestDialogs.Find(Of TextBox)(send, "tbMessage").Text = "The market closes at noon"
            TestDialogs.Find(Of Button)(send, "btnSend").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Acme Message")))

            StandInServer.Menu(main, "mnuErrors").PerformClick()
            Assert.Contains(" The market closes at noon", TestDialogs.Find(Of RichTextBox)(TradingJobTests.Screen(main, "Errors"), "tbErrors").Text)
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

End Class
