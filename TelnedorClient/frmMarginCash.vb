' Shows the cash balances, margin and open margin positions of one account, chosen by its SAFEX
' code, and keeps them current as depth broadcasts arrive. The constructor fills the combo box
' with the distinct codes across all users' accounts, picks a default, builds the grid columns and
' subscribes onMsgArrived to BroadcastDepth, and closing the form unsubscribes it. Every repaint
' runs RefreshEverything or Recalculate, then Calculate, then UpdateUI, which writes the labels
' and merges rows into lvOpenPosition keyed by contract plus formatted open price.
' m_SelectedAccount is shared by the depth handler, the combo handler, UpdateAccount and the CSV
' export. A test button also runs a MarginCalculator per client from FAR031.XML and appends the
' results to two CSV files.
Imports System.IO

Public Class frmMarginCash

    ''' <summary>
    ''' Raised from the Closing handler, only after the depth subscription has been dropped.
    ''' </summary>
    Public Event CloseForm()
    ''' <summary>
    ''' Carries the text of any exception caught while handling a depth message, so the error does
    ''' not propagate back into the broadcaster.
    ''' </summary>
    Public Event MarginCashFormError(ByVal pError As String)

    ''' <summary>
    ''' Searched by SAFEX code when the selection changes, and updated in place by UpdateAccount.
    ''' </summary>
    Private m_Users As Ralmedex.Telnedor.Users
    ''' <summary>
    ''' Stays Nothing when no account codes were found, which RefreshEverything and Recalculate
    ''' treat as "nothing to show".
    ''' </summary>
    Private m_SelectedAccount As Ralmedex.Telnedor.Account
    ''' <summary>
    ''' Indexed by contract name; depth updates are stored on these objects and they are passed to
    ''' every margin calculation.
    ''' </summary>
    Private m_Contracts As Ralmedex.Telnedor.Contracts

    Public Sub New( _
            ByVal pUsers As Ralmedex.Telnedor.Users, _
            ByVal pContracts As Ralmedex.Telnedor.Contracts, _
            ByVal pDefaultAccount As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_Contracts = pContracts
        ' Must be assigned before GetAccounts, which iterates m_Users.
        m_Users = pUsers

        'Get a list of all of the accounts that the user has for the exchange.
        'This includes child accounts.
        Dim allAccounts As Ralmedex.Telnedor.Accounts = GetAccounts()

        ' Add each one to the combobox
        Dim acc As Ralmedex.Telnedor.Account
        ' GetAccounts already keeps one account per code, so SortedList.Add never meets a
        ' duplicate key here (it would throw if it did); the SortedList puts the codes in sorted
        ' order.
        Dim SAFEX As String
        Dim SAFEXCodes As SortedList = New SortedList
        For Each acc In allAccounts
            'This makes sure there are no duplicates
            SAFEXCodes.Add(acc.SAFEXCode, acc.SAFEXCode)
        Next
        For Each SAFEX In SAFEXCodes.Values
            cbSAFEXCode.Items.Add(SAFEX)
        Next

        ' Set the default to the account provided
        If pDefaultAccount <> "" Then
            ' Setting the selection raises SelectedIndexChanged, which loads that account. If the
            ' code is not among the items, no item is selected and the check below falls back to
            ' the first code, e.g. an unknown default with codes B and A selects A.
            cbSAFEXCode.SelectedItem = pDefaultAccount
        End If

        ' Set the selected account.
        If cbSAFEXCode.Items.Count > 0 Then
            If cbSAFEXCode.SelectedIndex < 0 Then
                cbSAFEXCode.SelectedIndex = 0
            End If
            ' The combo text is the selected SAFEX code, which is what GetAccountForSAFEX looks
            ' up.
            m_SelectedAccount = m_Users.GetAccountForSAFEX(cbSAFEXCode.Text)
        End If

        'Initialse the grids
        InitGrids()
        'Refresh the account with the default selected account
        RefreshEverything(m_SelectedAccount)

        ' Associate with new data
        BroadcastDepth.ClientConnect(AddressOf onMsgArrived)
    End Sub

    ''' <summary>
    ''' Replaces the account object in every user that holds this code, so a later selection of the
    ''' code returns the new object; the screen is repainted only when the shown account is the one
    ''' replaced.
    ''' </summary>
    Public Sub UpdateAccount(ByVal acc As Ralmedex.Telnedor.Account)
        Dim u As Ralmedex.Telnedor.User

        For Each u In m_Users
            If u.Accounts.Contains(acc.SAFEXCode) Then
                u.Accounts(acc.SAFEXCode) = acc
            End If
        Next

        'If the current account is the one being updated,
        'refresh the screen.
        If acc.SAFEXCode = m_SelectedAccount.SAFEXCode Then
            m_SelectedAccount = acc
            RefreshEverything(m_SelectedAccount)
        End If
    End Sub

    Private Delegate Sub CalculateInvoker(ByVal acc As Ralmedex.Telnedor.Account)

    ''' <summary>
    ''' Full repaint for a newly chosen account: clearing first is needed because
    ''' SetMarginPositionGrid only adds or updates rows, so the previous account's rows would
    ''' otherwise stay.
    ''' </summary>
    Private Sub RefreshEverything(ByVal acc As Ralmedex.Telnedor.Account)
        If acc Is Nothing Then
            Exit Sub
        Else
            '1) Clear things
            ClearTexboxes()
            ClearOpenPositions()
            '2) calculate acc data
            Calculate(acc)
        End If
    End Sub

    ''' <summary>
    ''' Used for depth ticks: rows stay in place and are updated by key instead of being cleared.
    ''' </summary>
    Private Sub Recalculate(ByVal acc As Ralmedex.Telnedor.Account)
        ' 1) Update things
        If acc Is Nothing Then
            Exit Sub
        Else
            Calculate(acc)
        End If
    End Sub

    Private Sub Calculate(ByVal acc As Ralmedex.Telnedor.Account)
        ' Recomputes the account's figures against the contracts' current depth before the labels
        ' and grid read them; the same two False flags are passed to MarginPositions.
        acc.CalcProfitLossAndMargin(False, False, m_Contracts)
        UpdateUI(acc)
    End Sub

    Private Sub UpdateUI(ByVal acc As Ralmedex.Telnedor.Account)
        ' Suspending layout batches the nine label changes and the grid merge into one layout
        ' pass.
        Me.SuspendLayout()
        SetTexboxes(acc)
        SetMarginPositionGrid(acc)
        Me.ResumeLayout()

    End Sub

#Region "DO NOT PLAY WITH"
    'DONT PLAY WITH

    Private Sub ClearOpenPositions()
        Me.lvOpenPosition.Items.Clear()
    End Sub

    ''' <summary>
    ''' Each message is first stored on its contract, then the selected account's yesterday
    ''' positions and today's deals are scanned. An underlying matching the contract gets the depth,
    ''' but a recalculation happens only when a position or deal is in that contract itself; a
    ''' message that matches only an underlying updates the data without repainting.
    ''' </summary>
    Private Sub onMsgArrived(ByVal pDepth As Ralmedex.Telnedor.Depth)
        Try
            Dim m_Update As Boolean = False

            'now update contracts
            Dim c As Ralmedex.Telnedor.Contract = m_Contracts(pDepth.Contract)
            ' Depth for a contract name absent from m_Contracts is not stored, though the scans
            ' below still run.
            If Not c Is Nothing Then
                c.Depth = pDepth
            End If

            If Not m_SelectedAccount Is Nothing Then
                Dim p As Ralmedex.Telnedor.Position
                For Each p In m_SelectedAccount.YesterdaysPositions
                    If p.Contract = pDepth.Contract Then
                        m_Update = True
                    End If
                    If p.Underlying.ContractName = pDepth.Contract Then
                        p.Underlying.Depth = pDepth
                    End If
                Next

                Dim d As Ralmedex.Telnedor.Deal
                For Each d In m_SelectedAccount.TodaysDeals
                    If d.Contract = pDepth.Contract Then
                        m_Update = True
                    End If
                    If d.Underlying.ContractName = pDepth.Contract Then
                        d.Underlying.Depth = pDepth
                    End If
                Next
            End If

            If m_Update Then
                Recalculate(m_SelectedAccount)
            End If

        Catch ex As Exception
            RaiseEvent MarginCashFormError("onMsgArrived:" & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Disconnecting before raising CloseForm means no depth message reaches this form's handler
    ''' once listeners learn it has closed.
    ''' </summary>
    Private Sub frmMarginCash_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' If a closing event occured
        ' Stop receiving depth broadcasts
        BroadcastDepth.ClientDisconnect(AddressOf onMsgArrived)

        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' Rows are keyed by contract and open price formatted with "#.#0", e.g. contract X opened at
    ''' 1234.5 gives "X1234.50"; two positions with the same contract and formatted price share one
    ''' row, and the later one's values are shown.
    ''' </summary>
    Private Sub SetMarginPositionGrid(ByVal acc As Ralmedex.Telnedor.Account)
        Dim mpos As Ralmedex.Telnedor.MarginPositions = acc.MarginPositions(False, False, m_Contracts)

        ' Sorting fixes the order in which new rows are appended; rows already present keep their
        ' place.
        mpos.Sort()
        Dim mp As Ralmedex.Telnedor.MarginPosition
        For Each mp In mpos
            'See if I can find this row in the listview.
            Dim lvitem As System.Windows.Forms.ListViewItem = FindGridRow(mp.Contract & mp.OpenPrice.ToString("#.#0"), lvOpenPosition)
            If Not lvitem Is Nothing Then
                'Already have it, so update it.
                UpdateMarginPositionItem(mp, lvitem)
            Else
                'Found a new position
                AddMarginPositionItem(mp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes each row for which no position has a contract equal to the row's Tag and a formatted
    ''' open price equal to the row's Open Price text.
    ''' </summary>
    Private Sub RemoveItems(ByVal mpos As Ralmedex.Telnedor.MarginPositions)
        Dim ls As System.Windows.Forms.ListViewItem
        For Each ls In lvOpenPosition.Items
            Dim exists As Boolean = False
            Dim p As Ralmedex.Telnedor.MarginPosition
            For Each p In mpos
                If ls.Tag = p.Contract Then
                    Dim lscostprice As String = ls.SubItems(1).Text
                    If p.OpenPrice.ToString("#.#0") = lscostprice Then
                        exists = True
                        Exit For
                    End If
                End If
            Next
            If Not exists Then
                ls.Remove()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Linear scan returning the first row whose Tag equals the key, or Nothing when none does.
    ''' </summary>
    Private Function FindGridRow(ByVal pKey As String, ByVal lv As System.Windows.Forms.ListView) As System.Windows.Forms.ListViewItem
        Dim ls As System.Windows.Forms.ListViewItem
        For Each ls In lv.Items
            If ls.Tag = pKey Then
                Return ls
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Collects every row whose Tag equals pContract; returns an empty list when none match.
    ''' </summary>
    Private Function FindGridRows(ByVal pContract As String, ByVal lv As System.Windows.Forms.ListView) As System.Collections.ArrayList
        Dim ls As System.Windows.Forms.ListViewItem
        Dim defList As New System.Collections.ArrayList
        For Each ls In lv.Items
            If ls.Tag = pContract Then
                defList.Add(ls)
            End If
        Next

        Return defList
    End Function

    ''' <summary>
    ''' Sub-item order must match the columns made in InitGrids and the indexes 1 to 4 used by
    ''' UpdateMarginPositionItem.
    ''' </summary>
    Private Sub AddMarginPositionItem(ByVal item As Ralmedex.Telnedor.MarginPosition)
        lvOpenPosition.BeginUpdate()

        Dim lvitem As New System.Windows.Forms.ListViewItem(item.Contract)
        ' The Tag, not the visible text, is what FindGridRow matches on.
        lvitem.Tag = item.Contract & item.OpenPrice.ToString("#.#0")
        lvitem.SubItems.Add(item.OpenPrice.ToString("#.#0"))
        lvitem.SubItems.Add(item.ClosePos.ToString)
        lvitem.SubItems.Add(item.CurrentPrice.ToString("#.#0"))
        lvitem.SubItems.Add(item.ProfitLoss.ToString("#.#0"))
        Me.lvOpenPosition.Items.Add(lvitem)

        lvOpenPosition.EndUpdate()
    End Sub

    ''' <summary>
    ''' Column 0 is left alone because the contract is part of the row's key; rewriting the open
    ''' price gives the same text, since that too is in the key.
    ''' </summary>
    Private Sub UpdateMarginPositionItem(ByVal item As Ralmedex.Telnedor.MarginPosition, ByRef lvitem As System.Windows.Forms.ListViewItem)
        lvitem.SubItems(1).Text = (item.OpenPrice.ToString("#.#0"))
        lvitem.SubItems(2).Text = (item.ClosePos.ToString)
        lvitem.SubItems(3).Text = (item.CurrentPrice.ToString("#.#0"))
        lvitem.SubItems(4).Text = (item.ProfitLoss.ToString("#.#0"))
    End Sub

    ''' <summary>
    ''' Five columns in this order; their positions fix the sub-item indexes used when adding and
    ''' updating rows.
    ''' </summary>
    Private Sub InitGrids()
        Dim cha As New System.Windows.Forms.ColumnHeader
        cha.Text = "Contract"
        Me.lvOpenPosition.Columns.Add(cha.Clone)

        cha = New System.Windows.Forms.ColumnHeader
        cha.Text = "Open Price"
        cha.TextAlign = HorizontalAlignment.Right
        Me.lvOpenPosition.Columns.Add(cha.Clone)

        cha = New System.Windows.Forms.ColumnHeader
        cha.Text = "Position"
        cha.TextAlign = HorizontalAlignment.Right
        Me.lvOpenPosition.Columns.Add(cha.Clone)

        cha = New System.Windows.Forms.ColumnHeader
        cha.Text = "Current Price"
        cha.TextAlign = HorizontalAlignment.Right
        Me.lvOpenPosition.Columns.Add(cha.Clone)

        cha = New System.Windows.Forms.ColumnHeader
        cha.Text = "Profit/Loss"
        cha.TextAlign = HorizontalAlignment.Right
        Me.lvOpenPosition.Columns.Add(cha.Clone)

        ResizeMe()
    End Sub

    Private Sub ResizeMe()
        Try
            Me.lvOpenPosition.BeginUpdate()
            Dim ch As System.Windows.Forms.ColumnHeader
            For Each ch In Me.lvOpenPosition.Columns
                ' The group box width less 20 is split evenly over the columns, e.g. 520 pixels
                ' gives five columns of 100; widths are set only once, from InitGrids.
                ch.Width = (Me.GroupBox1.Width - 20) / Me.lvOpenPosition.Columns.Count
            Next
        Finally
            Me.lvOpenPosition.EndUpdate()
        End Try
    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A SelectedIndex of -1 (no selection) is ignored, so the shown account stays as it was.
    ''' </summary>
    Private Sub cbSAFEXCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSAFEXCode.SelectedIndexChanged
        If cbSAFEXCode.SelectedIndex >= 0 Then
            m_SelectedAccount = m_Users.GetAccountForSAFEX(cbSAFEXCode.Text)
            RefreshEverything(m_SelectedAccount)
        End If

    End Sub

    ''' <summary>
    ''' The first account for each code wins, in user order; later users' accounts with the same
    ''' code are skipped, which keeps the constructor's SortedList free of duplicate keys.
    ''' </summary>
    Private Function GetAccounts() As Ralmedex.Telnedor.Accounts
        Dim usr As Ralmedex.Telnedor.User
        Dim acc As Ralmedex.Telnedor.Account
        Dim allAccounts As New Ralmedex.Telnedor.Accounts
        Dim taken As Boolean
        For Each usr In m_Users
            For Each acc In usr.Accounts
                taken = allAccounts.Contains(acc.SAFEXCode)
                If Not taken Then
                    allAccounts.Add(acc)
                End If
            Next
        Next
        Return allAccounts
    End Function

    Private Sub ClearTexboxes()
        Me.lbOpenCash.Text = ""
        Me.lbOpenMargin.Text = ""
        Me.lbOpeningTotal.Text = ""
        Me.lbCurrentMargin.Text = ""
        Me.lbProfitLoss.Text = ""
        Me.lbCosts.Text = ""
        Me.lbNet.Text = ""
        Me.lbCurrentCash.Text = ""
        Me.lbCurrentTotal.Text = ""
    End Sub

    ''' <summary>
    ''' Every amount uses "#.#0", giving two decimals, e.g. 1234.567 shows as "1234.57".
    ''' </summary>
    Private Sub SetTexboxes(ByVal acc As Ralmedex.Telnedor.Account)
        Me.lbOpenCash.Text = acc.OpenCashBalance.ToString("#.#0")
        Me.lbOpenMargin.Text = acc.OpenMarginBalance.ToString("#.#0")
        Me.lbOpeningTotal.Text = acc.OpenTotalBalance.ToString("#.#0")
        Me.lbCurrentMargin.Text = acc.CurrentMargin.ToString("#.#0")
        Me.lbProfitLoss.Text = acc.ProfitLoss.ToString("#.#0")
        Me.lbCosts.Text = acc.Costs.ToString("#.#0")
        Me.lbNet.Text = acc.NetProfitLoss.ToString("#.#0")
        Me.lbCurrentCash.Text = acc.CurrentCash.ToString("#.#0")
        Me.lbCurrentTotal.Text = acc.CurrentTotal.ToString("#.#0")
    End Sub


    ''' <summary>
    ''' Reads FAR031.XML from the working directory; the report date is split on "/" and the parts
    ''' are passed to Date in year, month, day order, each string converted to an integer.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Test file function

        ' retrieve data from XML files
        ' loads file into memory
        ' populates standard type class
        Dim XMLSER As New System.Xml.Serialization.XmlSerializer(GetType(StandardXML.StandardBankReport))
        Dim fs As New FileStream("FAR031.XML", FileMode.Open)
        Dim dr As StandardXML.StandardBankReport = Nothing
        Try
            dr = XMLSER.Deserialize(fs)
        Finally
            fs.Close()
        End Try

        Dim mcdate As String

        mcdate = dr.Member.Date
        Dim aryreportdate() As String = mcdate.Split("/")
        Dim reportdate As New Date(aryreportdate(0), aryreportdate(1), aryreportdate(2))

        ' Loop through clients for report
        Dim drAccount As StandardXML.Client
        For Each drAccount In dr.Member.Clients
            ' Calculate margin
            Dim mc As New Ralmedex.Telnedor.MarginCalculator

            ' loop through contract on each account
            Dim drcontract As StandardXML.Contract
            For Each drcontract In drAccount.Contracts
                ' Contracts are looked up by month, year, a space and the product; a miss is
                ' logged to the parameters file and that contract is left out of the margin.
                Dim conc As Ralmedex.Telnedor.Contract = m_Contracts(drcontract.Month & drcontract.Year & " " & drcontract.Product)
                If Not conc Is Nothing Then
                    mc.AddItem(drcontract.FullName, conc.MarkToMarket.Volatility, conc.VSR, conc.Nominal, drcontract.CarriedForward.Number, conc.MarkToMarket.MarkTo, conc.IMR, conc.SettlementDate, conc.NE, conc.CSMR, conc.SSMR)
                Else
                    Dim m As String = "Error contract not found " & drcontract.FullName
                    WriteToMarginParamsFile(m)
                End If
            Next

            ' Calculate the margin
            Dim margin As Integer = mc.Calculate(reportdate, True)

            ' Retrieve the portfolio for returning of contracts

            Dim mcPf As Ralmedex.Telnedor.MarginCalculator.MarginPortfolio = mc.Portfolio
            Dim mci As Ralmedex.Telnedor.MarginCalculator.MarginPortfolioItem
            ' Loop through the contracts and spit them out
            For Each mci In mcPf.Values
                ' One line per portfolio item: the client's principle, contract name and each
                ' margin parameter in a fixed order.
                Dim stro As String = drAccount.Principle & "," & mci.ContractName & "," & _
                    mci.Volatility.ToString & "," & mci.VSR.ToString & "," & _
                    mci.Nominal.ToString & "," & mci.ClosePos.ToString & "," & _
                    mci.FuturesPrice.ToString & "," & mci.IMR.ToString & "," & _
                    mci.SettlementDate.ToString & "," & mci.NE.ToString & "," & _
                    mci.CSMR.ToString & "," & mci.SSMR.ToString & "," & _
                    mci.Premium.ToString
                WriteToMarginParamsFile(stro)
            Next
            ' Percentage by which the computed margin differs from the report's total margin, e.g.
            ' 1100 against 1000 gives 10.
            Dim sngMarginDiff As Double = ((margin / drAccount.Summary.TotalMargin) - 1) * 100
            ' Formatting to a string and converting back keeps two decimals, e.g. 12.345 becomes
            ' 12.35.
            Dim sngMarginDiff2dec As Single = sngMarginDiff.ToString("#.#0")
            ' Columns are principle, computed margin, reported margin, their difference as an
            ' integer, and the percentage difference.
            Dim strMargin As String = drAccount.Principle & "," & margin.ToString & "," & _
                    drAccount.Summary.TotalMargin.ToString & "," & CInt(margin - drAccount.Summary.TotalMargin).ToString & "," & _
                    sngMarginDiff2dec.ToString

            WriteToMarginFile(strMargin)
        Next
    End Sub

    Private Sub WriteToMarginFile(ByVal pString As String)
        ' AppendText creates the file if needed and appends otherwise; the file is opened and
        ' closed for every line.
        Dim sw As StreamWriter = File.AppendText("Margins.csv")
        sw.WriteLine(pString)
        sw.Close()
    End Sub

    Private Sub WriteToMarginParamsFile(ByVal pString As String)
        Dim sw As StreamWriter = File.AppendText("MarginsParams.csv")
        sw.WriteLine(pString)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Exports the selected account: the nine balances as name,value lines, then a header and each
    ''' margin position sorted and formatted as in the grid.
    ''' </summary>
    Private Sub WriteCSVFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToFile.Click
        Dim dr As DialogResult = SaveFileDialog1.ShowDialog(Me)
        If dr = DialogResult.OK Then

            Dim sw As StreamWriter = Nothing
            Try
                'Load the account
                Dim acc As Ralmedex.Telnedor.Account = m_SelectedAccount

                ' The dialog opens the chosen file and the writer closes that stream when it is
                ' closed.
                sw = New StreamWriter(SaveFileDialog1.OpenFile)
                Dim filename As String = SaveFileDialog1.FileName
                'Write the headers
                sw.WriteLine("OpenCashBalance," & acc.OpenCashBalance.ToString("#.#0"))
                sw.WriteLine("OpenMarginBalance," & acc.OpenMarginBalance.ToString("#.#0"))
                sw.WriteLine("OpenTotalBalance," & acc.OpenTotalBalance.ToString("#.#0"))
                sw.WriteLine("CurrentMargin," & acc.CurrentMargin.ToString("#.#0"))
                sw.WriteLine("ProfitLoss," & acc.ProfitLoss.ToString("#.#0"))
                sw.WriteLine("Costs," & acc.Costs.ToString("#.#0"))
                sw.WriteLine("NetProfitLoss," & acc.NetProfitLoss.ToString("#.#0"))
                sw.WriteLine("CurrentCash," & acc.CurrentCash.ToString("#.#0"))
                sw.WriteLine("CurrentTotal," & acc.CurrentTotal.ToString("#.#0"))

                Dim mps As Ralmedex.Telnedor.MarginPositions = acc.MarginPositions(False, False, m_Contracts)
                mps.Sort()
                sw.WriteLine("Contract,OpenPrice,ClosePos,CurrentPrice,Profit/Loss")
                Dim mp As Ralmedex.Telnedor.MarginPosition
                For Each mp In mps
                    'See if I can find this row in the listview.
                    Dim lvitem As System.Windows.Forms.ListViewItem = FindGridRow(mp.Contract & mp.OpenPrice.ToString("#.#0"), lvOpenPosition)
                    sw.WriteLine(mp.Contract & "," & _
                                 mp.OpenPrice.ToString("#.#0") & "," & _
                                 mp.ClosePos.ToString & "," & _
                                 mp.CurrentPrice.ToString("#.#0") & "," & _
                                 mp.ProfitLoss.ToString("#.#0"))
                Next
                sw.Close()
                MessageBox.Show(Me, "Account file has been saved to " & filename, "Deals Saved", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception
                MessageBox.Show(Me, "Error in saving account file to disk : " & ex.ToString, "Account file save error", _
    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not sw Is Nothing Then
                    ' Reached after the Close above as well; a second Close on a StreamWriter has
                    ' no effect, and on an exception this is what releases the file.
                    sw.Close()
                End If
            End Try
        Else
            Return
        End If
    End Sub
End Class
