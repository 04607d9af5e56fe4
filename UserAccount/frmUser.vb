''' <summary>
''' A Windows form for editing one user's details and two account lists: accounts keyed by SAFEX
''' code, stored on the user, and CFD accounts keyed by account number, stored in the public
''' CFDAccounts dictionary and shown only when ATSCode is 1. Callers set ATSCode and CFDAccounts
''' before calling InitUser, because InitUser reads both to fill the controls. Adding or editing an
''' account opens a modal child form, and that form's done event is handled by AddEditAccountDone or
''' AddEditCFDAccountDone, which merge the result and reload the matching combo. OK copies the
''' fields back to the user, checks them with IsComplete and raises AddEditUserDone with the user,
''' the CFD dictionary and the add flag.
''' </summary>
Public Class frmUser

#Region "Form Defenitions"
#Region "Delegates"

    ''' <summary>
    ''' The CFD dictionary handed to handlers is Nothing if the caller never set CFDAccounts and no
    ''' CFD account was added.
    ''' </summary>
    Public Delegate Sub AddEditUserDoneEventHandler(ByVal pUser As Ralmedex.Telnedor.User, ByVal cfdaccounts As Dictionary(Of String, Alvero.YieldX.Data.Account), ByVal pAdd As Boolean)
#End Region
#Region "Events"

    Public Event AddEditUserDone As AddEditUserDoneEventHandler

    Public Delegate Sub CloseFormEventHandler()

    ''' <summary>
    ''' Raised from the Closing handler, so it fires on every close: OK, Cancel or the window's
    ''' close box.
    ''' </summary>
    Public Event CloseForm As CloseFormEventHandler
#End Region
#Region "Member variables"

    ' variables
    Dim m_User As Ralmedex.Telnedor.User
    ''' <summary>
    ''' All users, used only to check that a SAFEX code is not already in use. It may be Nothing, in
    ''' which case only this user's accounts are checked.
    ''' </summary>
    Dim m_Users As Ralmedex.Telnedor.Users
    ''' <summary>
    ''' Set by the accounts combo's selection handler and cleared after a delete. Edit and delete
    ''' refuse to run while it is Nothing.
    ''' </summary>
    Dim m_SelectedAccount As Ralmedex.Telnedor.Account
    Dim m_SelectedCFDAccount As Alvero.YieldX.Data.Account
    ''' <summary>
    ''' Set True only in InitUser, when the user name is empty. It decides whether the password box
    ''' is enabled and whether OK writes the password back.
    ''' </summary>
    Dim m_Add As Boolean = False
#End Region


#End Region
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Public so the caller can supply it before InitUser. If it is still Nothing when the first
    ''' CFD account is added, AddEditCFDAccountDone creates it.
    ''' </summary>
    Public CFDAccounts As System.Collections.Generic.Dictionary(Of String, Alvero.YieldX.Data.Account)
    ''' <summary>
    ''' Read only in InitUser, and only the value 1 shows the CFD controls, so it must be set before
    ''' InitUser is called.
    ''' </summary>
    Public ATSCode As Short = 0
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    '******************* Form Constructor Region
    Public Sub InitUser(ByVal pUser As Ralmedex.Telnedor.User, ByVal pUsers As Ralmedex.Telnedor.Users)
        m_User = pUser
        m_Users = pUsers
        With m_User
            tbUserName.Text = .UserName
            ' An empty user name is what marks a new user. An existing user keeps add mode False.
            If tbUserName.Text = "" Then
                m_Add = True
            End If
            tbFirst.Text = .FirstName
            tbLast.Text = .LastName
            tbEmail.Text = .Email
            tbCellphone.Text = .Cellphone
            tbTelephone.Text = .Telephone
            ' For existing users the password box is left as designed, and OK never overwrites
            ' their password.
            If m_Add Then tbPassword.Enabled = True
            ' In VB, comparing a string to Nothing with = is also True for an empty string, so
            ' this title choice agrees with the add-mode test above.
            If .UserName = Nothing Then
                Me.Text = "Add New User"
            Else
                Me.Text = "Edit User " & .UserName
            End If
            chkSendSMS.Checked = .SendSMS
            LoadAccounts(.Accounts)
            ' The CFD controls are made visible only in this branch, and the CFD combo is filled
            ' only when a dictionary was supplied.
            If ATSCode = 1 Then
                labelCFDAccounts.Visible = True
                comboCFDAccounts.Visible = True
                buttonAddCFDAccount.Visible = True
                buttonDeleteCFDAccount.Visible = True
                buttonEditCFDAccount.Visible = True
                If CFDAccounts IsNot Nothing Then LoadCFDAccounts(CFDAccounts)
            End If
        End With
    End Sub

    '****************** Accounts region

    Private Sub LoadAccounts(ByVal accs As Ralmedex.Telnedor.Accounts)
        ' The combo is rebuilt from scratch. Setting SelectedIndex on each pass leaves the last
        ' code selected, and that selection change updates m_SelectedAccount through
        ' cboAccounts_SelectedIndexChanged.
        cboAccounts.Items.Clear()
        cboAccounts.Text = ""
        If Not accs Is Nothing Then
            For Each myacc As Ralmedex.Telnedor.Account In accs
                Dim index As Integer = cboAccounts.Items.Add(myacc.SAFEXCode)
                cboAccounts.SelectedIndex = index
            Next
        End If
    End Sub
    ''' <summary>
    ''' The account objects themselves are added rather than their numbers, so the selection handler
    ''' can cast SelectedItem straight back. As in LoadAccounts, the last item ends up selected.
    ''' </summary>
    Private Sub LoadCFDAccounts(ByVal accs As Dictionary(Of String, Alvero.YieldX.Data.Account))
        comboCFDAccounts.Items.Clear()
        comboCFDAccounts.Text = ""
        If Not accs Is Nothing Then
            For Each myacc As Alvero.YieldX.Data.Account In accs.Values
                Dim index As Integer = comboCFDAccounts.Items.Add(myacc)
                comboCFDAccounts.SelectedIndex = index
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With m_User
            ' The values are copied before validation, so when IsComplete fails the edited values
            ' stay on m_User while the form remains open.
            .UserName = tbUserName.Text
            .FirstName = tbFirst.Text
            .LastName = tbLast.Text
            If m_Add Then .Password = tbPassword.Text
            .Email = tbEmail.Text
            .Cellphone = tbCellphone.Text
            .Telephone = tbTelephone.Text
            .SendSMS = chkSendSMS.Checked
        End With
        Try
            ' IsComplete returns an empty string when the user is valid, and an error text
            ' otherwise.
            Dim ErrorString As String = m_User.IsComplete
            If ErrorString = "" Then
                ' The event is raised before Close, and Close then fires the Closing handler,
                ' which raises CloseForm.
                RaiseEvent AddEditUserDone(m_User, CFDAccounts, m_Add)
                Me.Close()
            Else
                MessageBox.Show("Invalid User : " & ErrorString, "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            ' Catches exceptions from IsComplete or from any AddEditUserDone handler. The form
            ' stays open.
            MessageBox.Show(ex.ToString, "Save User Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cboAccounts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAccounts.SelectedIndexChanged
        ' An index of -1 means nothing is selected, and the previous selection is kept. Otherwise
        ' the first account whose SAFEX code equals the combo text is used.
        If cboAccounts.SelectedIndex >= 0 Then
            For Each myacc As Ralmedex.Telnedor.Account In m_User.Accounts
                If myacc.SAFEXCode = cboAccounts.Text Then
                    m_SelectedAccount = myacc
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnAddAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAccount.Click
        ' add an account to the dealer
        Dim myacc As New Ralmedex.Telnedor.Account
        StartAddEditAccount(myacc)
    End Sub

    ''' <summary>
    ''' Callback from frmAccount. A code counts as existing if this user or any other user in
    ''' m_Users already has it. For example, adding "ABC" fails when another user holds "ABC", while
    ''' editing an existing "ABC" takes the update path.
    ''' </summary>
    Private Sub AddEditAccountDone(ByVal pAccount As Ralmedex.Telnedor.Account, ByVal pAdd As Boolean)
        ' new or updated account
        ' first check if an account for this safex code already exists
        Dim exists As Boolean = False

        ' first check local account
        If Not m_User.Accounts Is Nothing Then
            For Each myacc As Ralmedex.Telnedor.Account In m_User.Accounts
                If myacc.SAFEXCode = pAccount.SAFEXCode Then
                    exists = True
                    Exit For
                End If
            Next
        End If
        ' also check if other users has an account for this same safex code
        If Not m_Users Is Nothing Then
            For Each myuser As Ralmedex.Telnedor.User In m_Users
                ' Exit For leaves only this inner loop, but exists stays True for the rest of the
                ' outer loop.
                For Each myacc As Ralmedex.Telnedor.Account In myuser.Accounts
                    If myacc.SAFEXCode = pAccount.SAFEXCode Then
                        exists = True
                        Exit For
                    End If
                Next
            Next
        End If

        ' An add with a duplicate code is rejected and nothing changes. An edit writes the account
        ' under its SAFEX code. A code not found anywhere is appended.
        If exists Then
            ' account already exists
            If pAdd Then
                MessageBox.Show("Account for this SAFEX Code already exists!", "Add Account Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' we can just update this account
                m_User.Accounts(pAccount.SAFEXCode) = pAccount
            End If
        Else
            m_User.Accounts.Add(pAccount)
        End If
        ' now reload account list
        LoadAccounts(m_User.Accounts)
    End Sub

    ''' <summary>
    ''' A user name is required first, because it is stamped onto the account. For edits, the object
    ''' held in m_User.Accounts is the one passed in. The dialog is modal, so Dispose runs only
    ''' after it has closed and its done event has been handled.
    ''' </summary>
    Private Sub StartAddEditAccount(ByVal myacc As Ralmedex.Telnedor.Account)
        If tbUserName.Text = "" Then
            MessageBox.Show("You must first give a User Name!", "Add Account warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            tbUserName.Focus()
        Else
            ' user exists
            Dim frm As New frmAccount
            myacc.UserName = tbUserName.Text
            frm.Init(myacc)
            AddHandler frm.AddEditAccountDone, AddressOf AddEditAccountDone
            AddHandler frm.CloseForm, AddressOf CloseAccountForm
            frm.Owner = Me
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as StartAddEditAccount for CFD accounts, using frmCFDAccount and
    ''' AddEditCFDAccountDone, and it shares CloseAccountForm.
    ''' </summary>
    Private Sub StartAddEditCFDAccount(ByVal myacc As Alvero.YieldX.Data.Account)
        If tbUserName.Text = "" Then
            MessageBox.Show("You must first give a User Name!", "Add CFDAccount warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            tbUserName.Focus()
        Else
            ' user exists
            Dim frm As New frmCFDAccount
            myacc.UserName = tbUserName.Text
            frm.Init(myacc)
            AddHandler frm.AddEditAccountDone, AddressOf AddEditCFDAccountDone
            AddHandler frm.CloseForm, AddressOf CloseAccountForm
            frm.Owner = Me
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The key is read from AccountNumber after the dialog returns. For example, adding "X1" when
    ''' "X1" is already a key shows an error, editing "X1" replaces the entry, and a new number is
    ''' added.
    ''' </summary>
    Private Sub AddEditCFDAccountDone(ByVal pAccount As Alvero.YieldX.Data.Account, ByVal pAdd As Boolean)
        Dim exists As Boolean = False
        If CFDAccounts Is Nothing Then
            CFDAccounts = New Dictionary(Of String, Alvero.YieldX.Data.Account)
        End If
        If CFDAccounts.ContainsKey(pAccount.AccountNumber) Then
            exists = True
        End If
        If exists Then
            ' account already exists
            If pAdd Then
                MessageBox.Show("Account for this CFD Code already exists!", "Add Account Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' we can just update this account
                CFDAccounts(pAccount.AccountNumber) = pAccount
            End If
        Else
            CFDAccounts.Add(pAccount.AccountNumber, pAccount)
        End If
        ' now reload account list
        LoadCFDAccounts(CFDAccounts)
    End Sub

    Private Sub btnEditAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAccount.Click
        ' edit user account
        If m_SelectedAccount Is Nothing Then
            MessageBox.Show("You must first select an account to edit!", "Edit Account warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cboAccounts.Focus()
        Else
            StartAddEditAccount(m_SelectedAccount)
        End If
    End Sub

    ''' <summary>
    ''' Lets the owner react to this form closing however it was closed.
    ''' </summary>
    Private Sub User_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' Runs when a child account form raises CloseForm, and re-shows this form.
    ''' </summary>
    Private Sub CloseAccountForm()
        Me.Show()
    End Sub

    Private Sub btnDeleteAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAccount.Click
        ' delete selected account
        If m_SelectedAccount Is Nothing Then
            MessageBox.Show("You must first select an account to delete!", "Delete Account warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cboAccounts.Focus()
        Else
            ' we have selected an account
            ' first check with the user
            Dim myresult As DialogResult = MessageBox.Show("Are you sure you want to delete account " & m_SelectedAccount.SAFEXCode, "Delete warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If myresult = DialogResult.Yes Then
                '  go delete the account
                m_User.Accounts.Remove(m_SelectedAccount.SAFEXCode)
                ' Clearing the selection prevents editing a deleted account. LoadAccounts then
                ' selects the last remaining code, which sets the selection again if any accounts
                ' are left.
                m_SelectedAccount = Nothing
                LoadAccounts(m_User.Accounts)
            End If
        End If
    End Sub

    Private Sub buttonAddCFDAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAddCFDAccount.Click
        ' add an account to the dealer
        Dim myacc As New Alvero.YieldX.Data.Account
        StartAddEditCFDAccount(myacc)
    End Sub

    Private Sub buttonDeleteCFDAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonDeleteCFDAccount.Click
        ' delete selected account
        If m_SelectedCFDAccount Is Nothing Then
            MessageBox.Show("You must first select an CFD account to delete!", "Delete Account warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            comboCFDAccounts.Focus()
        Else
            ' we have selected an account
            ' first check with the user
            Dim myresult As DialogResult = MessageBox.Show("Are you sure you want to delete CFD account " & m_SelectedCFDAccount.AccountNumber, "Delete warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If myresult = DialogResult.Yes Then
                '  go delete the account
                CFDAccounts.Remove(m_SelectedCFDAccount.AccountNumber)
                ' As with SAFEX accounts, reloading reselects the last remaining CFD account, if
                ' there is one.
                m_SelectedCFDAccount = Nothing
                LoadCFDAccounts(CFDAccounts)
            End If
        End If
    End Sub

    Private Sub buttonEditCFDAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonEditCFDAccount.Click
        ' edit user account
        If m_SelectedCFDAccount Is Nothing Then
            MessageBox.Show("You must first select an CFD account to edit!", "Edit Account warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            comboCFDAccounts.Focus()
        Else
            StartAddEditCFDAccount(m_SelectedCFDAccount)
        End If
    End Sub

    Private Sub comboCFDAccounts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboCFDAccounts.SelectedIndexChanged
        ' An index of -1 is ignored, so the last selected CFD account stays selected.
        If comboCFDAccounts.SelectedIndex >= 0 Then
            ' The items are Alvero.YieldX.Data.Account objects, which is what makes the DirectCast
            ' valid.
            m_SelectedCFDAccount = DirectCast(comboCFDAccounts.SelectedItem, Alvero.YieldX.Data.Account)
        End If
    End Sub
End Class
