''' <summary>
''' Asks for the current password and a new one typed twice.
''' </summary>
Public Class frmChangePassword

    Public Event CloseForm()
    Public Event ChangePassword(ByVal pPassword As String)

    Private m_CurrentPassword As String

    Public Sub New(ByVal pCurrentPassword As String)
        MyBase.New()
        InitializeComponent()
        m_CurrentPassword = pCurrentPassword
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If tbCurrent.Text <> m_CurrentPassword Then
            MessageBox.Show("The current password is not correct!", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf tbNew.Text = "" OrElse tbNew.Text <> tbConfirm.Text Then
            MessageBox.Show("The new passwords are empty or differ!", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            RaiseEvent ChangePassword(tbNew.Text)
            RaiseEvent CloseForm()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CloseForm()
    End Sub

End Class
