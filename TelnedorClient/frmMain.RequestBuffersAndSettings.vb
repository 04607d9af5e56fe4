Imports Ralmedex.Bases
Imports ReportLibraryVB
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports Ralmedex.Telnedor
Imports Ralmedex.Telnedor.Controls
Imports System.Messaging
Imports Infragistics.Win.UltraWinGrid
Imports Alvero.YieldX.Data

Partial Public Class frmMain
    Inherits BaseForm

    Private Function GetAddDealsBuffer(ByVal pSAFEX As String) As Byte()
        'Message ID 88
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte

        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsAddDeals
        bw.Write(pSAFEX)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()
        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)

    End Function

    Private Function GetAddDealsSelectedBuffer(ByVal pDeals As ArrayList) As Byte()

        Return GetObjectBuffer(pDeals, Constants.commsCDD)

    End Function


    Private Function GetAssignClientBuffer(ByVal pClient As String, ByVal pTrader As String) As Byte()
        'Message ID 67
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte

        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsAssignClient
        bw.Write(pClient)
        bw.Write(pTrader)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()
        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)

    End Function

    Private Function GetAssignUserBuffer(ByVal pUser As String, ByVal pTrader As String) As Byte()
        'Message ID 44
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte


        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsUserAssign
        bw.Write(pUser)
        bw.Write(pTrader)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()
        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)


    End Function

    Private Function GetLoginBuffer(ByVal pUserName As String, ByVal pPassword As String, ByVal pVersion As String) As Byte()
        'Message ID 1
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte

        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsLogin
        bw.Write(pUserName)
        bw.Write(pPassword)
        bw.Write(pVersion)
        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()
        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)


    End Function

    Private Function GetOKOrderBuffer(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder) As Byte()

        'Message ID 94
        Return Me.GetObjectBuffer(pOrder, Constants.commsOrderOK)

    End Function
    Private Function GetExcerciseOptionBuffer(ByVal pPoz As Ralmedex.Telnedor.Position) As Byte()

        Return Me.GetObjectBuffer(pPoz, Constants.commsExcerciseOption)

    End Function
    Private Function GetAssignSplitDealBuffer(ByVal pad As Ralmedex.Telnedor.AssignDeal) As Byte()

        Return Me.GetObjectBuffer(pad, Constants.commsAssignDeal)

    End Function

    Private Function GetFailedOrderBuffer(ByVal pOrder As Ralmedex.Telnedor.FailedOrder) As Byte()

        'Message ID 95
        Return Me.GetObjectBuffer(pOrder, Constants.commsOrderFail)

    End Function


    Private Function GetSuspendOrderBuffer(ByVal pSeq As Int32) As Byte()
        'Message ID 21
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte


        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsSuspendOrder

        bw.Write(pSeq)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()


        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)

    End Function

    Private Function GetSuspendStoplossOrderBuffer(ByVal pRefCode As String) As Byte()
        'Message ID 25
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte


        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsSuspendStoplossOrder

        bw.Write(pRefCode)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()


        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)

    End Function

    Private Function GetSuspendLimitOrderBuffer(ByVal pRefCode As String) As Byte()
        'Message ID 40
        Dim lSize As Integer
        Dim bw As BinaryWriter
        Dim lMsgID As Byte
        Dim lBuffer(999) As Byte


        bw = New BinaryWriter(New MemoryStream(lBuffer))
        lMsgID = Constants.commsSuspendLimitOrder

        bw.Write(pRefCode)

        lSize = CInt(bw.BaseStream.Position - 1)
        bw.Close()


        ReDim Preserve lBuffer(0 To lSize)

        Return Me.CompressBuffer(lBuffer, lMsgID)

    End Function


    Private Function GetNewOrderBuffer(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder) As Byte()
        'Message ID  20

        Return Me.GetObjectBuffer(pOrder, Constants.commsNewOrder)


    End Function

    Private Function GetSubscriptionBuffer() As Byte()
        Dim sub2 As New Subscribe

        sub2.Subscriptions = New List(Of String)
        Dim sub3 As String
        For Each sub3 In subscriptions.Values
            sub2.Subscriptions.Add(sub3)
        Next

        sub2.SubscriptionGroups = subscriptionGroups

        Return CompressBuffer(sub2.Encode, Constants.commsSubscribe)

    End Function

    Private Function GetNewCurrencyWholesaleOrderBuffer(ByVal pOrder As Alvero.YieldX.Data.SingleOrder) As Byte()
        'Message ID  218

        Return Me.CompressBuffer(pOrder.Encode, Constants.commsSingleOrder)

    End Function

    Private Function GetTelnedorOrderBuffer(ByVal pOrder As Alvero.YieldX.Data.TelnedorOrder) As Byte()
        Return Me.CompressBuffer(pOrder.Encode, Constants.commsTelnedorOrder)
    End Function

    Private Function GetGraphSelectedBuffer(ByVal pParams As Ralmedex.Telnedor.ReportParams) As Byte()

        Return GetObjectBuffer(pParams, Constants.commsGraphRequest)

    End Function

    Private Function GetDealsSelectedBuffer(ByVal pParams As Ralmedex.Telnedor.ReportParams) As Byte()

        Return GetObjectBuffer(pParams, Constants.commsRequestReport)

    End Function

    Private Function GetRequestDealsBuffer(ByVal drs As Ralmedex.Telnedor.RequestDealSaves) As Byte()

        Return GetObjectBuffer(drs, Constants.commsDealSaves)

    End Function


    Private Function GetRequestReportBuffer(ByVal params As Ralmedex.Telnedor.ReportParams) As Byte()

        Return GetObjectBuffer(params, Constants.commsRequestReport)

    End Function

    Private Function GetNewStoplossOrderBuffer(ByVal pOrder As Ralmedex.Telnedor.StoplossOrder) As Byte()
        'Message ID 155

        Return GetObjectBuffer(pOrder, Constants.commsNewStoplossOrder)


    End Function

    Private Function GetNewLimitOrderBuffer(ByVal pOrder As Ralmedex.Telnedor.LimitOrder) As Byte()
        'Message ID 39

        Return GetObjectBuffer(pOrder, Constants.commsNewLimitOrder)


    End Function

    Public Function GetObjectBuffer(ByVal obj As Object, ByVal msgid As Byte) As Byte()

        Dim ms As New MemoryStream
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        formatter.TypeFormat = System.Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple

        formatter.Serialize(ms, obj)

        Dim lBuffer As Byte()
        lBuffer = ms.GetBuffer
        ReDim Preserve lBuffer(0 To CInt(ms.Position - 1))
        lBuffer = Me.CompressBuffer(lBuffer, msgid)

        Return lBuffer

    End Function

    Private Sub mnuIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIP.Click
        'ip

        Dim frm As New frmSettings
        frm.Init(CStr(GetSetting("IP")), CInt(GetSetting("Port")), _
                CStr(GetSetting("Company")), CBool(GetSetting("UseProxy")), _
                CStr(GetSetting("ProxyIP")), CInt(GetSetting("ProxyPort")), _
                CStr(GetSetting("ProxyDomain")), CStr(GetSetting("ProxyUserName")), _
                CStr(GetSetting("ProxyPassword")), CStr(GetSetting("UpdateURL")), _
                CBool(GetSetting("IsDNS")), CInt(GetSetting("DefaultOrderQty")), _
                CStr(GetSetting("DefaultAccount")), m_Users, CBool(GetSetting("ShowConfirmPlaceOrder")))

        AddHandler frm.ChangeSettings, AddressOf ChangeSettings
        frm.MdiParent = Me
        frm.Show()

    End Sub

    Private Sub ChangeSettings(ByVal pIP As String, ByVal pPort As Integer, ByVal pCompany As String, ByVal pUseProxy As Boolean, ByVal pProxyIP As String, ByVal pProxyPort As Integer, ByVal pProxyDomain As String, ByVal pProxyUserName As String, ByVal pProxyPassword As String, ByVal pUpdateURL As String, ByVal pIsDNS As Boolean, ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String, ByVal pShowConfirmPlaceOrder As Boolean)

        SaveSetting("Company", pCompany)
        SaveSetting("IP", pIP)
        SaveSetting("Port", pPort)
        SaveSetting("UseProxy", pUseProxy)
        SaveSetting("ProxyUserName", pProxyUserName)
        SaveSetting("ProxyPassword", pProxyPassword)
        SaveSetting("ProxyDomain", pProxyDomain)
        SaveSetting("ProxyIP", pProxyIP)
        SaveSetting("ProxyPort", pProxyPort)
        SaveSetting("UpdateURL", pUpdateURL)
        SaveSetting("IsDNS", pIsDNS)
        SaveSetting("DefaultOrderQty", pDefaultOrderQty)
        SaveSetting("DefaultAccount", pDefaultAccount)
        SaveSetting("ShowConfirmPlaceOrder", pShowConfirmPlaceOrder)

        SaveSettings()


    End Sub

    Private Sub LoadSettings()
        Try
            LoadLayoutAndSettings("Main.dro")

            If GetSetting("DoneUpgrade") = Nothing Then
                'Set default Update URL!
                SaveSetting("UpdateURL", "http://updates.example/webservices/updateservice.asmx")
                LoadSettingsOld()

                SaveSetting("UseProxy", False)
                SaveSetting("ProxyUserName", "")
                SaveSetting("ProxyPassword", "")
                SaveSetting("ProxyDomain", "")
                SaveSetting("ProxyIP", "")
                SaveSetting("ProxyPort", 0)
                SaveSetting("DontShowPopups", False)
                SaveSetting("DoneUpgrade", True)

            End If

            If GetSetting("DefaultOrderQty") = Nothing Then
                SaveSetting("DefaultOrderQty", 0)
            End If

            If GetSetting("DefaultAccount") = Nothing Then
                SaveSetting("DefaultAccount", "")
            End If

            If GetSetting("ShowConfirmPlaceOrder") Is Nothing Then
                SaveSetting("ShowConfirmPlaceOrder", False)
            End If

            Dim lFormsList As ArrayList


            lFormsList = CType(GetSetting("OpenWindows"), ArrayList)
            If Not lFormsList Is Nothing Then


                Dim lForm As String, lButton As Windows.Forms.MenuItem

                Dim S As String
                Dim s2() As String
                Dim n As Int32
                For Each lForm In lFormsList
                    S = lForm
                    Select Case S
                        Case "Futures"
                            lButton = mnuFutures
                            ShowInstrumentForm(lButton, ContractTypes.Futures)
                        Case "Options"
                            lButton = mnuOptions
                            ShowInstrumentForm(lButton, ContractTypes.Options)
                        Case "Splits"
                            lButton = mnuSplits
                            ShowInstrumentForm(lButton, ContractTypes.Single)
                        Case "Deltas"
                            lButton = mnuDeltas
                            ShowInstrumentForm(lButton, ContractTypes.EquityFutureDelta)
                        Case "Spreads"
                            lButton = mnuSpreads
                            ShowInstrumentForm(lButton, ContractTypes.Spread)
                        Case "Equity Deltas"
                            lButton = mnuEquityDeltas
                            ShowInstrumentForm(lButton, ContractTypes.EquityDelta)
                        Case "Equity Futures"
                            lButton = mnuEquityFutures
                            ShowInstrumentForm(lButton, ContractTypes.EquityFutures)
                        Case "Equity Options"
                            lButton = mnuEquityOptions
                            ShowInstrumentForm(lButton, ContractTypes.EquityOptions)
                        Case "Equity Spreads"
                            lButton = mnuEquitySpreads
                            ShowInstrumentForm(lButton, ContractTypes.EquitySpread)
                        Case "Deals"
                            ShowDealsForm(Nothing)
                        Case "Account"
                            ShowMarginCash()
                        Case "Active Orders"
                            ShowOrdersForm(WindowSettings.eOrderFormTypes.Active, Nothing)
                        Case "Stoploss Orders"
                            ShowStoplossOrdersForm()
                        Case "Completed Orders"
                            ShowOrdersForm(WindowSettings.eOrderFormTypes.Completed, Nothing)
                        Case "Suspended Orders"
                            ShowOrdersForm(WindowSettings.eOrderFormTypes.Suspended, Nothing)
                        Case "Positions"
                            ShowPositionsForm(Nothing)
                        Case "Mark to Market Data"
                            ShowMTMForm(Nothing)
                        Case "Market Ticker"
                            ShowMarketTickerForm()
                        Case "Deal Ticker"
                            ShowDealTickerForm()
                        Case "Errors"
                            ShowErrorsForm()
                        Case "User Connections"
                            ShowUserConnections()
                        Case "Users"
                            ShowUsersForm()
                        Case "Chart"
                            ShowNewGraphs("Chart")
                        Case "Dealers"
                            ShowDealersForm()
                        Case "Currency Futures Wholesale Reports"
                            ShowCurrencyFuturesDealsForm()
                        Case "Currency Futures Wholesale"
                            ShowWholesaleForm(mnuCurrencyFuturesWholesale)
                        Case Else
                            If S.IndexOf("Card") >= 0 Then
                                s2 = S.Split(" "c)
                                Dim lText As String = ""
                                For n = 0 To s2.Length - 2
                                    If n = 0 Then
                                        lText &= s2(n)
                                    Else
                                        lText &= " " & s2(n)
                                    End If
                                Next
                                ShowCardForm(lText)
                            ElseIf S.IndexOf("Depth") >= 0 Then
                                ShowDepthForm(S)
                            ElseIf S.IndexOf("Chart") >= 0 Then
                                ShowNewGraphs(S)
                            End If
                    End Select
                Next
            End If

            Me.Refresh()
        Catch ex As Exception
            m_ErrorList.Add("LoadSettings : " & ex.ToString)
        End Try
    End Sub

    Private Sub SaveSettings()


        Try
            Dim lform2 As BaseForm
            Dim i As Integer
            Dim openwindows As New ArrayList
            For i = 0 To Me.MdiChildren.Length - 1
                Try
                    lform2 = CType(Me.MdiChildren(i), BaseForm)
                    lform2.SaveLayoutAndSettings()

                    openwindows.Add(CType(lform2, Form).Text)
                Catch ex As Exception

                End Try
            Next

            RemoveSetting("OpenWindows")
            SaveSetting("OpenWindows", openwindows)

            SaveLayoutAndSettings()
        Catch ex As Exception
            m_ErrorList.Add("SaveSettings : " & ex.ToString)
            Exit Sub
        End Try
    End Sub

    Private Sub LoadSettingsOld()
        ' binary deseralize Object
        Dim myStream As System.IO.Stream = Nothing
        Dim Formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            Try
                myStream = File.OpenRead(Application.StartupPath & "\Settings.txt")
                Formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                m_Settings = CType(Formatter.Deserialize(myStream), Settings)
                myStream.Close()
            Catch ex As Exception
                m_ErrorList.Add("LoadSettings: " & ex.ToString)
                If Not myStream Is Nothing Then myStream.Close()
                Exit Sub
            End Try

            SaveSetting("Company", m_Settings.Company)
            SaveSetting("IP", m_Settings.IPAddress)
            SaveSetting("Port", m_Settings.Port)
            SaveSetting("UserName", m_Settings.UserName)

        Catch ex As Exception
            m_ErrorList.Add("LoadSettings:" & ex.ToString)

        Finally
            File.Delete(Application.StartupPath & " \Settings.txt")
            File.Delete(Application.StartupPath & " \ExtraClientSettings.txt")
        End Try


    End Sub

    Private Sub mnuSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSettings.Click
        'save settings

        SaveSettings()


    End Sub

    Private Sub mnuLoadSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadSettings.Click
        'load settings
        LoadSettings()


    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try

            StopKeepAliveTimer()

            Disconnect()

        Catch
        End Try
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try


        Catch

        End Try
    End Sub

    Private Sub m_MarginCash_CloseForm() Handles m_MarginCash.CloseForm
        m_MarginCash = Nothing
        mnuBalances.Enabled = True
    End Sub

    Private Sub m_DealsForm_AddDeals(ByVal pSAFEX As String) Handles m_DealsForm.AddDeals

        Try
            AddDealsForSAFEX(pSAFEX)
        Catch ex As Exception
            m_ErrorList.Add("m_DealsForm_AddDeals:" & ex.ToString)
        End Try


    End Sub

    Private Sub mnuChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangePassword.Click
        ChangePassword()
    End Sub

    Private Sub ChangePassword()

        If m_Connected = False Then
            ShowNotConnectedMsg()
        Else
            m_ChgPasswordForm = New frmChangePassword(_CurrentPassword)
            m_ChgPasswordForm.MdiParent = Me
            m_ChgPasswordForm.Show()
        End If


    End Sub
#Region "Change Password Form Code"

    Private Sub m_ChgPasswordForm_CloseForm() Handles m_ChgPasswordForm.CloseForm
        m_ChgPasswordForm.Close()
        m_ChgPasswordForm = Nothing
    End Sub

    Private Sub m_ChgPasswordForm_ChangePassword(ByVal Password As String) Handles m_ChgPasswordForm.ChangePassword

        Dim pw As New Ralmedex.Telnedor.Password
        pw.UserName = m_LoginReply.UserName
        pw.Password = Password
        pw.PasswordError = _CurrentPassword

        Me.SendData(GetChangePasswordBuffer(pw))


    End Sub


#End Region

    Private Sub AssignDealMember(ByVal ad As Ralmedex.Telnedor.AssignDealMember)
        Try
            SendData(GetAssignDealMemberBuffer(ad))
        Catch ex As Exception
            m_ErrorList.Add("AssignDealMember: " & ex.ToString)
        End Try
    End Sub

    Private Sub ShowAddStrikeForm(ByVal pType As Ralmedex.Telnedor.ContractTypes)
        If m_Connected = False Then
            ShowNotConnectedMsg()
        Else
            Dim lDealer As Ralmedex.Telnedor.TelnedorDealer = Nothing
            Dim lfrm As New frmAddStike(m_LoginReply.IsDealer)
            AddHandler lfrm.AddStrike, AddressOf AddStrike
            AddHandler lfrm.AddStrikeError, AddressOf ChildFormError
            If m_LoginReply.IsDealer Then
                lDealer = m_Dealers(m_LoginReply.UserName)
            End If
            lfrm.Init(m_Fin, m_Contracts, m_Depths, pType, m_Users, lDealer, CInt(GetSetting("DefaultOrderQty")), CStr(GetSetting("DefaultAccount")))
            lfrm.MdiParent = Me
            lfrm.Show()
        End If
    End Sub

    Private Sub SendMessage(ByVal msg As String)
        SendData(GetMessageBuffer(msg))
    End Sub

    Private Function GetMessageBuffer(ByVal pMessage As String) As Byte()

        Return GetObjectBuffer(pMessage, Constants.commsMessage)


    End Function

    Private Sub MYExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)


        Dim lEx As System.Exception = CType(e.ExceptionObject, System.Exception)


        m_ErrorList.Add("Normal Error :" & lEx.ToString)

    End Sub

    Private Sub MYThreadHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        Dim lEx As System.Exception = e.Exception


        m_ErrorList.Add("Thread Error :" & lEx.ToString)

    End Sub


    Private Sub mnuMTM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMTM.Click

        ShowMTMForm(Nothing)

    End Sub

    Private Sub m_MTMForm_CloseForm() Handles m_MTMForm.CloseForm
        m_MTMForm = Nothing
        mnuMTM.Enabled = True
    End Sub

    Private Sub mnuVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVersion.Click
        MessageBox.Show(Me, "Current version is " & Application.ProductVersion, "Product Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub m_DealsForm_DealFormError(ByVal pError As String) Handles m_DealsForm.DealFormError
        m_ErrorList.Add("Deal Form Error :" & pError)
    End Sub

End Class
