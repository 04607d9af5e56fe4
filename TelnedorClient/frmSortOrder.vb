''' <summary>
''' Puts the chosen contracts in the order the market screen shows them.
''' </summary>
Public Class frmSortOrder

    ''' <summary>InstrumentSort entries keyed by contract, numbered from 1 in the order chosen.</summary>
    Public Event SortOrderDone(ByVal pHT As Hashtable)

    Public Sub New(ByVal pContracts As Hashtable)
        MyBase.New()
        InitializeComponent()
        Dim names As New List(Of String)
        For Each c As Object In pContracts.Values
            names.Add(CStr(c))
        Next
        names.Sort()
        lbContracts.Items.AddRange(names.ToArray)
    End Sub

    Private Sub Move(ByVal offset As Integer)
        Dim i As Integer = lbContracts.SelectedIndex
        If i < 0 OrElse i + offset < 0 OrElse i + offset >= lbContracts.Items.Count Then Exit Sub
        Dim item As Object = lbContracts.Items(i)
        lbContracts.Items.RemoveAt(i)
        lbContracts.Items.Insert(i + offset, item)
        lbContracts.SelectedIndex = i + offset
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Move(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Move(1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim ht As New Hashtable
        For i As Integer = 0 To lbContracts.Items.Count - 1
            Dim s As New InstrumentSort
            s.Contract = CStr(lbContracts.Items(i))
            s.SortOrder = i + 1
            ht.Add(s.Contract, s)
        Next
        RaiseEvent SortOrderDone(ht)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
