' Edits a single Account. Init loads the account's values into the controls and decides whether
' this is an add or an edit. The OK button writes the controls back onto m_Account, asks
' IsComplete, and only when that returns an empty string raises AddEditAccountDone and closes the
' form. Cancel simply closes. Every close raises CloseForm, so on a successful save listeners get
' AddEditAccountDone first. Init must run before OK is clicked, or m_Account is Nothing.
Imports Ralmedex.Telnedor
Imports System.ComponentModel
Public Class frmAccount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by Init. The OK button writes control values into it before validation, so a
    ''' rejected save still leaves the edited values here.
    ''' </summary>
    Private m_Account As Account
    ''' <summary>
    ''' Fixed by Init and never recomputed on OK, so clearing or typing a SAFEX code afterwards does
    ''' not switch the mode reported to listeners.
    ''' </summary>
    Private m_Add As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Sub Init(ByVal acc As Account)
        m_Account = acc
        ' Cleared first so that a second call to Init does not duplicate the choices.
        cboMarketMaker.Items.Clear()
        cboMarketMaker.Items.Add("NONE")
        cboMarketMaker.Items.Add("ASA")
        cboMarketMaker.Items.Add("INV")
        cboMarketMaker.Items.Add("MAQ")
        cboMarketMaker.Items.Add("STD")
        cboMarketMaker.Items.Add("FIX")

        With acc
            tbUserName.Text = .UserName

            tbSAFEX.Text = .SAFEXCode
            ' An account with no SAFEX code yet is treated as a new one being added.
            If tbSAFEX.Text = "" Then
                m_Add = True
            Else
                m_Add = False
            End If
            ' Filling these boxes fires their TextChanged checks. A value that fails to convert
            ' there is replaced with 0 before the user sees the form.
            tbCash.Text = .LatestBalance.CashBalance
            tbComms.Text = .CommsPoints
            tbDelta.Text = .DeltaLimit
            tbFuture.Text = .FutureLimit
            tbMargin.Text = .LatestBalance.MarginBalance
            dtBalanceDate.Value = .LatestBalance.BalanceDate
            tbOption.Text = .OptionLimit
            tbSpread.Text = .SpreadLimit
            cbATS.Checked = .ATSDirect
            cbMargin.Checked = .UseMarginCalc
            tbMarginPercentage.Text = .MarginPercentage
            ' An empty number is shown as "NONE". OK copies the combo text back, so such an
            ' account is saved with "NONE".
            If .BDAAccountNumber <> "" Then
                cboMarketMaker.Text = .BDAAccountNumber
            Else
                cboMarketMaker.Text = "NONE"
            End If

        End With
    End Sub

    Public Event AddEditAccountDone(ByVal acc As Account, ByVal pAdd As Boolean)
    Public Event CloseForm()

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With m_Account


            .UserName = tbUserName.Text
            ' Stored upper-cased, for example "abc" becomes "ABC", while the box keeps what was
            ' typed.
            .SAFEXCode = tbSAFEX.Text.ToUpper
            .LatestBalance.CashBalance = tbCash.Text
            .CommsPoints = tbComms.Text
            .DeltaLimit = tbDelta.Text
            .FutureLimit = tbFuture.Text
            .LatestBalance.MarginBalance = tbMargin.Text
            .OptionLimit = tbOption.Text
            .SpreadLimit = tbSpread.Text
            .ATSDirect = cbATS.Checked
            .UseMarginCalc = cbMargin.Checked
            .LatestBalance.BalanceDate = dtBalanceDate.Value
            .MarginPercentage = tbMarginPercentage.Text
            .BDAAccountNumber = cboMarketMaker.Text

        End With
        Dim s As String
        Try
            ' An empty string means the account is valid. Any other text only produces a generic
            ' warning, and the form stays open for correction.
            s = m_Account.IsComplete
            If s = "" Then
                RaiseEvent AddEditAccountDone(m_Account, m_Add)
                Me.Close()
            Else
                MessageBox.Show("Invalid Account", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Save Account Error!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Raised for OK, Cancel and the window's own close button alike.
    ''' </summary>
    Private Sub Account_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' The implicit conversion to Single throws on non-numeric or empty text. Setting "0" fires
    ''' this handler again, and that value passes. Typing "1x" or clearing the box both reset it to
    ''' 0.
    ''' </summary>
    Private Sub tbComms_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbComms.TextChanged
        Dim lNew As Single
        Try
            lNew = tbComms.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbComms.Text = 0
            tbComms.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Same check against Integer. Text with a fraction still converts by rounding, so "2.5" is
    ''' accepted as typed.
    ''' </summary>
    Private Sub tbFuture_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFuture.TextChanged
        Dim lNew As Integer
        Try
            lNew = tbFuture.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbFuture.Text = 0
            tbFuture.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Integer check, as for tbFuture.
    ''' </summary>
    Private Sub tbSpread_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSpread.TextChanged
        Dim lNew As Integer
        Try
            lNew = tbSpread.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbSpread.Text = 0
            tbSpread.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Integer check, as for tbFuture.
    ''' </summary>
    Private Sub tbOption_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbOption.TextChanged
        Dim lNew As Integer
        Try
            lNew = tbOption.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbOption.Text = 0
            tbOption.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Single check, as for tbComms.
    ''' </summary>
    Private Sub tbCash_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCash.TextChanged
        Dim lNew As Single
        Try
            lNew = tbCash.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbCash.Text = 0
            tbCash.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Integer check, as for tbFuture.
    ''' </summary>
    Private Sub tbDelta_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDelta.TextChanged
        Dim lNew As Integer
        Try
            lNew = tbDelta.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbDelta.Text = 0
            tbDelta.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Single check, as for tbComms.
    ''' </summary>
    Private Sub tbMargin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMargin.TextChanged
        Dim lNew As Single
        Try
            lNew = tbMargin.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbMargin.Text = 0
            tbMargin.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Single check, as for tbComms. No range is enforced, so values below 0 or above 100 are
    ''' accepted.
    ''' </summary>
    Private Sub tbMarginPercentage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMarginPercentage.TextChanged
        Dim lNew As Single
        Try
            lNew = tbMarginPercentage.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbMarginPercentage.Text = 0
            tbMarginPercentage.Focus()
        End Try
    End Sub
End Class
