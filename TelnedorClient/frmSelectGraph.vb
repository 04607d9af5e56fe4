''' <summary>
''' Shows a dialog for choosing a contract, a sampling interval and a date range, then packages them
''' as report parameters. The constructor fills the two combo boxes from the supplied contract list
''' and the interval list's values, and both date boxes start at today. Each date button opens a
''' separate date picker whose DateSelected event writes the chosen date back into the matching text
''' box as a short date string. On OK those strings are parsed back into dates and bundled with the
''' contract and interval into a ReportParams collection, which is raised through GraphSelected
''' before the form closes.
''' </summary>
Public Class frmSelectGraph

    Public Sub New(ByVal pContracts As Bamboo.Prevalence.Collections.ReaderWriterList, ByVal pIntervals As SortedList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

            For Each cNum As String In pContracts
                cbContract.Items.Add(cNum)
            Next

            For Each iNum As String In pIntervals.Values
                cbInterval.Items.Add(iNum)
            Next

            ' Setting index 0 requires each list to hold at least one entry; an empty list makes
            ' this assignment throw.
            cbInterval.SelectedIndex = 0
            cbContract.SelectedIndex = 0

        ' Both boxes default to today, so OK works without ever opening a date picker.
        tbEndDate.Text = DateTime.Today.ToShortDateString
        tbStartDate.Text = DateTime.Today.ToShortDateString

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Methods "

    ' Date selection button clicked (start)
    Private Sub btnStartDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartDate.Click

        Dim SelectDateForm As New frmSelectDate()
        ' Every click creates a new picker, and only that picker's DateSelected reaches the start
        ' box.
        AddHandler SelectDateForm.DateSelected, AddressOf StartDateSelected
        SelectDateForm.Show()

    End Sub

    Private Sub StartDateSelected(ByVal pDate As Date)

        tbStartDate.Text = pDate.ToShortDateString

    End Sub

    Private Sub EndDateSelected(ByVal pDate As Date)

        tbEndDate.Text = pDate.ToShortDateString

    End Sub

    ' Date selection button clicked (end)
    Private Sub btnEndDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndDate.Click

        Dim SelectDateForm As New frmSelectDate()
        AddHandler SelectDateForm.DateSelected, AddressOf EndDateSelected
        SelectDateForm.Show()

    End Sub

    ' OK button clicked, retrieve graph
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If tbStartDate.Text = "" Then
            MessageBox.Show("You must select a start date!", "Date Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim cNum As String = cbContract.SelectedItem
        Dim Interval As Int16
        Dim intVal As String = cbInterval.SelectedItem

        ' "Daily" maps to 99; any other entry must be numeric text for CShort, for example "15"
        ' becomes 15.
        If intVal = "Daily" Then
            Interval = 99
        Else
            Interval = CShort(intVal)
        End If

        ' CDate parses using the current culture, the same one ToShortDateString used to write the
        ' text.
        Dim startDT As Date = CDate(tbStartDate.Text)
        Dim endDT As Date

        If tbEndDate.Text = "" Then
            ' An empty end box becomes the default Date value, DateTime.MinValue.
            endDT = New Date()
        Else
            endDT = CDate(tbEndDate.Text)
        End If

        ' Four parameters are added in order: Contract, Interval, StartDate and EndDate, carrying
        ' the string, Int16 and Date values as they are.
        Dim gParams As New Ralmedex.Telnedor.ReportParams

        Dim cParam As New Ralmedex.Telnedor.ReportParam
        cParam.Name = "Contract"
        cParam.Type = Ralmedex.Telnedor.ParamType.Text
        cParam.Value = cNum
        gParams.Add(cParam)

        Dim iParam As New Ralmedex.Telnedor.ReportParam
        iParam.Name = "Interval"
        iParam.Type = Ralmedex.Telnedor.ParamType.Text
        iParam.Value = Interval
        gParams.Add(iParam)

        Dim sParam As New Ralmedex.Telnedor.ReportParam
        sParam.Name = "StartDate"
        sParam.Type = Ralmedex.Telnedor.ParamType.Text
        sParam.Value = startDT
        gParams.Add(sParam)

        Dim eParam As New Ralmedex.Telnedor.ReportParam
        eParam.Name = "EndDate"
        eParam.Type = Ralmedex.Telnedor.ParamType.Text
        eParam.Value = endDT
        gParams.Add(eParam)

        ' Raise GraphSelected event
        RaiseEvent GraphSelected(gParams)
        ' RaiseEvent runs every handler before returning, so subscribers have the parameters
        ' before the form closes.
        Me.Close()

    End Sub

    ' Cancel button clicked, close form
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

#End Region

#Region " Events "

    Public Event GraphSelected(ByVal pParams As Ralmedex.Telnedor.ReportParams)

#End Region

End Class
