' Lets the user choose which chart indicators are active, given two hashtables of GraphIndicator
' entries keyed by indicator code. The constructor fills two checkable list views with fixed
' captions whose Tag holds a code, and checks each row whose code matches an active entry. The OK
' handler validates the selection, clears every Active flag in both tables, sets Active on the
' chosen entries and their companion keys, raises IndicatorsChanged with the same two tables, then
' closes. Any close, whether by OK, Cancel or otherwise, raises CloseForm from the Closing
' handler.
Partial Public Class frmIndicators

    ''' <summary>
    ''' Keyed by indicator code; the OK handler looks up MA1 to MA3, EMA1 to EMA3 and BB1 to BB3, so
    ''' those keys are expected to be present.
    ''' </summary>
    Private m_PriceIndicators As Hashtable
    ''' <summary>
    ''' The OK handler looks up MACD1, MACD2, STOC1, STOC2, RSI, RSIM and VOL here, depending on
    ''' which row is chosen.
    ''' </summary>
    Private m_TechnicalIndicators As Hashtable

    Public Sub New(ByVal pPriceIndicators As Hashtable, ByVal pTechnicalIndicators As Hashtable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_PriceIndicators = pPriceIndicators
        m_TechnicalIndicators = pTechnicalIndicators

        Dim vGraphIndicator As GraphIndicator


        ' The number in brackets is the series count the OK handler enforces, and the Tag is the
        ' key looked up in the price table. There is one Bollinger row, tagged BB1, which stands
        ' for the three entries BB1, BB2 and BB3.
        Dim vListViewItem As ListViewItem = lvPriceIndicators.Items.Add("Moving Average 1 (1)")
        vListViewItem.Tag = "MA1"
        vListViewItem = lvPriceIndicators.Items.Add("Moving Average 2 (1)")
        vListViewItem.Tag = "MA2"
        vListViewItem = lvPriceIndicators.Items.Add("Moving Average 3 (1)")
        vListViewItem.Tag = "MA3"
        vListViewItem = lvPriceIndicators.Items.Add("Bollinger Bands (3)")
        vListViewItem.Tag = "BB1"
        vListViewItem = lvPriceIndicators.Items.Add("Exponential Moving Average 1 (1)")
        vListViewItem.Tag = "EMA1"
        vListViewItem = lvPriceIndicators.Items.Add("Exponential Moving Average 2(1)")
        vListViewItem.Tag = "EMA2"
        vListViewItem = lvPriceIndicators.Items.Add("Exponential Moving Average 3 (1)")
        vListViewItem.Tag = "EMA3"

        ' MACD, Stochastic and RSI each map to two table entries (the second being MACD2, STOC2 or
        ' RSIM), and Volume maps to one.
        vListViewItem = lvTechnicalIndicators.Items.Add("MACD (2)")
        vListViewItem.Tag = "MACD1"
        vListViewItem = lvTechnicalIndicators.Items.Add("Stochastic (2)")
        vListViewItem.Tag = "STOC1"
        vListViewItem = lvTechnicalIndicators.Items.Add("RSI (2)")
        vListViewItem.Tag = "RSI"
        vListViewItem = lvTechnicalIndicators.Items.Add("Volume (1)")
        vListViewItem.Tag = "VOL"

        Dim vCounter As Integer
        ' Pre-checks rows from the current state. For each active entry, the loop scans the rows
        ' and checks the one whose Tag equals its Indicator code. Entries without a row of their
        ' own, such as BB2 or MACD2, match nothing, so the Bollinger row is checked only when BB1
        ' is active.
        For Each vGraphIndicator In pPriceIndicators.Values
            If vGraphIndicator.Active Then
                For vCounter = 0 To lvPriceIndicators.Items.Count - 1
                    If lvPriceIndicators.Items(vCounter).Tag = vGraphIndicator.Indicator Then
                        lvPriceIndicators.Items(vCounter).Checked = True
                    End If
                Next
            End If
        Next

        For Each vGraphIndicator In pTechnicalIndicators.Values
            If vGraphIndicator.Active Then
                For vCounter = 0 To lvTechnicalIndicators.Items.Count - 1
                    If lvTechnicalIndicators.Items(vCounter).Tag = vGraphIndicator.Indicator Then
                        lvTechnicalIndicators.Items(vCounter).Checked = True
                    End If
                Next
            End If
        Next
    End Sub

    Event IndicatorsChanged(ByVal pPI As Hashtable, ByVal pTI As Hashtable)

    ''' <summary>
    ''' Nothing is changed until both limits pass, so a rejected selection leaves every Active flag
    ''' as it was and the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim vGraphIndicator As GraphIndicator
        Dim vCounterPriceIndicators As Integer = 0
        Dim vCounterTechnicalIndicators As Integer = 0
        Dim vListViewItem As ListViewItem
        Dim vListViewItem2 As ListViewItem
        Dim vListViewItem3 As ListViewItem
        Dim vCounter As Integer

        'count number of series'es for selected indicators

        For vCounter = 0 To lvPriceIndicators.CheckedItems.Count - 1
            ' Bollinger Bands count as three series and any other row as one. Example: Bollinger
            ' plus three moving averages gives 3+1+1+1 = 6 and is accepted; adding a fourth moving
            ' average gives 7 and is rejected.
            vListViewItem = lvPriceIndicators.CheckedItems.Item(vCounter)
            If vListViewItem.Tag = "BB1" Then
                vCounterPriceIndicators = vCounterPriceIndicators + 3
            Else
                vCounterPriceIndicators = vCounterPriceIndicators + 1
            End If
        Next

        If vCounterPriceIndicators > 6 Then
            MessageBox.Show("You can only select price indicators with a total series count less than 7" + vbCrLf + "(see number in brackets for number of series'es for every indicator)!", "Warning", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Exit Sub
        End If


        ' Counts the checked technical rows one by one; more than one is rejected below.
        For vCounter = 0 To lvTechnicalIndicators.CheckedItems.Count - 1
            vCounterTechnicalIndicators = vCounterTechnicalIndicators + 1
        Next
        If vCounterTechnicalIndicators > 1 Then
            MessageBox.Show("You can only select one technical indicator at a time!", "Warning", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Exit Sub
        End If


        'deactivate existing indicators
        For Each vGraphIndicator In m_PriceIndicators.Values
            ' Clearing every flag first makes the rows the user unchecked end up inactive, because
            ' the loops below only ever set Active to True.
            vGraphIndicator.Active = False
        Next
        For Each vGraphIndicator In m_TechnicalIndicators.Values
            vGraphIndicator.Active = False
        Next


        'activate selected indicators
        'price indicators
        For vCounter = 0 To lvPriceIndicators.CheckedItems.Count - 1
            ' A Bollinger row activates all three band entries. Any other row activates the single
            ' entry whose key is the row's Tag.
            vListViewItem2 = lvPriceIndicators.CheckedItems.Item(vCounter)

            If vListViewItem2.Tag = "BB1" Then
                vGraphIndicator = m_PriceIndicators("BB1")
                vGraphIndicator.Active = True
                vGraphIndicator = m_PriceIndicators("BB2")
                vGraphIndicator.Active = True
                vGraphIndicator = m_PriceIndicators("BB3")
                vGraphIndicator.Active = True

            Else
                vGraphIndicator = m_PriceIndicators(vListViewItem2.Tag)
                vGraphIndicator.Active = True
            End If
        Next

        'technical indicators (only 1 active at a time)
        For vCounter = 0 To lvTechnicalIndicators.CheckedItems.Count - 1
            ' At most one row reaches here after the check above. Each tag activates its own entry
            ' plus its companion entry, if it has one; a tag matching no branch activates nothing.
            vListViewItem3 = lvTechnicalIndicators.CheckedItems.Item(vCounter)

            If vListViewItem3.Tag = "MACD1" Then
                vGraphIndicator = m_TechnicalIndicators("MACD1")
                vGraphIndicator.Active = True
                vGraphIndicator = m_TechnicalIndicators("MACD2")
                vGraphIndicator.Active = True
            ElseIf vListViewItem3.Tag = "STOC1" Then
                vGraphIndicator = m_TechnicalIndicators("STOC1")
                vGraphIndicator.Active = True
                vGraphIndicator = m_TechnicalIndicators("STOC2")
                vGraphIndicator.Active = True
            ElseIf vListViewItem3.Tag = "RSI" Then
                vGraphIndicator = m_TechnicalIndicators("RSI")
                vGraphIndicator.Active = True
                vGraphIndicator = m_TechnicalIndicators("RSIM")
                vGraphIndicator.Active = True
            ElseIf vListViewItem3.Tag = "VOL" Then
                vGraphIndicator = m_TechnicalIndicators("VOL")
                vGraphIndicator.Active = True

            End If
        Next

        ' Listeners receive the same two tables the form was built with, not new ones.
        RaiseEvent IndicatorsChanged(m_PriceIndicators, m_TechnicalIndicators)
        Me.Close()

    End Sub

    Event CloseForm()
    Private Sub frmIndicators_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Raised on every close, including after OK and after Cancel, so listeners cannot read it
        ' as a cancel.
        RaiseEvent CloseForm()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without touching any Active flag, so only CloseForm is raised.
        Me.Close()
    End Sub

End Class
