' Lets the user exercise options on a given position. The constructor shows the contract. Text
' typed as the quantity is stored in the position's ClosePos as an absolute value. OK checks that
' quantity against OpenPos and asks for confirmation before raising ExcerciseOption with the same
' position object. Closing the form by any path raises ExcerciseOptionClose.
Imports Ralmedex.Telnedor
Partial Public Class frmExcerciseOption

    Public Sub New(ByVal pPoz As Ralmedex.Telnedor.Position)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _Poz = pPoz
        Me.lbContract.Text = _Poz.Contract
    End Sub

#Region "Members"
    Event ExcerciseOptionError(ByVal pError As String)
    Event ExcerciseOption(ByVal pOXE As Ralmedex.Telnedor.Position)
    Event ExcerciseOptionClose()
    Private _Poz As Ralmedex.Telnedor.Position

#End Region

    '///////////////////////////////////////////////////////////////////////////////////////
    '///////////////////////////////////////////////////////////////////////////////////////
#Region "Private Functions"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If _Poz.ClosePos = 0 Then
            MessageBox.Show("Invalid Quantity!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Both sides are compared as magnitudes, so a short position works too: with OpenPos -5, a
        ' quantity of 3 passes and 6 is rejected.
        If Math.Abs(_Poz.ClosePos) > Math.Abs(_Poz.OpenPos) Then
            MessageBox.Show("You can not excercise more than " + Math.Abs(_Poz.OpenPos).ToString + " options, invalid quantity!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim result As DialogResult = MessageBox.Show("Are you sure you want to Excercise " + _Poz.ClosePos.ToString + " " + _Poz.Contract + " Options?", "Excercise Option", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Either answer closes the form; only Yes passes the position on.
        If (result = DialogResult.Yes) Then
            RaiseEvent ExcerciseOption(_Poz)
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmExcerciseOption_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent ExcerciseOptionClose()
    End Sub

    Private Sub tbQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbQty.TextChanged
        Try
            ' This runs on every keystroke and drops the sign, so -4 is stored as 4. Text that is
            ' not a number, such as an empty box, shows an error and leaves ClosePos at its
            ' previous value.
            _Poz.ClosePos = Math.Abs(CInt(tbQty.Text))
        Catch ex As Exception
            MessageBox.Show("Invalid Qunatity!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

#End Region

End Class
