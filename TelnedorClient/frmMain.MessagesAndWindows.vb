Imports Ralmedex.Telnedor
Imports Alvero.Telnedor.Shared
Imports Alvero.YieldX.Data

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

#Region " Messages "

    ''' <summary>
    ''' An information pop-up, unless the user turned pop-ups off.
    ''' </summary>
    Private Sub ShowMessage(ByVal pMessage As String)
        m_ErrorList.Add(Now.ToString("HH:mm:ss") & " " & pMessage)
        If mnuShowPopups.Checked Then
            MessageBox.Show(Me, pMessage, GetSetting("Company") & " Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' A message the user must acknowledge, shown whatever the pop-up setting.
    ''' </summary>
    Private Sub ShowMessageMust(ByVal pMessage As String)
        m_ErrorList.Add(Now.ToString("HH:mm:ss") & " " & pMessage)
        MessageBox.Show(Me, pMessage, GetSetting("Company") & " Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FormError(ByVal pError As String)
        m_ErrorList.Add(pError)
    End Sub

#End Region

#Region " Statistics "

    Private Function GetSeconds() As Int32
        Return CInt(Now.TimeOfDay.TotalSeconds)
    End Function

    Private Function CalcPacketsPerSecond(ByVal pPackets As Integer) As Double
        Dim seconds As Integer = GetSeconds() - m_StartTime
        If seconds <= 0 Then Return 0
        Return pPackets / seconds
    End Function

    Private Function GetUserInvalidBuffer() As Byte()
        Return CompressBuffer(New Byte() {}, Constants.commsUserInvalid)
    End Function

#End Region

#Region " Market screens "

    Private m_InstrumentForms As New Dictionary(Of ContractTypes, frmInstr)
    Private m_InstrumentMenus As New Dictionary(Of ContractTypes, MenuItem)

    ''' <summary>
    ''' Opens the market screen of one contract type, once.
    ''' </summary>
    Private Sub ShowInstrumentForm(ByVal mnu As MenuItem, ByVal pType As ContractTypes)
        Try
            If mnu.Enabled Then
                mnu.Enabled = False
            Else
                Exit Sub
            End If
            Dim lForm As New frmInstr(pType, m_Depths)
            m_InstrumentForms(pType) = lForm
            m_InstrumentMenus(pType) = mnu
            AddHandler lForm.InstrumentFormClose, AddressOf InstrumentFormClose
            AddHandler lForm.InstrumentFormError, AddressOf ChildFormError
            AddHandler lForm.ShowOrder, AddressOf ShowOrder
            AddHandler lForm.AddNewStrike, AddressOf ShowAddStrikeForm
            AddHandler lForm.ShowBaseContract, AddressOf ShowContract
            AddHandler lForm.ShowBasketOrder, AddressOf ShowBasketOrder
            AddHandler lForm.NewDepthForm, AddressOf ShowDepthForm
            AddHandler lForm.NewCardForm, AddressOf ShowCardForm
            lForm.MdiParent = Me
            lForm.Show()
            lForm.LoadLayoutAndSettings()
        Catch ex As Exception
            m_ErrorList.Add("ShowInstrumentForm : " & ex.ToString)
        End Try
    End Sub

    Private Sub InstrumentFormClose(ByVal pType As ContractTypes)
        m_InstrumentForms.Remove(pType)
        If m_InstrumentMenus.ContainsKey(pType) Then
            m_InstrumentMenus(pType).Enabled = True
            m_InstrumentMenus.Remove(pType)
        End If
    End Sub

    ''' <summary>
    ''' The order ticket for a contract clicked on a market screen.
    ''' </summary>
    Private Sub ShowOrder(ByVal pContract As String, ByVal pBS As String)
        If Not m_Connected Then
            ShowNotConnectedMsg()
            Exit Sub
        End If
        Dim accounts As New List(Of String)
        For Each u As User In m_Users
            For Each a As Ralmedex.Telnedor.Account In u.Accounts
                accounts.Add(a.SAFEXCode)
            Next
        Next
        Dim price As Decimal = 0
        Dim type As ContractTypes = ContractTypes.Future
        If m_Depths.Contains(pContract) Then
            Dim d As Depth = m_Depths(pContract)
            price = CDec(If(pBS = "B", d.Offer, d.Bid))
            type = d.ContractType
        End If
        Dim frm As New frmPlaceOrderNew
        frm.Init(pContract, pBS, type, price, accounts, CInt(GetSetting("DefaultOrderQty")), CStr(GetSetting("DefaultAccount")))
        AddHandler frm.PlaceOrder, AddressOf PlaceOrderReceived
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' No separate depth or card window exists; the contract's details window shows them.
    ''' </summary>
    Private Sub ShowDepthForm(ByVal pContract As String)
        ShowContract(pContract)
    End Sub

    Private Sub ShowCardForm(ByVal pContract As String)
        ShowContract(pContract)
    End Sub

    Private m_WholesaleForm As frmCurrencyWholesaleInstr
    Private m_WholesaleMenu As MenuItem

    Private Sub ShowWholesaleForm(ByVal mnu As MenuItem)
        Try
            If mnu.Enabled Then
                mnu.Enabled = False
            Else
                Exit Sub
            End If
            m_WholesaleMenu = mnu
            m_WholesaleForm = New frmCurrencyWholesaleInstr(quotes)
            AddHandler m_WholesaleForm.InstrumentFormClose, AddressOf WholesaleFormClose
            AddHandler m_WholesaleForm.InstrumentFormError, AddressOf ChildFormError
            AddHandler m_WholesaleForm.ShowOrder, AddressOf ShowWholesaleOrder
            m_WholesaleForm.MdiParent = Me
            m_WholesaleForm.Show()
            m_WholesaleForm.LoadLayoutAndSettings()
        Catch ex As Exception
            m_ErrorList.Add("ShowWholesaleForm : " & ex.ToString)
        End Try
    End Sub

    Private Sub WholesaleFormClose(ByVal pType As ContractTypes)
        m_WholesaleForm = Nothing
        If Not m_WholesaleMenu Is Nothing Then m_WholesaleMenu.Enabled = True
    End Sub

    Private Sub ShowWholesaleOrder(ByVal order As SingleOrder)
        Dim frm As New frmPlaceCurrencyWholesaleOrder(m_LoginReply.IsDealer)
        frm.Init(order, m_Users, CInt(GetSetting("DefaultOrderQty")), CStr(GetSetting("DefaultAccount")), m_LoginReply.Broker)
        AddHandler frm.PlaceOrder, AddressOf PlaceWholesaleOrder
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub PlaceWholesaleOrder(ByVal order As SingleOrder)
        SendData(GetNewCurrencyWholesaleOrderBuffer(order))
    End Sub

#End Region

#Region " Other windows "

    Private m_ErrorsForm As frmErrors

    Private Sub ShowErrorsForm()
        If m_ErrorsForm Is Nothing OrElse m_ErrorsForm.IsDisposed Then
            m_ErrorsForm = New frmErrors
            m_ErrorsForm.MdiParent = Me
        End If
        Dim text As New System.Text.StringBuilder
        For Each s As Object In m_ErrorList.ToArray
            text.AppendLine(CStr(s))
        Next
        m_ErrorsForm.SetErrorText(text.ToString)
        m_ErrorsForm.Show()
    End Sub

    Private Sub ShowUsersForm()
        If Not m_ShowUsersForm Is Nothing Then Exit Sub
        m_ShowUsersForm = New UserAccount.frmUsers(m_Users)
        m_ShowUsersForm.Dealers = m_Dealers
        AddHandler m_ShowUsersForm.SaveUser, Sub(u, cfd, add) SendData(GetSaveUserBuffer(u))
        AddHandler m_ShowUsersForm.DeleteUser, Sub(u) SendData(GetDeleteUserBuffer(u))
        AddHandler m_ShowUsersForm.ResetUserPassword, Sub(p) SendData(GetResetUserPasswordBuffer(p))
        AddHandler m_ShowUsersForm.CloseForm, Sub() m_ShowUsersForm = Nothing
        m_ShowUsersForm.MdiParent = Me
        m_ShowUsersForm.Show()
    End Sub

    Private Sub ShowDealersForm()
        If Not m_ShowDealersForm Is Nothing Then Exit Sub
        m_ShowDealersForm = New UserAccount.frmDealers
        m_ShowDealersForm.Users = m_Users
        m_ShowDealersForm.Dealers = m_Dealers
        AddHandler m_ShowDealersForm.SaveDealer, Sub(d) SendData(GetSaveDealerBuffer(d))
        AddHandler m_ShowDealersForm.DeleteDealer, Sub(d) SendData(GetDeleteDealerBuffer(d))
        AddHandler m_ShowDealersForm.ResetDealerPassword, Sub(p) SendData(GetResetDealerPasswordBuffer(p))
        AddHandler m_ShowDealersForm.CloseForm, Sub() m_ShowDealersForm = Nothing
        m_ShowDealersForm.MdiParent = Me
        m_ShowDealersForm.Show()
    End Sub

    Private Sub mnuEquityOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEquityOptions.Click
        ShowInstrumentForm(CType(sender, MenuItem), ContractTypes.EquityOptions)
    End Sub

    Private Sub mnuEquitySpreads_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEquitySpreads.Click
        ShowInstrumentForm(CType(sender, MenuItem), ContractTypes.EquitySpread)
    End Sub

    Private Sub mnuEquityDeltas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEquityDeltas.Click
        ShowInstrumentForm(CType(sender, MenuItem), ContractTypes.EquityDelta)
    End Sub

    Private Sub mnuErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuErrors.Click
        ShowErrorsForm()
    End Sub

    Private Sub mnuViewClients_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewClients.Click
        ShowUsersForm()
    End Sub

    Private Sub m_PositionsForm_CloseForm() Handles m_PositionsForm.CloseForm
        m_PositionsForm = Nothing
        mnuPositions.Enabled = True
    End Sub

    Private Sub m_StoplossOrders_CloseForm() Handles m_StoplossOrders.CloseForm
        m_StoplossOrders = Nothing
        mnuStoplossOrders.Enabled = True
    End Sub

    ''' <summary>Orders › Suspended Orders, Completed Orders and Limit, beside Active Orders and Stoploss.</summary>
    Friend WithEvents mnuSuspendedOrders As New MenuItem("&Suspended Orders")
    Friend WithEvents mnuCompletedOrders As New MenuItem("&Completed Orders")
    Friend WithEvents mnuLimitOrders As New MenuItem("&Limit")

    Private Sub m_LimitOrders_CloseForm() Handles m_LimitOrders.CloseForm
        m_LimitOrders = Nothing
        mnuLimitOrders.Enabled = True
    End Sub

    Private Sub m_SuspendedOrders_CloseForm() Handles m_SuspendedOrders.CloseForm
        m_SuspendedOrders = Nothing
        mnuSuspendedOrders.Enabled = True
    End Sub

    Private Sub m_UnmatchedDealForm_CloseForm() Handles m_UnmatchedDealForm.CloseForm
        m_UnmatchedDealForm = Nothing
        mnuUnmatchedDeals.Enabled = True
    End Sub

    Private Sub m_CompletedOrders_CloseForm() Handles m_CompletedOrders.CloseForm
        m_CompletedOrders = Nothing
        mnuCompletedOrders.Enabled = True
    End Sub

#End Region

#Region " Chart requests "

    ''' <summary>
    ''' Requests from the chart: more graph data for a contract and interval between two dates,
    ''' or an order ticket for the charted contract.
    ''' </summary>
    Private Sub onBroadcastEvent(ByVal obj As Object, ByVal id As EventID)
        Try
            Select Case id
                Case EventID.OpenGraph
                    Dim l As ArrayList = CType(obj, ArrayList)
                    Dim params As New ReportParams
                    Dim names() As String = {"Contract", "Interval", "StartDate", "EndDate"}
                    For i As Integer = 0 To 3
                        Dim p As New ReportParam
                        p.Name = names(i)
                        p.Type = ParamType.Text
                        p.Value = l(i)
                        params.Add(p)
                    Next
                    GraphSelectedHandler(params)
                Case EventID.NewOrder
                    ShowOrder(CStr(obj), "B")
            End Select
        Catch ex As Exception
            m_ErrorList.Add("onBroadcastEvent : " & ex.ToString)
        End Try
    End Sub

#End Region

End Class
