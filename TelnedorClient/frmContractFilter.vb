' Lets the user pick contracts and, for each contract, a set of months, then turns those picks
' into a filter expression or a sort-order list. InitContractFilter must run first. It parses the
' contract strings, groups months under each contract in ContractFilter objects and builds one
' CheckBox and Label pair per contract in pnlMonths. Checking a box opens frmMonths, whose
' MonthsSelected and Cancel events either write the chosen months into the label's Tag or uncheck
' the box. The OK button reads those Tags to build FilterString, and the sort button reads them to
' collect the original contract strings for frmSortOrder, whose result lands in SortList.
Imports Alvero.Telnedor.ObjectModel
Imports Ralmedex.Telnedor

Partial Public Class frmContractFilter

    ''' <summary>
    ''' Holds one entry per distinct contract name with every month seen for it. CompareTo orders
    ''' entries by Contract alone.
    ''' </summary>
    Public Class ContractFilter
        Implements IComparable(Of ContractFilter)
        Public Contract As String
        ''' <summary>
        ''' Holds the distinct months in input order, grown one slot at a time during
        ''' InitContractFilter.
        ''' </summary>
        Public AllMonths() As String
        Public SelectedMonths() As String
        ''' <summary>
        ''' This is the Label beside the contract's CheckBox. Its Tag carries the months chosen in
        ''' frmMonths, or Nothing when none are chosen.
        ''' </summary>
        Public MyLabel As Label

        Public Function CompareTo(ByVal other As ContractFilter) As Integer _
               Implements IComparable(Of ContractFilter).CompareTo
            Return Contract.CompareTo(other.Contract)
        End Function
    End Class

    ''' <summary>
    ''' Set when the form closes: OR-joined LIKE clauses from OK, or an empty string from Cancel.
    ''' </summary>
    Public FilterString As String
    ''' <summary>
    ''' Set only by the SortOrderDone event of frmSortOrder. It keeps its earlier value if that
    ''' event is never raised.
    ''' </summary>
    Public SortList As Hashtable
    ''' <summary>
    ''' Maps "month contract" to a Hashtable of every original input string that parsed to that
    ''' pair, so several full strings can share one key.
    ''' </summary>
    Private m_Contracts As New Hashtable
    Private m_SelectedContracts As Hashtable
    Private m_ContractFilter As New Hashtable
    Private m_Type As Ralmedex.Telnedor.ContractTypes

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each input string is split on single spaces. The first token is the month, and the contract
    ''' is the third token for Options or Warrants and the second otherwise. For example, "A B C" as
    ''' an option gives month A, contract C and key "A C". Input strings must be distinct, because
    ''' the inner Hashtable.Add throws on a repeated key.
    ''' </summary>
    Public Sub InitContractFilter(ByVal pContracts() As String, ByVal pType As Ralmedex.Telnedor.ContractTypes)
        m_Type = pType

        Dim i As Integer
        Dim lTop As Integer = 20
        Dim sl As SortedList
        Dim sortedContracts As New Hashtable
        Dim RealContract As String
        Dim RealMonth As String

        For i = 0 To pContracts.Length - 1
            Dim temp() As String = pContracts(i).Split(" "c)
            RealMonth = temp(0)

            If m_Type = Ralmedex.Telnedor.ContractTypes.Options Or m_Type = Ralmedex.Telnedor.ContractTypes.Warrants Then
                RealContract = temp(2)
            Else
                RealContract = temp(1)
            End If

            ' Entries whose contract token is empty, as with a doubled space, are skipped entirely
            ' and get no CheckBox.
            If RealContract <> "" Then
                If sortedContracts.ContainsKey(RealContract) Then
                    Dim cf As ContractFilter = CType(sortedContracts.Item(RealContract), ContractFilter)
                    Dim found As Boolean = False
                    Dim j As Integer
                    For j = 0 To cf.AllMonths.Length - 1
                        If cf.AllMonths(j) = RealMonth Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found = False Then
                        ' ReDim takes an upper bound, so passing the current length grows the
                        ' array by one: length 2 becomes 3, and the new month goes at index 2.
                        ReDim Preserve cf.AllMonths(cf.AllMonths.Length)
                        cf.AllMonths(cf.AllMonths.Length - 1) = RealMonth
                        sortedContracts.Item(RealContract) = cf
                    End If
                Else
                    Dim cf As New ContractFilter
                    cf.Contract = RealContract
                    ReDim cf.AllMonths(0)
                    cf.AllMonths(0) = RealMonth
                    sortedContracts.Add(RealContract, cf)
                End If
                'Now add the real contracts complete with month
                If m_Contracts.ContainsKey(RealMonth & " " & RealContract) Then
                    Dim contrHT As Hashtable = CType(m_Contracts.Item(RealMonth & " " & RealContract), Hashtable)
                    contrHT.Add(pContracts(i), pContracts(i))
                    m_Contracts.Item(RealMonth & " " & RealContract) = contrHT
                Else
                    Dim contrHT As New Hashtable
                    contrHT.Add(pContracts(i), pContracts(i))
                    m_Contracts.Add(RealMonth & " " & RealContract, contrHT)
                End If
            End If
        Next
        ' SortedList orders by the string keys, so the boxes appear alphabetically by contract
        ' name.
        sl = New SortedList(sortedContracts)
        For Each cf As ContractFilter In sl.Values
            Dim cb As New CheckBox
            Dim l As Label
            ' The checkbox is 104 wide starting at 16, so the label at 120 sits directly beside
            ' it. Each pair sits 20 below the previous one, starting at top 20.
            cb.Size = New Size(New Point(104, 16))
            cb.Location = New Point(16, lTop)
            cb.Text = cf.Contract
            cb.FlatStyle = FlatStyle.Flat
            AddHandler cb.CheckedChanged, AddressOf Me.CheckedChanged
            l = New Label
            l.Size = New Size(New Point(244, 16))
            l.Location = New Point(120, lTop)
            l.Tag = Nothing
            l.FlatStyle = FlatStyle.Flat
            'Give the CheckBox access to his label
            cf.MyLabel = l
            'Give the CheckBox the ContractFilter class
            cb.Tag = cf
            Me.pnlMonths.Controls.Add(cb)
            Me.pnlMonths.Controls.Add(l)
            lTop = lTop + 20
        Next
    End Sub

    ''' <summary>
    ''' Checking opens frmMonths modally, passing all months plus the earlier choice from the
    ''' label's Tag, and its events fire while that dialog is open. Unchecking clears both text and
    ''' Tag, and btnOK_Click and ShowSortOrder skip unchecked boxes.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cb As CheckBox = sender
        Dim p As ContractFilter = CType(cb.Tag, ContractFilter)
        Dim l As Label = p.MyLabel
        If cb.Checked Then
            'Show the months
            Dim fm As New frmMonths
            fm.InitMonths(p.AllMonths, CType(l.Tag, String()), l, cb)
            AddHandler fm.MonthsSelected, AddressOf MonthsSelected
            AddHandler fm.Cancel, AddressOf Cancel
            fm.ShowDialog()
            fm.Dispose()
        Else
            l.Text = ""
            l.Tag = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Unchecking here re-enters CheckedChanged, whose unchecked branch clears the label.
    ''' </summary>
    Private Sub Cancel(ByRef pcb As CheckBox)
        pcb.Checked = False
    End Sub

    ''' <summary>
    ''' Joins the months into the label text with commas, so {"A","B"} gives "A,B", appended after
    ''' any text already there. An empty selection unchecks the box, which through CheckedChanged
    ''' resets the Tag to Nothing.
    ''' </summary>
    Private Sub MonthsSelected(ByVal pMonths() As String, ByRef pLabel As Label, ByRef pcb As CheckBox)
        Dim i As Integer
        pLabel.Tag = pMonths
        'Show the 1st entry
        For i = 0 To pMonths.Length - 1
            If pLabel.Text = "" Then
                pLabel.Text = pMonths(i)
            Else
                pLabel.Text = pLabel.Text & "," & pMonths(i)
            End If
        Next
        If pMonths.Length = 0 Then
            pcb.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Checked boxes are found by exact CheckBox type, so the labels are skipped. For Options or
    ''' Warrants each clause puts a literal " D " between month and contract; other types use a
    ''' single space. Months A and B for a non-option contract X give "[Contract] like '%A X%' OR
    ''' [Contract] like '%B X%'".
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim str As String = ""
        ' This instance serves only as the type to compare against and is replaced by each
        ' matching control.
        Dim cb As New CheckBox
        For Each c As Control In pnlMonths.Controls
            If c.GetType Is cb.GetType Then
                cb = CType(c, CheckBox)
                If cb.Checked = True Then
                    'At least one month
                    Dim cf As ContractFilter = CType(cb.Tag, ContractFilter)
                    Dim s() As String = CType(cf.MyLabel.Tag, String())
                    Dim i As Integer
                    For i = 0 To s.Length - 1
                        If m_Type = Ralmedex.Telnedor.ContractTypes.Options Or m_Type = Ralmedex.Telnedor.ContractTypes.Warrants Then
                            If str = "" Then
                                str = str & "[Contract] like '%" & s(i) & " D " & cf.Contract & "%'"
                            Else
                                str = str & " OR [Contract] like '%" & s(i) & " D " & cf.Contract & "%'"
                            End If
                        Else
                            If str = "" Then
                                str = str & "[Contract] like '%" & s(i) & " " & cf.Contract & "%'"
                            Else
                                str = str & " OR [Contract] like '%" & s(i) & " " & cf.Contract & "%'"
                            End If
                        End If
                    Next
                End If
            End If
        Next
        FilterString = str
        Me.Close()
    End Sub

    Private Sub SortOrderDone(ByVal pHT As Hashtable)
        SortList = pHT
    End Sub

    ''' <summary>
    ''' Rebuilds the "month contract" keys the same way InitContractFilter built them. It then
    ''' gathers every original input string stored under those keys into one Hashtable for
    ''' frmSortOrder.
    ''' </summary>
    Private Sub ShowSortOrder()
        Dim cb As New CheckBox
        m_SelectedContracts = New Hashtable
        For Each c As Control In pnlMonths.Controls
            If c.GetType Is cb.GetType Then
                cb = CType(c, CheckBox)
                If cb.Checked = True Then
                    'At least one month
                    Dim cf As ContractFilter = CType(cb.Tag, ContractFilter)
                    Dim s() As String = CType(cf.MyLabel.Tag, String())
                    Dim i As Integer
                    For i = 0 To s.Length - 1
                        m_SelectedContracts.Add(s(i) & " " & cf.Contract, s(i) & " " & cf.Contract)
                    Next
                End If
            End If
        Next
        'Get the real contracts and show them
        Dim ht As New Hashtable
        If m_SelectedContracts.Count > 0 Then
            Dim ST As String
            Dim contrHT As Hashtable
            For Each ST In m_SelectedContracts.Values
                If m_Contracts.ContainsKey(ST) Then
                    contrHT = CType(m_Contracts.Item(ST), Hashtable)
                    Dim sEntry As String
                    For Each sEntry In contrHT.Values
                        ht.Add(sEntry, sEntry)
                    Next
                End If
            Next
            Dim fso As New frmSortOrder(ht)
            AddHandler fso.SortOrderDone, AddressOf SortOrderDone
            fso.ShowDialog()
            fso.Dispose()
        Else
            ' With nothing checked no dialog opens, and SortList keeps its previous value.
            MessageBox.Show("No contracts selected!", "Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel leaves FilterString empty, the same result as OK with nothing checked.
        FilterString = ""
        Me.Close()
    End Sub

    Private Sub btSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSort.Click
        ShowSortOrder()
    End Sub

End Class
