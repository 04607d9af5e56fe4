' Collects the settings for a deals report and hands them to whoever listens for DealsSelected.
' The constructor fills a checked list with an "All" entry followed by the caller's account names,
' and shows dealer-only controls when asked. The date buttons open separate selector windows whose
' callbacks write short-date text back into the text boxes. On OK, the text is validated and
' parsed into a ReportParams of type Deals. The event is raised and then the form closes.
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Ralmedex.Telnedor

Public Class frmDealReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only from btnOK_Click after validation passes, together with the state of the
    ''' save-to-file check box.
    ''' </summary>
    Public Event DealsSelected(ByVal pParams As ReportParams, ByVal SaveToFile As Boolean)


    Public Sub New(ByVal pAccounts As SortedList, ByVal IsDealer As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        ' Populate the Accounts list
        clbAccounts.Items.Add("All")
        Dim i As Integer
        ' Items are added in the SortedList's key order, starting at index 1, because index 0 is
        ' always "All".
        For Each sAccount As String In pAccounts.Values
            clbAccounts.Items.Add(sAccount)
        Next
        ' Checking "All" raises ItemCheck, so the handler below already checks every account
        ' before this loop runs.
        clbAccounts.SetItemChecked(0, True)
        For i = 1 To clbAccounts.Items.Count - 1
            clbAccounts.SetItemChecked(i, True)
        Next

        ' To query for dealer use only.
        If IsDealer Then
            ' chShowAllTelnedor is read in btnOK_Click whether or not it was made visible here.
            tbDealer.Visible = True
            lbDealer.Visible = True
            chShowAllTelnedor.Visible = True
        End If

        ' Initialize the selection dates
        tbEndDate.Text = Date.Today.ToShortDateString()
        tbStartDate.Text = Date.Today.ToShortDateString()
    End Sub


#Region "Date Selection"

    Private Sub btnStartDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartDate.Click
        ' Each click creates a new, non-modal selector, so several can be open at once, and the
        ' last date picked wins.
        Dim frmSelect As New frmSelectDate
        AddHandler frmSelect.DateSelected, AddressOf StartDateSelected
        frmSelect.Show()
    End Sub

    Private Sub StartDateSelected(ByVal pDate As Date)
        ' The short-date text is parsed again by CDate in btnOK_Click, so both rely on the same
        ' current culture.
        tbStartDate.Text = pDate.ToShortDateString

    End Sub

    Private Sub EndDateSelected(ByVal pDate As Date)
        tbEndDate.Text = pDate.ToShortDateString()

    End Sub

    Private Sub btnEndDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEndDate.Click
        Dim frmSelect As New frmSelectDate
        AddHandler frmSelect.DateSelected, AddressOf EndDateSelected
        frmSelect.Show()
    End Sub

#End Region

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Populate Start and End dates.
        If tbStartDate.Text = "" Then
            MessageBox.Show("You must select a start date!", "Date Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim iAccounts As Integer
        Dim i As Integer
        ' Starts at 1 so "All" is not counted. Only individually checked accounts satisfy the
        ' check.
        For i = 1 To clbAccounts.Items.Count - 1
            If clbAccounts.GetItemCheckState(i) = CheckState.Checked Then
                iAccounts = iAccounts + 1
            End If
        Next
        If iAccounts = 0 Then
            MessageBox.Show("You must select an account!", "Account Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim sDealer As String = tbDealer.Text
        ' CDate throws if the start-date text is not a valid date.
        Dim sStartDate As Date = CDate(tbStartDate.Text)
        Dim sEndDate As Date
        If tbEndDate.Text = "" Then
            ' Nothing for a Date is its minimum value. The comparison below therefore treats that
            ' value as "no end date" and leaves out the EndDate parameter.
            sEndDate = Nothing
        Else
            sEndDate = CDate(tbEndDate.Text)
        End If

        Dim params As New ReportParams
        params.ReportType = ReportType.Deals

        Dim lstAccounts As New ArrayList
        ' Collects the account strings in display order. "All" is never sent.
        For i = 1 To clbAccounts.Items.Count - 1
            If clbAccounts.GetItemCheckState(i) = CheckState.Checked Then
                lstAccounts.Add(clbAccounts.Items(i))
            End If
        Next
        Dim accounts As New ReportParam
        accounts.Name = "Account"
        accounts.Type = ParamType.String
        accounts.Value = lstAccounts
        params.Add(accounts)

        ' An empty dealer box adds no Dealer parameter, so the parameter list varies in length.
        If Not sDealer = "" Then
            Dim dealer As New ReportParam
            dealer.Name = "Dealer"
            dealer.Type = ParamType.String
            dealer.Value = sDealer
            params.Add(dealer)
        End If
        Dim startDate As New ReportParam
        startDate.Name = "StartDate"
        startDate.Type = ParamType.Date_
        startDate.Value = sStartDate
        params.Add(startDate)

        If Not sEndDate = Nothing Then
            Dim endDate As New ReportParam
            endDate.Name = "EndDate"
            endDate.Type = ParamType.DateTime
            endDate.Value = sEndDate
            params.Add(endDate)
        End If

        If chShowAllTelnedor.Checked Then
            Dim alldiro As New ReportParam
            alldiro.Name = "AllTelnedor"
            alldiro.Type = ParamType.String
            alldiro.Value = True
            params.Add(alldiro)
        End If

        ' Listeners run synchronously here, before the form closes.
        RaiseEvent DealsSelected(params, chbSaveToFile.Checked)

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmDealReport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub clbAccounts_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles clbAccounts.ItemCheck
        ' ItemCheck fires before the state changes, so e.NewValue is the state "All" is about to
        ' take. Setting items 1 and up re-enters this handler, but their index is not 0, so
        ' nothing cascades. Unchecking a single account leaves "All" checked.
        If e.Index = 0 Then
            If e.NewValue = CheckState.Checked Then
                For i As Integer = 1 To clbAccounts.Items.Count - 1
                    clbAccounts.SetItemChecked(i, True)
                Next
            ElseIf e.NewValue = CheckState.Unchecked Then
                For i As Integer = 1 To clbAccounts.Items.Count - 1
                    clbAccounts.SetItemChecked(i, False)
                Next
            End If
        End If
    End Sub


End Class
