''' <summary>
''' Which value GetValue asks for: the level of a horizontal line, or how many records to show.
''' </summary>
Public Enum ValueType
    Null
    HorizontolLine
    MaxDisplayRecords
End Enum

''' <summary>
''' An indicator the chart can add; Overlay ones are drawn over the prices.
''' </summary>
Public Class Indicator
    Public ID As Integer
    Public Name As String
    Public Overlay As Boolean

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A series shown on the chart.
''' </summary>
Public Class Series
    Public Name As String
    Public Panel As Integer
    Public Type As STOCKCHARTXLib.SeriesType
End Class

''' <summary>
''' Picks an indicator to add, on its own panel or over the prices.
''' </summary>
Public Class AddIndicator
    Inherits System.Windows.Forms.UserControl

    Public Event AddIndicator(ByVal ind As Indicator)
    Public Event ShowHelp(ByVal id As Integer)

    Private WithEvents lbIndicators As New ListBox
    Private WithEvents cbOverlay As New CheckBox
    Private WithEvents btnAdd As New Button
    Private WithEvents btnHelp As New Button

    Public Sub New()
        lbIndicators.SetBounds(4, 4, 220, 80)
        cbOverlay.SetBounds(232, 4, 110, 20)
        cbOverlay.Text = "Over prices"
        btnAdd.SetBounds(232, 30, 110, 24)
        btnAdd.Text = "Add"
        btnHelp.SetBounds(232, 58, 110, 24)
        btnHelp.Text = "Help"
        Controls.AddRange(New Control() {lbIndicators, cbOverlay, btnAdd, btnHelp})
    End Sub

    Public Sub Init(ByVal indicators As ArrayList)
        lbIndicators.Items.Clear()
        lbIndicators.Items.AddRange(indicators.ToArray)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim ind As Indicator = TryCast(lbIndicators.SelectedItem, Indicator)
        If ind Is Nothing Then Exit Sub
        ind.Overlay = cbOverlay.Checked
        RaiseEvent AddIndicator(ind)
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Dim ind As Indicator = TryCast(lbIndicators.SelectedItem, Indicator)
        If Not ind Is Nothing Then RaiseEvent ShowHelp(ind.ID)
    End Sub

End Class

''' <summary>
''' Picks the first and last date of the data to show.
''' </summary>
Public Class SelectData
    Inherits System.Windows.Forms.UserControl

    Public Event DatesSelected(ByVal StartDate As Date, ByVal EndDate As Date)

    Private dtpStart As New DateTimePicker
    Private dtpEnd As New DateTimePicker
    Private WithEvents btnOK As New Button

    Public Sub New()
        dtpStart.SetBounds(4, 4, 140, 20)
        dtpStart.Value = Date.Today.AddMonths(-1)
        dtpEnd.SetBounds(4, 30, 140, 20)
        btnOK.SetBounds(150, 4, 70, 24)
        btnOK.Text = "OK"
        Controls.AddRange(New Control() {dtpStart, dtpEnd, btnOK})
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        RaiseEvent DatesSelected(dtpStart.Value.Date, dtpEnd.Value.Date)
    End Sub

End Class

''' <summary>
''' Asks for one number, of the kind Type says.
''' </summary>
Public Class GetValue
    Inherits System.Windows.Forms.UserControl

    Public Event ValueSet(ByVal value As Double, ByVal type As ValueType)

    Private txtValue As New TextBox
    Private WithEvents btnOK As New Button
    Private _Type As ValueType

    Public Sub New()
        txtValue.SetBounds(4, 4, 120, 20)
        btnOK.SetBounds(130, 4, 70, 24)
        btnOK.Text = "OK"
        Controls.AddRange(New Control() {txtValue, btnOK})
    End Sub

    Public Property Type() As ValueType
        Get
            Return _Type
        End Get
        Set(ByVal value As ValueType)
            _Type = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim value As Double
        If Double.TryParse(txtValue.Text, value) Then
            RaiseEvent ValueSet(value, _Type)
        Else
            MessageBox.Show("Please enter a number.", "Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class

''' <summary>
''' Asks for the name of a new indicator.
''' </summary>
Public Class frmIndicatorName
    Inherits System.Windows.Forms.Form

    Friend txtName As New TextBox

    Public Sub New()
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Text = "Indicator Name"
        ClientSize = New Size(280, 70)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        txtName.SetBounds(8, 8, 264, 20)
        btnOK.SetBounds(116, 38, 75, 24)
        btnCancel.SetBounds(197, 38, 75, 24)
        Controls.AddRange(New Control() {txtName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

End Class
