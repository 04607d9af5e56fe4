' Part of the main MDI window: it handles the print, view, tools and maintenance menus, opens
' child forms for contracts, deals, option exercise, basket orders, tickers and balance import,
' and applies incoming market data, deal and graph replies. Most flows follow one pattern: a menu
' item or child-form event opens a form, the form's own event is wired back to a private method
' here, and that method builds a request buffer and passes it to SendData. Shared state includes
' m_LoginReply (dealer rights), m_Users (accounts per user), m_Contracts and m_ErrorList, which
' collects errors instead of showing them. The m_SaveDealsToFile flag links a deals request to how
' its reply is handled.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Threading
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Messaging
Imports System.Data.OleDb
Imports Ralmedex.Telnedor
Imports Ralmedex.Bases

Partial Public Class frmMain
    Inherits BaseForm


#Region "Form Code"


#Region "File Menu"

#Region "Printing"
    ''' <summary>
    ''' Builds the column header placed at the top of a contract report page. The sender must be a
    ''' ReportLibraryVB.Report, or the cast throws. The page number is not used, so every page gets
    ''' the same header.
    ''' </summary>
    Private Sub ContractReportNewPage(ByVal sender As Object, ByVal items As ReportLibraryVB.ReportItemCollection, ByVal page As Integer)
        ' The header group is built from 0, the report's width and 20, and gets a gray border and
        ' light gray fill.
        Dim header As New ReportLibraryVB.ReportGroup(0, CType(sender, ReportLibraryVB.Report).Width, 20)
        header.BorderPen = New Pen(Brushes.Gray, 2)
        header.BackColor = Brushes.LightGray
        header.Margin.Top = 2

        ' Column x positions accumulate from 10: the Contract column takes 180 and each later
        ' column 75, giving Contract 10, Bid 190, Qty 265, Offer 340, Qty 415, Last 490, Time 565,
        ' Change 640, High 715, Low 790 and Volume 865. Changing one width moves every column to
        ' its right.
        Dim runningpos As Single = 10

        Dim rt As ReportLibraryVB.ReportText
        rt = New ReportLibraryVB.ReportText("Contract", runningpos)
        runningpos += 180
        ' Only the Contract text is left-aligned; all the numeric columns are right-aligned.
        rt.Alignment = HorizontalAlignment.Left
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Bid", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Qty", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Offer", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Qty", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Last", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Time", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Change", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("High", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Low", runningpos)
        runningpos += 75
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        rt = New ReportLibraryVB.ReportText("Volume", runningpos)
        ' Volume is the last column, so runningpos is not advanced after it.
        rt.Alignment = HorizontalAlignment.Right
        header.Items.Add(rt)

        items.Add(header)
        ' A further group built with 5 is added after the header and before the report rows.
        items.Add(New ReportLibraryVB.ReportGroup(5))

    End Sub
    Private Sub mnuPrintFutures_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuPrintFutures.Click
        ' Each print/view pair below differs only in the ContractTypes value passed in: Futures,
        ' Options, DeltaFutures or Spreads.
        Me.PrintContractReport(ContractTypes.Futures)
    End Sub
    Private Sub mnuViewFutures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuViewFutures.Click
        Me.PrintPreviewContractReport(ContractTypes.Futures)
    End Sub
    Private Sub mnuPrintOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuPrintOptions.Click
        Me.PrintContractReport(ContractTypes.Options)
    End Sub
    Private Sub mnuViewOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuViewOptions.Click
        Me.PrintPreviewContractReport(ContractTypes.Options)
    End Sub
    Private Sub mnuPrintDeltas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuPrintDeltas.Click
        Me.PrintContractReport(ContractTypes.DeltaFutures)
    End Sub
    Private Sub mnuViewDeltas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuViewDeltas.Click
        Me.PrintPreviewContractReport(ContractTypes.DeltaFutures)
    End Sub
    Private Sub mnuPrintSpreads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuPrintSpreads.Click
        Me.PrintContractReport(ContractTypes.Spreads)
    End Sub
    Private Sub mnuViewSpreads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuViewSpreads.Click
        Me.PrintPreviewContractReport(ContractTypes.Spreads)
    End Sub
    ''' <summary>
    ''' Builds the report for one contract type, shows it in a preview window and disposes it when
    ''' Preview returns. Any exception is reported in a message box with its full text.
    ''' </summary>
    Private Sub PrintPreviewContractReport(ByVal pInstrType As Ralmedex.Telnedor.ContractTypes)
        Try
            Dim report As ReportLibraryVB.Report = CreateContractReport(pInstrType)
            report.Preview(Me.Icon, "Contract Report Preview")
            report.Dispose()
        Catch ex As System.Exception
            MessageBox.Show(Me, "Error occurred, can not display report! " & ex.ToString, "Report Error", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as the preview, except the report is sent to a new PrintDialog.
    ''' </summary>
    Private Sub PrintContractReport(ByVal pInstrType As Ralmedex.Telnedor.ContractTypes)
        Try
            Dim report As ReportLibraryVB.Report = CreateContractReport(pInstrType)
            report.Print(New PrintDialog)
            report.Dispose()
        Catch ex As System.Exception
            MessageBox.Show(Me, "Error occurred, can not print report! " & ex.ToString, "Report Error", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region ' Printing

#End Region ' File Menu


#Region "Market Data"
    ''' <summary>
    ''' Writes straight to m_LoginReply, so m_LoginReply must already be set.
    ''' </summary>
    Private Sub SetIsDealer(ByVal val As Boolean)
        m_LoginReply.IsDealer = val
    End Sub
    ''' <summary>
    ''' Collects each user's accounts into one list. An account is skipped when the list already
    ''' contains its SAFEXCode, so the first user in m_Users order wins. Each skipped account raises
    ''' its own message box, so repeated calls repeat the warnings.
    ''' </summary>
    Private Function GetAccounts() As Accounts
        Dim accs As New Accounts
        For Each usr As User In m_Users
            For Each acc As Account In usr.Accounts
                If Not accs.Contains(acc.SAFEXCode) Then
                    accs.Add(acc)
                Else
                    MessageBox.Show(Me, "Duplicate account : user=" & usr.UserName & " safex=" & acc.SAFEXCode)
                End If
            Next
        Next
        Return accs
    End Function
    ''' <summary>
    ''' Linear search over every user's accounts. It returns the first account whose SAFEXCode
    ''' matches exactly, or Nothing if none matches.
    ''' </summary>
    Private Function GetAccountForSAFEX(ByVal safexcode As String) As Account
        For Each usr As User In m_Users
            For Each acc As Account In usr.Accounts
                If acc.SAFEXCode = safexcode Then
                    Return acc
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the latest mark-to-market on its contract. The update is dropped when the m_Contracts
    ''' lookup by contract name yields Nothing.
    ''' </summary>
    Private Sub UpdateContractMTM(ByVal mtm As MarkToMarket)
        Dim contr As Contract = m_Contracts(mtm.Contract)
        If Not contr Is Nothing Then
            contr.MarkToMarket = mtm
        End If
    End Sub
    ''' <summary>
    ''' Replaces the contract's Depth the same way, ignoring depth for contracts the lookup does not
    ''' return.
    ''' </summary>
    Private Sub UpdateContractDepth(ByVal dp As Depth)
        Dim contr As Contract = m_Contracts(dp.Contract)
        If Not contr Is Nothing Then
            contr.Depth = dp
        End If
    End Sub
    Private Sub UpdateDepthContracts(ByVal dp As Depth)
    End Sub


#End Region ' Market Data

#Region "Members"


    Private Sub mnuViewDealers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuViewDealers.Click
        Me.ShowDealersForm()
    End Sub

#End Region ' Members

#Region "Connections"
    Private Sub mnuConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuConnections.Click
        Me.ShowUserConnections()
    End Sub

    ''' <summary>
    ''' Opens the connections window only after login, only for a dealer, and only when no instance
    ''' exists. A second click while it is open does nothing. Only users flagged IsLoggedOn are
    ''' listed, each with the time part of its last logon, software version and connection id.
    ''' </summary>
    Private Sub ShowUserConnections()
        If Not m_LoginReply Is Nothing Then
            If m_LoginReply.IsDealer Then
                If m_ClientConn Is Nothing Then
                    m_ClientConn = New UserAccount.frmTCPConnections(True)
                    Dim usr As User
                    For Each usr In m_Users
                        If usr.IsLoggedOn Then
                            m_ClientConn.UserConnect(usr.UserName, usr.LastLogonDateTime.ToLongTimeString, _
                                usr.SoftwareVersion, usr.ConnectionID)
                        End If
                    Next
                    m_ClientConn.MdiParent = Me
                    m_ClientConn.Show()
                    ' Layout and settings are loaded after Show, once the form is displayed.
                    m_ClientConn.LoadLayoutAndSettings()
                End If
            End If
        End If
    End Sub

    Private Sub ShowNotConnectedMsg()
        ' The target name is read from the "Company" setting of the base form.
        MessageBox.Show(Me, "Not connected to " + MyBase.GetSetting("Company") + " can not send data!", _
                "No Connection", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub m_ClientConn_FormClosing() Handles m_ClientConn.FormClosing
        ' Clearing the reference lets the next menu click create a fresh window, because
        ' ShowUserConnections only builds one while m_ClientConn is Nothing.
        m_ClientConn = Nothing
    End Sub

    ''' <summary>Asks the server to disconnect a user by his connection (159 [Int32], 0 for all).</summary>
    Private Sub m_ClientConn_DisconnectUser(ByVal IsUser As Boolean, ByVal ConnectionId As Integer) Handles m_ClientConn.DisconnectUser
        ' The id is turned into its 4 bytes with BitConverter (machine byte order), packed with
        ' the user-disconnect command by CompressBuffer, and sent. IsUser is not used in the
        ' message.
        SendData(CompressBuffer(BitConverter.GetBytes(ConnectionId), Constants.commsUserDisConnect))
    End Sub

    Private Sub m_ClientConn_DsiconnectAllUsers(ByVal IsUser As Boolean) Handles m_ClientConn.DsiconnectAllUsers
        ' Delegates to the single-user handler, passing IsUser through.
        m_ClientConn_DisconnectUser(IsUser, 0)
    End Sub

#End Region

#Region "Positions"

    Private Sub m_PositionsForm_PositionFormError(ByVal pError As String) Handles m_PositionsForm.PositionFormError
        ' Position form errors are only logged to m_ErrorList, prefixed with their source. No
        ' message is shown.
        m_ErrorList.Add("PositionFormError :" & pError)
    End Sub

    Private Sub m_DealsForm_AddDealsSelected(ByVal pDeals As ArrayList) Handles m_DealsForm.AddDealsSelected
        ' Failures while adding the selected deals are logged to m_ErrorList, not shown to the
        ' user.
        Try
            Me.AddDealsSelected(pDeals)
        Catch ex As System.Exception
            m_ErrorList.Add("m_DealsForm_AddDealsSelected:" & ex.ToString)
        End Try

    End Sub
#End Region

#Region "Tools Menu"

    Private Sub mnuCheckForUpgrades_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpgrades.Click
        BeginCheckForSoftwareUpgrades(True)
    End Sub
    ''' <summary>
    ''' The UpgradeCheck object carries the folder name and the ShowDialog flag to
    ''' CheckForSoftwareUpgrades, which runs on a thread-pool thread so the UI thread is not held.
    ''' The menu passes True.
    ''' </summary>
    Private Sub BeginCheckForSoftwareUpgrades(ByVal ShowOK As Boolean)
        Dim ug As New UpgradeCheck()
        ug.Dir = "TelnedorClientSingle"
        ug.ShowDialog = ShowOK
        ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf CheckForSoftwareUpgrades), ug)
    End Sub
#End Region


#End Region


#Region "Menu Item Handlers"
#End Region

#Region "UI events"


#End Region

#Region "Exercise Option"
    ''' <summary>
    ''' Each call opens a new exercise form. When the user confirms, its ExcerciseOption event is
    ''' routed through ExcerciseOption to SendExcerciseOption.
    ''' </summary>
    Private Sub ShowExcerciseOption(ByVal poz As Position)
        Dim eo As New frmExcerciseOption(poz)
        AddHandler eo.ExcerciseOption, AddressOf Me.ExcerciseOption
        eo.MdiParent = Me
        eo.Show()
    End Sub
    Private Sub ExcerciseOption(ByVal pPoz As Position)
        SendExcerciseOption(pPoz)
    End Sub

    ''' <summary>
    ''' Finds the account by the position's Principle, used as a SAFEX code. It then takes the first
    ''' position with the same Contract and Principle from today's positions, falling back to
    ''' yesterday's. The match found is cloned, and the form works on the clone rather than the
    ''' stored position.
    ''' </summary>
    Private Sub m_PositionsForm_ExcerciseOption(ByVal pOXE As Position) Handles m_PositionsForm.ExcerciseOption
        Dim op As Position
        Try
            Dim ac As Account = GetAccountForSAFEX(pOXE.Principle)
            If Not ac Is Nothing Then
                For Each p As Position In ac.TodaysPositions
                    If p.Contract = pOXE.Contract _
                    And p.Principle = pOXE.Principle Then
                        op = p.Clone
                        Exit For
                    End If
                Next
                ' op is still Nothing here only when no position matched among today's positions.
                If op Is Nothing Then
                    For Each p As Position In ac.YesterdaysPositions
                        If p.Contract = pOXE.Contract _
                        And p.Principle = pOXE.Principle Then
                            op = p.Clone
                            Exit For
                        End If
                    Next
                End If
                If op Is Nothing Then
                    MessageBox.Show(Me, "Could not find Option to excercise!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                MessageBox.Show(Me, "Could not find Option to excercise!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' A zero closing quantity means there is nothing to exercise, so the form is not
            ' opened.
            If op.ClosePos = 0 Then
                MessageBox.Show(Me, "Closing Position for option is zero, no options toexcercise!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If


            ' The closing quantity becomes the open quantity sent for exercise; for example
            ' ClosePos 5 becomes OpenPos 5 and ClosePos 0.
            op.OpenPos = op.ClosePos
            op.ClosePos = 0

            ShowExcerciseOption(op)
        Catch ex As Exception
            ' Any failure shows a short message, and the full exception goes to m_ErrorList.
            MessageBox.Show(Me, "Error in Option excercise, See errors for details!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_ErrorList.Add("ExcerciseOption :" & ex.ToString)
        End Try

    End Sub


#End Region

#Region "Assign Deals"

    ''' <summary>
    ''' Looks the account up by the principal code, then by the sub-account if that fails. It
    ''' returns silently when no account is found or when seq is not among that account's today's
    ''' deals. Building the form reads m_LoginReply.IsDealer, so m_LoginReply must be set.
    ''' </summary>
    Private Sub m_DealsForm_AssignSplitDeal(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String) Handles m_DealsForm.AssignSplitDeal
        Dim acc As Account = m_Users.GetAccountForSAFEX(prcp)
        If acc Is Nothing Then
            acc = m_Users.GetAccountForSAFEX(subacc)
        End If
        If acc Is Nothing Then Exit Sub

        If acc.TodaysDeals.Contains(seq) Then
            Dim d As Deal = acc.TodaysDeals(seq)
            Dim asd As New frmAssignSplitDeal(d, m_Users, m_LoginReply.IsDealer)
            AddHandler asd.AssignSplitDeal, AddressOf Me.AssignSplitDeal
            asd.MdiParent = Me
            asd.Show()
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Called by the split form's AssignSplitDeal event; it only forwards the request to
    ''' SendAssignSplitDeal.
    ''' </summary>
    Private Sub AssignSplitDeal(ByVal ad As AssignDeal)
        SendAssignSplitDeal(ad)
    End Sub

#End Region

#Region "Contracts"
    ''' <summary>
    ''' Shows a contract in a property grid through a ContractClassBag wrapper. Nothing happens when
    ''' the m_Contracts lookup yields Nothing.
    ''' </summary>
    Private Sub ShowContract(ByVal Contract As String)
        Dim contr As Contract = m_Contracts(Contract)
        If Not contr Is Nothing Then
            Dim props As New frmProperties
            Dim bag As New ContractClassBag(contr)
            props.PropertyObject = bag
            props.Text = contr.ContractName + " Properties"
            props.MdiParent = Me
            props.ShowInTaskbar = False
            props.Show()
        End If
    End Sub
#End Region

#Region "Basket Order"
    Private Sub ShowBasketOrder()
        ' The basket form gets m_Depths and the account list from GetAccounts, with duplicate
        ' SAFEX codes removed. Its NewBasketOrder event is handled by NewBasketOrder.
        Dim bask As New frmBasketOrder(m_Depths, GetAccounts())
        AddHandler bask.NewBasketOrder, AddressOf Me.NewBasketOrder
        bask.MdiParent = Me
        bask.ShowInTaskbar = False
        bask.Show()
    End Sub
#End Region


#Region "Reports"


    ''' <summary>
    ''' Handles a deals reply. When the preceding request asked for a file, the deals are written to
    ''' disk and the one-shot flag is reset, so the next reply is displayed again. Otherwise a deals
    ''' window opens, with dealer rights taken from m_LoginReply and defaulting to False when not
    ''' logged in.
    ''' </summary>
    Private Sub ReportDealsReceived(ByVal pdeals As Deals)
        If m_SaveDealsToFile Then
            WriteDealsToFile(pdeals)
            m_SaveDealsToFile = False
        Else
            Dim isdealer As Boolean = False
            If Not m_LoginReply Is Nothing Then
                isdealer = m_LoginReply.IsDealer
            End If
            ' df is typed as Object, so Accounts, SetData and LoadLayoutAndSettings are resolved
            ' late at run time.
            Dim df As Object = New frmNewDeals(isdealer, True)
            ' Accounts are assigned before SetData, and layout is loaded after Show.
            df.Accounts = GetAccounts()
            df.SetData(pdeals)
            df.MdiParent = Me
            df.Show()
            df.LoadLayoutAndSettings()
        End If
    End Sub
    Private Sub GraphSelectedHandler(ByVal pParams As ReportParams)
        SendData(GetGraphSelectedBuffer(pParams))
    End Sub
    ''' <summary>
    ''' Merges received graphs into m_Graphs and into the shared Objects.Graphs, skipping graphs
    ''' each collection already contains. Each collection is sorted with GraphComparer before the
    ''' merge, so new graphs are added after the sorted ones. A Nothing reply is ignored.
    ''' </summary>
    Private Sub GraphSelectionReceived(ByVal grs As Graphs)
        Dim gr As Graph

        If grs Is Nothing Then
            Exit Sub
        End If
        m_Graphs.Sort(New GraphComparer)
        For Each gr In grs
            If Not m_Graphs.Contains(gr) Then
                m_Graphs.Add(gr)
            End If
        Next
        Alvero.Telnedor.[Shared].Objects.Graphs.Sort(New GraphComparer)
        For Each gr In grs
            If Not Alvero.Telnedor.[Shared].Objects.Graphs.Contains(gr) Then
                Alvero.Telnedor.[Shared].Objects.Graphs.Add(gr)
            End If
        Next
        ' After the loops, gr holds the last graph of grs, or Nothing when grs was empty; that is
        ' the object broadcast with GraphSelectionReceived.
        Alvero.Telnedor.[Shared].BroadcastEvent.SendMsg(gr, Alvero.Telnedor.[Shared].EventID.GraphSelectionReceived)
    End Sub
#End Region

#Region "Deals Report"

    Private Sub mnuSelectDeals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectDeals.Click
        ' The SAFEX codes of all accounts go into a SortedList, with the code as both key and
        ' value. The deal report form therefore gets each code once, in sorted order.
        Dim accs As Accounts = GetAccounts()

        Dim safexcodes As New SortedList
        For Each acc As Account In accs
            If Not safexcodes.Contains(acc.SAFEXCode) Then
                safexcodes.Add(acc.SAFEXCode, acc.SAFEXCode)
            End If
        Next

        Dim dr As frmDealReport
        ' Dealer rights default to False when there is no login reply.
        If Not m_LoginReply Is Nothing Then
            dr = New frmDealReport(safexcodes, m_LoginReply.IsDealer)
        Else
            dr = New frmDealReport(safexcodes, False)
        End If

        AddHandler dr.DealsSelected, AddressOf Me.DealsSelected
        dr.MdiParent = Me
        dr.Show()
    End Sub

    ''' <summary>
    ''' Records whether the coming deals reply should go to a file, before the request is sent.
    ''' ReportDealsReceived reads and clears this flag.
    ''' </summary>
    Private Sub DealsSelected(ByVal pParams As ReportParams, ByVal SaveTofile As Boolean)
        m_SaveDealsToFile = SaveTofile
        SendData(GetDealsSelectedBuffer(pParams))
    End Sub

#End Region

#Region "Save Deals"

#End Region

#Region "Reading Positions"

#End Region

#Region "New Dealer"

#End Region

#Region "New Account"

#End Region




#Region "Maint"
    ''' <summary>
    ''' Runs the modal replay dialog and sends a deal-save request only when the dialog returns OK
    ''' and the user name field matches the fixed value checked below.
    ''' </summary>
    Private Sub mnuMaintenance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMaintenance.Click
        Dim frm As New frmReplay
        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            If frm.UserName.Text = "jdoe68" Then
                ' CDate parses the start date with the current culture and throws if the text is
                ' not a date. Only its year, month and day go into the request.
                Dim sdt As Date = CDate(frm.tbStartDate.Text)
                Dim req As New Ralmedex.Telnedor.RequestDealSaves
                req.Year = sdt.Year
                req.Month = sdt.Month
                req.Day = sdt.Day

                Me.SendData(GetRequestDealsBuffer(req))
            End If
        End If

    End Sub

#End Region

#Region "Downloads"

#End Region


#Region "Show Popups"
    Private Sub mnuShowPopups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowPopups.Click
        ' The menu check means show popups, but the stored setting is the inverse: checking the
        ' item saves False for "DontShowPopups".
        mnuShowPopups.Checked = Not mnuShowPopups.Checked
        MyBase.SaveSetting("DontShowPopups", Not mnuShowPopups.Checked)
    End Sub

#End Region

#Region "Assign Deal Members"
    ''' <summary>
    ''' Uses the same account lookup as the split handler: principal code first, then sub-account,
    ''' returning silently when the account or the deal is not found.
    ''' </summary>
    Private Sub m_DealsForm_AssignDealMember(ByVal seq As Long, ByVal prcp As String, ByVal subacc As String) Handles m_DealsForm.AssignDealMember
        Dim acc As Account = m_Users.GetAccountForSAFEX(prcp)
        If acc Is Nothing Then
            acc = m_Users.GetAccountForSAFEX(subacc)
        End If
        If acc Is Nothing Then Exit Sub

        If acc.TodaysDeals.Contains(seq) Then
            Dim d As Deal = acc.TodaysDeals(seq)
            ' A deal can go to another member only when its Principle equals its Member code.
            If d.Principle <> d.Member Then
                MessageBox.Show("You can not assign this deal to another member, principle of deal must be same as member code!", "Assign Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim adm As New frmAssignDealMember(d)
            AddHandler adm.AssignDealMember, AddressOf Me.AssignDealMember
            adm.MdiParent = Me
            adm.Show()
        Else
            Exit Sub
        End If


    End Sub

#End Region

#Region "Ticker Forms"

    Private Sub mnuMarketTicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarketTicker.Click
        ShowMarketTickerForm()
    End Sub
    ''' <summary>
    ''' The ticker queue is created with 12 on first use and kept afterwards. Closing and reopening
    ''' the form reuses the same queue and its contents. The menu item stays disabled while the form
    ''' is open, so only one market ticker exists at a time.
    ''' </summary>
    Private Sub ShowMarketTickerForm()
        If _MarketTicker Is Nothing Then
            _MarketTicker = New XQueue(12)
        End If
        _MarketTickerForm = New frmTicker(_MarketTicker.EnumQueue, "Market")
        AddHandler _MarketTickerForm.CloseForm, AddressOf Me.MarketTickerClose
        mnuMarketTicker.Enabled = False
        _MarketTickerForm.MdiParent = Me
        _MarketTickerForm.Show()
        _MarketTickerForm.LoadLayoutAndSettings("")
    End Sub

    ''' <summary>
    ''' Same pattern as the market ticker, with its own queue, form and menu item.
    ''' </summary>
    Private Sub ShowDealTickerForm()
        If _DealTicker Is Nothing Then
            _DealTicker = New XQueue(12)
        End If
        _DealTickerForm = New frmTicker(_DealTicker.EnumQueue, "Deal")
        AddHandler _DealTickerForm.CloseForm, AddressOf Me.DealTickerClose
        mnuDealTicker.Enabled = False
        _DealTickerForm.MdiParent = Me
        _DealTickerForm.Show()
        _DealTickerForm.LoadLayoutAndSettings("")
    End Sub
    ''' <summary>
    ''' Raised by the ticker's CloseForm event; it drops the form reference and re-enables the menu
    ''' so the ticker can be opened again.
    ''' </summary>
    Private Sub MarketTickerClose()
        _MarketTickerForm = Nothing
        mnuMarketTicker.Enabled = True
    End Sub
    Private Sub mnuDealTicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDealTicker.Click
        ShowDealTickerForm()
    End Sub
    Private Sub DealTickerClose()
        _DealTickerForm = Nothing
        mnuDealTicker.Enabled = True
    End Sub

#End Region

#Region "Save Dataset"
    ''' <summary>
    ''' Appends to the same m_ErrorList used by the position, deal and exercise handlers.
    ''' </summary>
    Private Sub AddError(ByVal pError As String)
        m_ErrorList.Add(pError)
    End Sub
#End Region

#Region "Compress"
#End Region

#Region "Import Balances"
    Private Sub mnuImportBalances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportBalances.Click
        Dim ib As New frmImportBalances
        AddHandler ib.BalancesRead, AddressOf Me.ImportBalances
        ' The import form is owned by this window rather than an MDI child. Its BalancesRead event
        ' sends the balances through ImportBalances.
        ib.Owner = Me
        ib.Show()
    End Sub
    Private Sub ImportBalances(ByVal bals As Ralmedex.Telnedor.Balances)
        SendData(GetImportBalancesBuffer(bals))
    End Sub
#End Region

#Region "Read Graphs"
    ''' <summary>
    ''' Reads one graph per CSV line from folder + csv; folder needs its own trailing separator
    ''' because the two are joined as plain strings. The folder is created when missing. Any failure
    ''' to open the file shows an error and returns Nothing.
    ''' </summary>
    Private Function ReadGraphCSV(ByVal csv As String, ByVal folder As String, ByVal graphContract As String, _
            ByVal interval As Int16) As Ralmedex.Telnedor.Graphs
        Try
            If Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If
            Dim filePath As String = folder + csv
            Dim reader As StreamReader = File.OpenText(filePath)
            Dim gr As New Ralmedex.Telnedor.Graphs
            While reader.Peek() >= 0
                Dim line As String = reader.ReadLine()
                Dim g As Ralmedex.Telnedor.Graph = New Ralmedex.Telnedor.Graph
                ' Expected fields, comma separated: date as year/month/day, time as hour:minute,
                ' then open, high, low, close and volume.
                Dim fields() As String = line.Split(","c)
                Try
                    With g
                        .Contract = graphContract
                        .Interval = interval
                        Dim sdate() As String = fields(0).Split("/"c)
                        Dim stime() As String = fields(1).Split(":"c)
                        ' Two is subtracted from the hour and seconds are set to 0. For example,
                        ' 10:30 becomes 08:30:00, while an hour of 0 or 1 gives a negative hour
                        ' and throws.
                        .GraphDate = New Date(CInt(sdate(0)), CInt(sdate(1)), CInt(sdate(2)), CInt(stime(0)) - 2, CInt(stime(1)), 0)
                        .Open = CSng(fields(2))
                        .High = CSng(fields(3))
                        .Low = CSng(fields(4))
                        .Close = CSng(fields(5))
                        .Volume = CInt(fields(6))
                    End With
                    gr.Add(g)
                Catch ex As System.Exception
                    MessageBox.Show(Me, ex.ToString)
                End Try
            End While
            reader.Close()
            Return gr
        Catch ex As System.Exception
            MessageBox.Show(Me, "Error in reading graph csv from disk : " & ex.ToString, "Graph file read error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Password Change"
#End Region

#Region "Login Handler"

#End Region

#Region "Connect/disconnect"
    ''' <summary>
    ''' ClearData runs before ConnectClient, so whatever it resets is reset before the new
    ''' connection starts.
    ''' </summary>
    Private Sub Connect()

        ClearData()

        ConnectClient()
    End Sub

#End Region

End Class
