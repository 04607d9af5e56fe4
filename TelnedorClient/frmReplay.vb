Public Class frmReplay

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' btnOK's DialogResult closes the dialog with OK after this runs.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    End Sub

    Private Sub btnStartDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartDate.Click

        Dim frmClient As New frmSelectDate()
        ' Subscribe before Show; the picker is modeless, so this returns immediately.
        AddHandler frmClient.DateSelected, AddressOf StartDateSelected
        frmClient.Show()

    End Sub

    Private Sub StartDateSelected(ByVal pDate As Date)

        tbStartDate.Text = pDate.ToShortDateString

    End Sub

End Class
