''' <summary>
''' Adds or edits one CFD account of a user.
''' </summary>
Public Class frmCFDAccount

    Public Event AddEditAccountDone(ByVal acc As Alvero.YieldX.Data.Account, ByVal pAdd As Boolean)
    Public Event CloseForm()

    Private m_Account As Alvero.YieldX.Data.Account
    Private m_Add As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' An account without a number is a new one.
    ''' </summary>
    Public Sub Init(ByVal acc As Alvero.YieldX.Data.Account)
        m_Account = acc
        tbUserName.Text = acc.UserName
        tbAccountNumber.Text = acc.AccountNumber
        m_Add = (acc.AccountNumber = "")
        ' The number is the account's key, so it is set only when adding.
        tbAccountNumber.Enabled = m_Add
        Me.Text = If(m_Add, "Add CFD Account", "Edit CFD Account " & acc.AccountNumber)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If tbAccountNumber.Text.Trim = "" Then
            MessageBox.Show("You must give an account number!", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_Account.AccountNumber = tbAccountNumber.Text.Trim
        RaiseEvent AddEditAccountDone(m_Account, m_Add)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCFDAccount_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

End Class
