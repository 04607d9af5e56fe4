Imports Ralmedex.Telnedor

''' <summary>
''' The list of dealers and, for the one selected, its details and the users it deals for. What
''' is to be saved, deleted or reset is raised for the caller to send, and the list follows what
''' the server confirms.
''' </summary>
Public Class frmDealers

    Public Event SaveDealer(ByVal pDealer As TelnedorDealer)
    Public Event DeleteDealer(ByVal pDealer As TelnedorDealer)
    Public Event ResetDealerPassword(ByVal pPassword As Password)
    Public Event CloseForm()

    Private m_Dealers As TelnedorDealers
    Private m_Dealer As TelnedorDealer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property Dealers() As TelnedorDealers
        Set(ByVal Value As TelnedorDealers)
            m_Dealers = If(Value, New TelnedorDealers)
            lv.Items.Clear()
            For Each d As TelnedorDealer In m_Dealers
                UpdateDealer(d)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The users a dealer may deal for.
    ''' </summary>
    Public WriteOnly Property Users() As Users
        Set(ByVal Value As Users)
            clbUsers.Items.Clear()
            If Not Value Is Nothing Then
                For Each u As User In Value
                    clbUsers.Items.Add(u.UserName)
                Next
            End If
            ShowDealer(m_Dealer)
        End Set
    End Property

    Public Sub UpdateDealer(ByVal pDealer As TelnedorDealer)
        Dim item As ListViewItem = FindItem(pDealer.UserName)
        If item Is Nothing Then
            item = lv.Items.Add(pDealer.UserName)
            item.SubItems.AddRange(New String() {"", ""})
        End If
        item.Tag = pDealer
        item.SubItems(1).Text = pDealer.FirstName & " " & pDealer.LastName
        item.SubItems(2).Text = If(pDealer.IsLoggedOn, "Yes", "No")
    End Sub

    Public Sub DeleteDealerReceived(ByVal pDealer As TelnedorDealer)
        Dim item As ListViewItem = FindItem(pDealer.UserName)
        If Not item Is Nothing Then lv.Items.Remove(item)
    End Sub

    Private Function FindItem(ByVal userName As String) As ListViewItem
        For Each item As ListViewItem In lv.Items
            If item.Text = userName Then Return item
        Next
        Return Nothing
    End Function

    Private Sub ShowDealer(ByVal pDealer As TelnedorDealer)
        m_Dealer = pDealer
        Dim d As TelnedorDealer = If(pDealer, New TelnedorDealer)
        tbUserName.Text = d.UserName
        tbUserName.Enabled = pDealer Is Nothing
        tbFirst.Text = d.FirstName
        tbLast.Text = d.LastName
        tbPassword.Text = ""
        tbPassword.Enabled = pDealer Is Nothing
        For i As Integer = 0 To clbUsers.Items.Count - 1
            clbUsers.SetItemChecked(i, Not d.DealerUsers Is Nothing AndAlso d.DealerUsers.Contains(CStr(clbUsers.Items(i))))
        Next
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        If lv.SelectedItems.Count > 0 Then ShowDealer(CType(lv.SelectedItems(0).Tag, TelnedorDealer))
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        lv.SelectedItems.Clear()
        ShowDealer(Nothing)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If tbUserName.Text.Trim = "" OrElse tbFirst.Text.Trim = "" OrElse tbLast.Text.Trim = "" Then
            MessageBox.Show("User name, first name and last name are needed!", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim d As TelnedorDealer = If(m_Dealer, New TelnedorDealer)
        d.IsNew = m_Dealer Is Nothing
        d.UserName = tbUserName.Text.Trim
        d.FirstName = tbFirst.Text.Trim
        d.LastName = tbLast.Text.Trim
        If d.IsNew Then d.Password = tbPassword.Text
        d.DealerUsers = New DealerUsers
        For Each name As String In clbUsers.CheckedItems
            Dim du As New DealerUser
            du.UserName = name
            d.DealerUsers.Add(du)
        Next
        RaiseEvent SaveDealer(d)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If m_Dealer Is Nothing Then Exit Sub
        If MessageBox.Show("Delete dealer " & m_Dealer.UserName & "?", "Delete Dealer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            RaiseEvent DeleteDealer(m_Dealer)
        End If
    End Sub

    Private Sub btnResetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetPassword.Click
        If m_Dealer Is Nothing Then Exit Sub
        Dim newPassword As String = InputBox("New password for " & m_Dealer.UserName, "Reset Password")
        If newPassword <> "" Then
            Dim p As New Password
            p.UserName = m_Dealer.UserName
            p.Password = newPassword
            RaiseEvent ResetDealerPassword(p)
        End If
    End Sub

    Private Sub frmDealers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

End Class
