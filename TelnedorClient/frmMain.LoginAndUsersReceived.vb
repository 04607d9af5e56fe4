#Region " Using... "

Imports Ralmedex.Telnedor
Imports Ralmedex.Bases
Imports Ralmedex.Telnedor.ObjectModel
Imports Alvero.YieldX.Data
Imports Alvero.IP
Imports UserAccount
Imports Alvero.NewsData.ObjectModel
Imports Alvero.InstrumentData.ObjectModel
Imports Alvero.Safex.API
Imports Alvero.Plugins.Interfaces

#End Region

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

#Region " Windows Form Designer generated code "

#End Region

#Region " Send Depth "

    Private Sub StartInit()
        m_InInit = True
        BroadcastDepth.SetInit(True)
    End Sub

    Private Sub SendDepth()
        Dim s As DateTime = DateTime.Now
        Try
            For i As Integer = 0 To m_Depths.Count - 1
                Dim d As Depth = m_Depths(i)
                If d.ContractType = ContractTypes.Call Or d.ContractType = ContractTypes.Put Or d.ContractType = ContractTypes.CallOption Or d.ContractType = ContractTypes.PutOption Then
                    Dim u As Depth = m_Depths.Item(d.UnderlyingName)
                    If Not u Is Nothing Then
                        Dim v As Single = u.Volatility

                        Dim mid As Single

                        If (u.BidPrices.Count > 0 And u.OfferPrices.Count > 0) Then
                            If (u.BidPrices(0) <> 0 And u.OfferPrices(0) <> 0) Then
                                mid = (u.BidPrices(0) + u.OfferPrices(0)) / 2
                            Else
                                mid = u.Mid
                            End If
                        Else
                            mid = u.Mid
                        End If

                        d.Mid = mid
                        d.Volatility = v
                    End If
                End If
            Next

            BroadcastDepth.SendMsg(m_Depths)

            Dim e As DateTime = DateTime.Now
            ClientError("Times : EndInit " & e.Subtract(s).TotalSeconds.ToString)
        Catch ex As Exception
            m_ErrorList.Add("SendDepth:" & ex.ToString)
        End Try
    End Sub

    Private Sub EndInit()
        Try

            If Not (m_DealsForm Is Nothing) Then
                m_DealsForm.Accounts = GetAccounts()
            End If

            For i As Integer = 0 To m_Depths.Count - 1
                Dim d As Depth = m_Depths(i)
                UpdateContractDepth(d)
                UpdateMarketTicker(d)
                BroadcastDepth.SendMsg(d)
            Next

            BroadcastDepth.SetInit(False)
            m_InInit = False
            mnuPrintReports.Visible = True
            mnuViewReports.Visible = True
            mnuSelectDeals.Visible = True
        Catch ex As Exception
            m_ErrorList.Add("EndInit:" & ex.ToString)
        End Try
    End Sub

#End Region

#Region " New Order / Strike "

    Private Sub NewOrderReceived(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder)
        Try
            If pOrder.Underlying Is Nothing Then
                Dim c As Contract = m_Contracts.Item(pOrder.UnderlyingName)
                If Not c Is Nothing Then
                    pOrder.Underlying = c
                End If
            End If
            If Not pOrder.SecondUnderlyingName = "" Then
                Dim c As Contract = m_Contracts.Item(pOrder.SecondUnderlyingName)
                If Not c Is Nothing Then
                    pOrder.SecondUnderlying = c
                End If
            End If

            Using frm As New frmOKOrder
            AddHandler frm.OrderOK, AddressOf OrderOK
            AddHandler frm.OrderFailed, AddressOf OrderFailed
            Dim a As Ralmedex.Telnedor.Account = GetAccountForSAFEX(pOrder.SAFEXCode)
            If a Is Nothing Then
                Exit Sub
            End If
            If a.UseMarginCalc Then
                Dim ppl As Double = a.CalcProfitLossAndMargin(True, True, m_Contracts)
                Dim startMargin As Integer = a.CurrentMargin
                Dim o As New Order
                With o
                    .ReferenceCode = pOrder.ReferenceCode
                    .BuySell = pOrder.BS
                    .Contract = pOrder.Contract
                    .Group = pOrder.Group
                    .OrderPrice = pOrder.Price
                    .Qty = pOrder.Qty
                    .PutCall = pOrder.PutCall
                    .Principle = pOrder.SAFEXCode
                    .SAFEXName = pOrder.SAFEXName
                    .SettlementDate = pOrder.SettlementDate
                    .Strike = pOrder.Strike
                    .Underlying = pOrder.Underlying
                    .UnderlyingName = pOrder.UnderlyingName
                    .SecondUnderlying = pOrder.SecondUnderlying
                    .SecondUnderlyingName = pOrder.SecondUnderlyingName
                End With
                a.TodaysActiveOrders.Add(o)

                Dim pl As Double = a.CalcProfitLossAndMargin(True, True, m_Contracts)

                Dim endMargin As Integer = a.CurrentMargin
                a.TodaysActiveOrders.Remove(o.Seq)

                frm.Init(pOrder, startMargin, endMargin, a.CurrentCash, a.MarginPercentage)
            Else
                frm.Init(pOrder, 0, 0, 0, a.MarginPercentage)
            End If
            frm.ShowDialog()
            End Using
        Catch ex As Exception
            m_ErrorList.Add("NewOrderReceived : " & ex.ToString)
        End Try
    End Sub

    Private Sub OrderOK(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder)
        Try
            OKOrder(pOrder)
        Catch ex As Exception
            m_ErrorList.Add("OrderDone : " & ex.ToString)
        End Try
    End Sub

    Private Sub OrderFailed(ByVal fo As Ralmedex.Telnedor.FailedOrder)
        Dim b() As Byte = GetFailedOrderBuffer(fo)
        SendData(b)
    End Sub

    Private Sub AddStrike(ByVal pOrder As TelnedorOrder)
        Try

            Dim u As Ralmedex.Telnedor.User = m_Users.GetUserForSAFEX(pOrder.Account)
            If Not u Is Nothing Then
                If Not u.CanTrade And Not m_LoginReply.IsDealer Then
                    MessageBox.Show( _
                    Me, _
                    "View only clients can not place orders!", _
                    "Market Information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            Else
                MessageBox.Show( _
                Me, _
                "No account given for order!", _
                "Market Information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Dim b() As Byte = GetTelnedorOrderBuffer(pOrder)
            SendData(b)
        Catch ex As Exception
            m_ErrorList.Add("AddStrike : " & ex.ToString)
        End Try
    End Sub

#End Region

#Region " Errors / Login Reply / Deals "

    Private Sub ClientError(ByVal pError As String)
        m_ErrorList.Add(pError)
    End Sub

    Private Sub LoginReply(ByVal lr As Ralmedex.Telnedor.LoginReplyNew)
        m_LoginReply = lr
        Me.Text = MyBase.GetSetting("Company") + " Online Trading System - Welcome " + m_LoginReply.FirstName + " " + m_LoginReply.LastName
        If m_LoginReply.IsDealer Then
            mnuChangePassword.Visible = True
            mnuClients.Visible = True
            mnuImportBalances.Visible = True
            mnuSendMessage.Visible = True
        Else
            mnuChangePassword.Visible = True
            mnuClients.Visible = False
            mnuImportBalances.Visible = False
            mnuSendMessage.Visible = False
        End If
        If m_LoginReply.SystemType = Ralmedex.Telnedor.SystemType.Financial Then
            m_Fin = True
            If Not mnuEquity.Visible Then mnuEquity.Visible = True
        End If
    End Sub

    Private Sub LoginReplyOld(ByVal lr As Ralmedex.Telnedor.LoginReply)
        m_LoginReply = New Ralmedex.Telnedor.LoginReplyNew
        m_LoginReply.FirstName = lr.FirstName
        m_LoginReply.IsDealer = lr.IsDealer
        m_LoginReply.LastName = lr.LastName
        m_LoginReply.UserName = lr.UserName
        Me.Text = MyBase.GetSetting("Company") + " Online Trading System - Welcome " + m_LoginReply.FirstName + " " + m_LoginReply.LastName
        If m_LoginReply.IsDealer Then
            mnuChangePassword.Visible = True
            mnuClients.Visible = True
            mnuImportBalances.Visible = True
            mnuSendMessage.Visible = True
        Else
            mnuChangePassword.Visible = True
            mnuClients.Visible = False
            mnuImportBalances.Visible = False
            mnuSendMessage.Visible = False
        End If
        If m_LoginReply.SystemType = Ralmedex.Telnedor.SystemType.Financial Then
            m_Fin = True
            If Not mnuEquity.Visible Then mnuEquity.Visible = True
        End If
    End Sub

    Private Sub UnmatchedDealsReceived(ByVal pDeals As Hashtable)
        unmatchedDeals = pDeals
        mnuUnmatchedDeals.Visible = True
        If Not m_UnmatchedDealForm Is Nothing Then
            m_UnmatchedDealForm.SetData(pDeals)
        End If
    End Sub

#End Region

#Region " User Received "

    Private Sub UserReceived(ByVal usr As Ralmedex.Telnedor.User)
        Dim e64 As New Encryption64
        usr.Password = e64.Decrypt(usr.Password, _BaseDir)
        If m_Users Is Nothing Then m_Users = New Ralmedex.Telnedor.Users
        If Not m_Users.Contains(usr.UserName) Then
            m_Users.Add(usr)
        Else
            m_Users(usr.UserName) = usr
        End If
        UpdateOrderDealsForms()
        _CurrentPassword = usr.Password
        If (DateTime.Today.AddDays(3) >= usr.PasswordExpiryDate) Then
            Dim dr As DialogResult = MessageBox.Show(
            Me,
            "Your password will expire on " & usr.PasswordExpiryDate.ToShortDateString & " do you want to change your password now?",
            "Password Expiry",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Error)
            If dr = DialogResult.Yes Then
                Me.ChangePassword()
            End If
        End If
    End Sub

    Private Sub UserSavedSuccessReceived(ByVal usr As Ralmedex.Telnedor.User)
        If m_Users Is Nothing Then m_Users = New Ralmedex.Telnedor.Users
        If Not m_Users.Contains(usr.UserName) Then
            m_Users.Add(usr)
        Else
            m_Users(usr.UserName) = usr
        End If
        If Not m_ShowUsersForm Is Nothing Then
            m_ShowUsersForm.UpdateUser(usr)
        End If
    End Sub

    Private Sub DealerSavedSuccessReceived(ByVal dlr As Ralmedex.Telnedor.TelnedorDealer)
        If m_Dealers Is Nothing Then m_Dealers = New Ralmedex.Telnedor.TelnedorDealers
        If Not m_Dealers.Contains(dlr.UserName) Then
            m_Dealers.Add(dlr)
        Else
            m_Dealers(dlr.UserName) = dlr
        End If
        If Not m_ShowDealersForm Is Nothing Then
            m_ShowDealersForm.UpdateDealer(dlr)
        End If
    End Sub

    Private Sub UserDeleteSuccessReceived(ByVal usr As Ralmedex.Telnedor.User)
        If m_Users Is Nothing Then m_Users = New Ralmedex.Telnedor.Users
        If m_Users.Contains(usr.UserName) Then m_Users.Remove(usr.UserName)
        If Not m_ShowUsersForm Is Nothing Then
            m_ShowUsersForm.DeleteUserReceived(usr)
        End If
    End Sub

    Private Sub DealerDeleteSuccessReceived(ByVal dlr As Ralmedex.Telnedor.TelnedorDealer)
        If m_Dealers Is Nothing Then m_Dealers = New Ralmedex.Telnedor.TelnedorDealers
        If m_Dealers.Contains(dlr.UserName) Then m_Dealers.Remove(dlr)
        If Not m_ShowDealersForm Is Nothing Then
            m_ShowDealersForm.DeleteDealerReceived(dlr)
        End If
    End Sub

    Private Sub UpdateDealersReceived(ByVal dlrs As Ralmedex.Telnedor.TelnedorDealers)
        m_Dealers = dlrs
        If Not m_ShowDealersForm Is Nothing Then m_ShowDealersForm.Dealers = m_Dealers
        If Not m_ShowUsersForm Is Nothing Then m_ShowUsersForm.Dealers = m_Dealers
    End Sub

    Private Sub UpdateOrderDealsForms()
        For Each u As Ralmedex.Telnedor.User In m_Users
            For Each a As Ralmedex.Telnedor.Account In u.Accounts
                ' Orders
                For Each o As Ralmedex.Telnedor.Order In a.TodaysActiveOrders
                    If Not m_ActiveOrders Is Nothing Then
                        m_ActiveOrders.SetData(o)
                    End If
                Next
                For Each o As Ralmedex.Telnedor.Order In a.TodaysCompletedOrders
                    If Not m_CompletedOrders Is Nothing Then
                        m_CompletedOrders.SetData(o)
                    End If
                Next
                For Each o As Ralmedex.Telnedor.Order In a.TodaysSuspendedOrders
                    If Not m_SuspendedOrders Is Nothing Then
                        m_SuspendedOrders.SetData(o)
                    End If
                Next
                ' Deals
                For Each d As Ralmedex.Telnedor.Deal In a.TodaysDeals
                    If Not m_DealsForm Is Nothing Then
                        m_DealsForm.SetData(d)
                    End If
                Next
                ' Positions
                For Each p As Ralmedex.Telnedor.Position In a.TodaysPositions
                    If Not m_PositionsForm Is Nothing Then
                        m_PositionsForm.SetData(p)
                    End If
                Next
            Next
            If Not m_ShowUsersForm Is Nothing Then
                m_ShowUsersForm.UpdateUser(u)
            End If
            If Not m_ClientConn Is Nothing Then
                If u.IsLoggedOn Then m_ClientConn.UserConnect(u.UserName, u.LastLogonDateTime, u.SoftwareVersion, u.ConnectionID)
            End If
        Next
        If Not m_ShowDealersForm Is Nothing Then
            m_ShowDealersForm.Users = m_Users
        End If
    End Sub

    Private Sub UpdateUsersReceived(ByVal pUsers As Ralmedex.Telnedor.Users)
        m_Users = pUsers
        UpdateOrderDealsForms()
    End Sub

#End Region

#Region " Dealer Received "

    Private Sub DealerReceived(ByVal dlr As Ralmedex.Telnedor.TelnedorDealer)
        Dim e64 As New Encryption64
        dlr.Password = e64.Decrypt(dlr.Password, _BaseDir)
        If m_Dealers Is Nothing Then m_Dealers = New Ralmedex.Telnedor.TelnedorDealers
        If Not m_Dealers.Contains(dlr.UserName) Then
            m_Dealers.Add(dlr)
        Else
            m_Dealers(dlr.UserName) = dlr
        End If
        If Not m_ShowDealersForm Is Nothing Then
            m_ShowDealersForm.UpdateDealer(dlr)
        End If
        _CurrentPassword = dlr.Password
        If (DateTime.Today.AddDays(3) >= dlr.PasswordExpiryDate) Then
            ShowMessageMust("Your password will expire on " & dlr.PasswordExpiryDate.ToShortDateString & " please change your password!")
            ChangePassword()
        End If

    End Sub

    Private Sub ChangePasswordReceived(ByVal pass As Ralmedex.Telnedor.Password)
        If Not pass.PasswordError = "" Then
            ShowMessageMust(pass.PasswordError)
        ElseIf Not m_LoginReply.IsDealer Then
            If m_Users.Contains(pass.UserName) Then
                Dim u As Ralmedex.Telnedor.User = m_Users(pass.UserName)
                u.Password = pass.Password
                _CurrentPassword = pass.Password
                m_Users(pass.UserName) = u
            End If
            ShowMessageMust("Password changed successfully!")
        Else
            If m_Dealers.Contains(pass.UserName) Then
                Dim d As Ralmedex.Telnedor.TelnedorDealer = m_Dealers(pass.UserName)
                d.Password = pass.Password
                _CurrentPassword = pass.Password
                m_Dealers(pass.UserName) = d
            End If
            ShowMessageMust("Password changed successfully!")
        End If
    End Sub

    Private Sub UserSavedFailureReceived(ByVal pass As Ralmedex.Telnedor.Password)
        If Not m_LoginReply.IsDealer Then Return
        If Not pass.PasswordError = "" Then ShowMessageMust("User " & pass.UserName & " could not be saved! " & pass.PasswordError)
    End Sub

#End Region
End Class
