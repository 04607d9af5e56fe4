''' <summary>
''' Picks one date.
''' </summary>
Public Class frmSelectDate

    Public Event DateSelected(ByVal pDate As Date)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent DateSelected(MonthCalendar1.SelectionStart.Date)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
