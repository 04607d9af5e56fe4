Imports Ralmedex.Telnedor

Public Class UserAccountTests

    ''' <summary>Answers each dialog that opens over the test, in turn, while the test waits on it.</summary>
    Private Class DialogAnswers
        Private ReadOnly _answers As New Queue(Of Action(Of Form))
        Private ReadOnly _seen As New List(Of Form)
        Public ReadOnly Titles As New List(Of String)

        Public Sub New(ByVal ParamArray forms() As Form)
            _seen.AddRange(forms)
            Dim watcher As New Threading.Thread(AddressOf Watch)
            watcher.IsBackground = True
            watcher.Start()
        End Sub

        Public Sub Add(ByVal answer As Action(Of Form))
            SyncLock _answers
                _answers.Enqueue(answer)
            End SyncLock
        End Sub

        Private Sub Watch()
            Dim deadline As Date = Now.AddSeconds(60)
            While Now < deadline
                Threading.Thread.Sleep(100)
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    SyncLock _answers
                        If Not _seen.Contains(f) AndAlso f.Visible AndAlso _answers.Count > 0 Then
                            _seen.Add(f)
                            Titles.Add(f.Text)
                            Dim answer As Action(Of Form) = _answers.Dequeue()
                            f.BeginInvoke(New MethodInvoker(Sub() answer(f)))
                        End If
                    End SyncLock
                Next
            End While
        End Sub
    End Class

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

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
        Dim answers As New DialogAnswers(frm)
        Dim closeIt As Action(Of Form) = Sub(f) f.Close()

        ' No names: refused with a message.
        answers.Add(closeIt)
        Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(done)
        Assert.Equal("Input Error", answers.Titles(0))

        ' A SAFEX code that bob already holds: the account dialog saves, the user form refuses it.
        Find(Of TextBox)(frm, "tbUserName").Text = "ann"
        Find(Of TextBox)(frm, "tbFirst").Text = "Ann"
        Find(Of TextBox)(frm, "tbLast").Text = "Smith"
        answers.Add(Sub(f)
                        Find(Of TextBox)(f, "tbSAFEX").Text = "cli01"
                        Find(Of Button)(f, "btnOK").PerformClick()
                    End Sub)
        answers.Add(closeIt)
        Find(Of Button)(frm, "btnAddAccount").PerformClick()
        Assert.Contains("Add Account Error", answers.Titles)
        Assert.Equal(0, newUser.Accounts.Count)

        ' Complete: raised with the user's details.
        Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Single(done)
        Assert.Equal("ann", done(0).UserName)
        Assert.Equal("Smith", done(0).LastName)
    End Sub

End Class
