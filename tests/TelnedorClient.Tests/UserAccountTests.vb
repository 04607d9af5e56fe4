Imports Ralmedex.Telnedor

Public Class UserAccountTests

    <Fact>
    Public Sub FrmUserRefusesIncompleteUsersAndTakenSafexCodes()
        Dim other As New User
        other.UserName = "bob"
        other.Accounts = New Accounts
        other.Accounts.Add(New Account With {.SAFEXCode = "CLI01", .UserName = "bob"})
        Dim users As New Users
        users.Add(other)

        Dim newUser As New User
        newUser.Accounts = New Accounts
        Dim frm As New UserAccount.frmUser
        Dim done As New List(Of User)
        AddHandler frm.AddEditUserDone, Sub(u, cfd, add) done.Add(u)
        frm.InitUser(newUser, users)
        frm.Show()
        Dim answers As New TestDialogs.DialogAnswers(frm)
        Dim closeIt As Action(Of Form) = Sub(f) f.Close()

        ' No names: refused with a message.
        answers.Add(closeIt)
        TestDialogs.Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(done)
        Assert.Equal("Input Error", answers.Titles(0))

        ' A SAFEX code that bob already holds: the account dialog saves, the user form refuses it.
        TestDialogs.Find(Of TextBox)(frm, "tbUserName").Text = "ann"
        TestDialogs.Find(Of TextBox)(frm, "tbFirst").Text = "Ann"
        TestDialogs.Find(Of TextBox)(frm, "tbLast").Text = "Smith"
        answers.Add(Sub(f)
                        TestDialogs.Find(Of TextBox)(f, "tbSAFEX").Text = "cli01"
                        TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                    End Sub)
        answers.Add(closeIt)
        TestDialogs.Find(Of Button)(frm, "btnAddAccount").PerformClick()
        Assert.Contains("Add Account Error", answers.Titles)
        Assert.Equal(0, newUser.Accounts.Count)

        ' Complete: raised with the user's details.
        TestDialogs.Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Single(done)
        Assert.Equal("ann", done(0).UserName)
        Assert.Equal("Smith", done(0).LastName)
    End Sub

End Class
