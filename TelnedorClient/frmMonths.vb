''' <summary>
''' Picks the months of one contract to show.
''' </summary>
Public Class frmMonths

    Public Event MonthsSelected(ByVal pMonths() As String, ByRef pLabel As Label, ByRef pcb As CheckBox)
    Public Event Cancel(ByRef pcb As CheckBox)

    Private m_Label As Label
    Private m_CheckBox As CheckBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub InitMonths(ByVal pAllMonths() As String, ByVal pSelected() As String, ByVal pLabel As Label, ByVal pcb As CheckBox)
        m_Label = pLabel
        m_CheckBox = pcb
        clbMonths.Items.Clear()
        For Each m As String In pAllMonths
            clbMonths.Items.Add(m, Not pSelected Is Nothing AndAlso Array.IndexOf(pSelected, m) >= 0)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim months As New List(Of String)
        For Each m As String In clbMonths.CheckedItems
            months.Add(m)
        Next
        RaiseEvent MonthsSelected(months.ToArray, m_Label, m_CheckBox)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent Cancel(m_CheckBox)
        Me.Close()
    End Sub

End Class
