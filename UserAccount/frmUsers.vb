Imports Ralmedex.Telnedor

''' <summary>
''' The list of users. Add and Edit open frmUser; what is to be saved, deleted or reset is
''' raised for the caller to send, and the list follows what the server confirms.
''' </summary>
Public Class frmUsers

    Public Event SaveUser(ByVal pUser As User, ByVal cfdaccounts As Dictionary(Of String, Alvero.YieldX.Data.Account), ByVal pAdd As Boolean)
    Public Event DeleteUser(ByVal pUser As User)
    Public Event ResetUserPassword(ByVal pPassword As Password)
    Public Event CloseForm()

    Private m_Users As Users
    Private m_Dealers As TelnedorDealers

    Public Sub New(ByVal pUsers As Users)
        MyBase.New()
        InitializeComponent()
        m_Users = If(pUsers, New Users)
        For Each u As User In m_Users
            UpdateUser(u)
        Next
    End Sub

    ''' <summary>
    ''' The dealers, whose user lists give each user's dealer.
    ''' </summary>
    Public WriteOnly Property Dealers() As TelnedorDealers
        Set(ByVal Value As TelnedorDealers)
            m_Dealers = Value
            For Each item As ListViewItem In lv.Items
                item.SubItems(3).Text = DealerOf(item.Text)
            Next
        End Set
    End Property

    Private Function DealerOf(ByVal userName As String) As String
        If Not m_Dealers Is Nothing Then
            For Each d As TelnedorDealer In m_Dealers
                If Not d.DealerUsers Is Nothing AndAlso d.DealerUsers.Contains(userName) Then Return d.UserName
            Next
        End If
        Return ""
    End Function

    Public Sub UpdateUser(ByVal pUser As User)
        Dim codes As New List(Of String)
        If Not pUser.Accounts Is Nothing Then
            For Each acc As Account In pUser.Accounts
                codes.Add(acc.SAFEXCode)
            Next
        End If
        Dim item As ListViewItem = FindItem(pUser.UserName)
        If item Is Nothing Then
            item = lv.Items.Add(pUser.UserName)
            item.SubItems.AddRange(New String() {"", "", "", ""})
        End If
        item.Tag = pUser
        item.SubItems(1).Text = pUser.FirstName & " " & pUser.LastName
        item.SubItems(2).Text = String.Join(", ", codes.ToArray)
        item.SubItems(3).Text = DealerOf(pUser.UserName)
        item.SubItems(4).Text = If(pUser.IsLoggedOn, "Yes", "No")
        If Not m_Users.Contains(pUser.UserName) Then m_Users.Add(pUser)
    End Sub

    Public Sub DeleteUserReceived(ByVal pUser As User)
        Dim item As ListViewItem = FindItem(pUser.UserName)
        If Not item Is Nothing Then lv.Items.Remove(item)
    End Sub

    Private Function FindItem(ByVal userName As String) As ListViewItem
        For Each item As ListViewItem In lv.Items
            If item.Text = userName Then Return item
        Next
        Return Nothing
    End Function

    Private Function SelectedUser() As User
        If lv.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lv.SelectedItems(0).Tag, User)
    End Function

    Private Sub EditUser(ByVal pUser As User)
        Dim frm As New frmUser
        frm.InitUser(pUser, m_Users)
        AddHandler frm.AddEditUserDone, AddressOf AddEditUserDone
        frm.Owner = Me
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub AddEditUserDone(ByVal pUser As User, ByVal cfdaccounts As Dictionary(Of String, Alvero.YieldX.Data.Account), ByVal pAdd As Boolean)
        RaiseEvent SaveUser(pUser, cfdaccounts, pAdd)
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        Dim u As New User
        u.Accounts = New Accounts
        EditUser(u)
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click, lv.DoubleClick
        If Not SelectedUser() Is Nothing Then EditUser(SelectedUser())
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim u As User = SelectedUser()
        If u Is Nothing Then Exit Sub
        If MessageBox.Show("Delete user " & u.UserName & "?", "Delete User", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            RaiseEvent DeleteUser(u)
        End If
    End Sub

    Private Sub mnuResetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetPassword.Click
        Dim u As User = SelectedUser()
        If u Is Nothing Then Exit Sub
        Dim newPassword As String = InputBox("New password for " & u.UserName, "Reset Password")
        If newPassword <> "" Then
            Dim p As New Password
            p.UserName = u.UserName
            p.Password = newPassword
            RaiseEvent ResetUserPassword(p)
        End If
    End Sub

    Private Sub frmUsers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

End Class
