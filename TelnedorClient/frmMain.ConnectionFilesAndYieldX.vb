Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Media
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization

Imports Ralmedex.Common
Imports Ralmedex.Common.Enumerations
Imports Ralmedex.Common.Utils
Imports Ralmedex.Messaging
Imports Alvero.Telnedor.Controls
Imports Alvero.Telnedor.Shared
Imports Ralmedex.Telnedor
Imports DevExpress
Imports Alvero.YieldX.Data
Imports Bamboo.Prevalence.Collections
Imports Alvero.IP

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

#Region "Transmit related"
    Private Sub ClearData()
        If Not m_PositionsForm Is Nothing Then
            If m_PositionsForm.Visible Then
                m_PositionsForm.ClearData()
            End If
        End If
        If Not m_DealsForm Is Nothing Then
            If m_DealsForm.Visible Then
                m_DealsForm.ClearData()
            End If
        End If
        If Not m_ActiveOrders Is Nothing Then
            If m_ActiveOrders.Visible Then
                m_ActiveOrders.ClearData()
            End If
        End If
        If Not m_StoplossOrders Is Nothing Then
            If m_StoplossOrders.Visible Then
                m_StoplossOrders.ClearData()
            End If
        End If
    End Sub

    Private Sub SendData(ByVal buf() As Byte)
        Try
            m_Client.Send(buf)
        Catch ex As Exception
            MessageBox.Show(Me, "Could not send data!", "Send Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            AddError("Send Data : " & ex.ToString)
        End Try
    End Sub

    Private Sub Disconnect()
        DisconnectClient()
    End Sub

#End Region

#Region "Message receiving"
    ' Echo request
    Private Sub SendEchoMessage()
        Dim msg As New Echo
        msg.UserSendTime = DateTime.Now
        SendData(GetEchoBuffer(msg))
    End Sub

    Private Function GetEchoBuffer(ByVal msg As Telnedor.Echo) As Byte()
        Return GetObjectBuffer(msg, Constants.commsEcho)
    End Function

    Private Sub EchoReceived(ByVal msg As Telnedor.Echo)
        ' Gets called from base class to process the echo reply
        ' We receive it here and record the message arrival time based on
        ' the local clock
        msg.UserReceiveTime = DateTime.Now
    End Sub

    Private Sub mnuEcho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Function SerializeDepthRTD(ByVal dp As Telnedor.Depth) As Byte()
        Dim ms As New MemoryStream
        ' Serialize without formatter
        Dim br As New BinaryWriter(ms)
        Dim xb As Byte = 200
        br.Write(xb)
        With dp
            br.Write(.Contract)
            br.Write(.Last)
            br.Write(.High)
            br.Write(.Low)
            br.Write(.Volume)
            br.Write(.Volatility)
            br.Write(.LastTime)
            br.Write(.Offer)
            br.Write(.Bid)
            br.Write(.Change)
            br.Write(.OfferQty)
            br.Write(.BidQty)
        End With
        Dim buf As Byte() = ms.GetBuffer
        Dim ln As Integer = ms.Position - 1
        br.Close()
        ms.Close()
        ' Copy only the data needed
        ReDim Preserve buf(ln)
        Return buf
    End Function

#End Region

#Region "Client related"
    Private Sub ConnectClient()
        ' Connect to mum server
        Try
            'Reset user list because on reconnect, this list may not be synchronised
            'with the server list - clients can logout while disconnected
            m_Users.Clear()
            m_Users = New Users
            _DealTicker = New XQueue(12)
            _MarketTicker = New XQueue(12)
            btnConnect.Enabled = False
            Dim IP As String = CStr(GetSetting("IP"))
            Dim Port As Integer = CType(GetSetting("Port"), Integer)
            Dim Company As String = CStr(GetSetting("Company"))
            If _useCommandline Then
                IP = _commandIP
                Port = _commandPort
                Company = _commandCompany
            End If
            mnuConnect.Enabled = False
            general.Text = "Connecting to " & IP & ":" & Port.ToString & " ..."


            If Not m_Client Is Nothing Then
                m_Client.RemoveClientEvent(AddressOf Me.ClientEvent)
                m_Client = Nothing
            End If
            m_Client = New Alvero.IP.Client(IP, Port, True, True, 2048)
            m_Client.AddClientEvent(AddressOf Me.ClientEvent)
            m_Client.EOLB = System.Text.Encoding.ASCII.GetBytes("#EOF#")
            StartKeepAliveTimer()
            SetTCPConnectedState(True)


            Dim frmLogin_ As New frmLogin
            If _useCommandline Then
                frmLogin_.UserName = _userName
            Else
                frmLogin_.UserName = CStr(GetSetting("UserName"))
            End If
            frmLogin_.StartPosition = FormStartPosition.CenterScreen
            frmLogin_.ShowDialog()


            If frmLogin_.DialogResult = DialogResult.OK Then
                Login(frmLogin_.UserName, frmLogin_.Password, System.Windows.Forms.Application.ProductVersion)
                SaveSetting("UserName", frmLogin_.UserName)
                general.Text = "Ready..."
            ElseIf frmLogin_.DialogResult = DialogResult.Cancel Then
                m_Client.Close()
            End If

        Catch ex As Exception
            StopKeepAliveTimer()
            Dim msg As String = "Could not connect to " + GetSetting("Company") + vbCrLf + ex.ToString
            MessageBox.Show(Me, msg, "Connection failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            SetTCPConnectedState(False)
            general.Text = "Connection failure..."
            AddError("m_Socket_OnConnected: " & msg)
        End Try
    End Sub

    Private Sub DisconnectClient()
        If m_Client Is Nothing Then Exit Sub
        If m_Client.IsConnected Then
            m_Client.Close()
        End If
    End Sub

    Private Sub ClientEvent(ByVal type As Alvero.IP.ClientEventType, ByVal sender As Alvero.IP.Client, ByVal e As System.EventArgs)
        Select Case type
            Case Alvero.IP.ClientEventType.DataReceived
                WorkBuffer(CType(e, Alvero.IP.DataReceivedEventArgs).Data, CType(e, Alvero.IP.DataReceivedEventArgs).Nr)
            Case Alvero.IP.ClientEventType.Disconnected
                StopKeepAliveTimer()
                m_InInit = True
                Me.BeginInvoke(New EmptyInvoker(AddressOf Me.UpdateConnected))
            Case Alvero.IP.ClientEventType.PacketReceived
                PacketReceived(CType(e, Alvero.IP.PacketReceivedEventArgs).Size)
            Case Alvero.IP.ClientEventType.SocketError
                m_ErrorList.Add(CType(e, Alvero.IP.SocketErrorEventArgs).Message & " " & CType(e, Alvero.IP.SocketErrorEventArgs).Exception.ToString)
            Case Alvero.IP.ClientEventType.InfoMessage
                m_ErrorList.Add(CType(e, Alvero.IP.InfoEventArgs).Message)
        End Select
    End Sub

    Private Sub UpdateConnected()
        general.Text = "Connection closed..."
        MessageBox.Show(Me, "Connection to " + GetSetting("Company") + " was closed", "Connection Closed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        mnuChangePassword.Visible = False
        SetTCPConnectedState(False)
    End Sub
#End Region

    Private Sub mnuNewGraphs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewGraphs.Click
        ShowNewGraphs("Chart")
    End Sub

    Private Sub mnuDeleteAllSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteAllSettings.Click
        DeleteAllSettings()
    End Sub

    Private Sub mnuSaveTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveTemplate.Click
        Dim iso As New Ralmedex.Bases.IsolatedSettings
        Dim ht As Hashtable = iso.LoadCurrentFiles
        Dim dr As DialogResult = Me.SaveFileDialog2.ShowDialog(Me)
        If dr = DialogResult.OK Then
            Try
                Dim sPath As String = SaveFileDialog2.FileName
                Dim binaryFormat As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim mystream As New FileStream(sPath, FileMode.Create)
                binaryFormat.Serialize(mystream, ht)
                mystream.Close()
                MessageBox.Show(Me, "Template file has been saved to " & sPath, "Template Saved", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(Me, "Error in saving template file to disk : " & ex.ToString, "Template file save error", _
                     MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub mnuLoadTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadTemplate.Click
        Dim dr As DialogResult = Me.OpenFileDialog1.ShowDialog(Me)
        If dr = DialogResult.OK Then
            Try
                Dim sPath As String = OpenFileDialog1.FileName
                Dim binaryFormat As New Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New TemplateBinder}
                Dim mystream As New FileStream(sPath, FileMode.Open)
                Dim ht As Hashtable = CType(binaryFormat.Deserialize(mystream), Hashtable)
                mystream.Close()
                DeleteAllSettings()
                Dim iso As New Ralmedex.Bases.IsolatedSettings
                iso.SaveTemplateFiles(ht)
                LoadSettings()
            Catch ex As Exception
                MessageBox.Show(Me, "Error in reading template file : " & ex.ToString, "Template file error", _
                     MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A template is a Hashtable of settings file names and their bytes; a file holding any other
    ''' type is refused before it is read.
    ''' </summary>
    Private Class TemplateBinder
        Inherits Runtime.Serialization.SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(Hashtable).FullName Then Return GetType(Hashtable)
            Throw New Runtime.Serialization.SerializationException(typeName & " is not part of a template")
        End Function
    End Class

#Region "Fast serialization code"

    Private Sub RequestFile()
        Dim msg As New Ralmedex.Telnedor.RequestFiles
        msg.All = False
        msg.Type = RequestFileType.PositionFile
        msg.Accounts = New ArrayList
        msg.Accounts.Add("CWE78")
        msg.NoOfAccounts = 1
        Dim buf() As Byte = GetRequestFileBuffer(msg)
        SendData(buf)
    End Sub

    Private Function GetRequestFileBuffer(ByVal fr As Telnedor.RequestFiles) As Byte()
        Dim ba As Byte() = New Byte(999) {}
        Dim bw As New BinaryWriter(New MemoryStream(ba))
        Dim xb As Byte = 180
        bw.Write(CByte(fr.Type))
        bw.Write(fr.All)
        If Not fr.All Then
            bw.Write(fr.NoOfAccounts)
            For i As Integer = 0 To fr.NoOfAccounts - 1
                bw.Write(fr.Accounts(i))
            Next
        End If
        Dim ln As Integer = bw.BaseStream.Position - 1
        bw.Close()
        ReDim Preserve ba(ln)
        Return CompressBuffer(ba, xb)
    End Function

    Private Function ReadPositionFile(ByVal xb() As Byte) As ArrayList
        Dim br As New SerializationReader(xb)
        br.ReadByte()
        Dim bTodays As Boolean = br.ReadByte()
        Dim l As Integer
        Dim ar As New ArrayList
        If Not bTodays Then
            l = br.ReadInt32
            For i As Integer = 0 To l - 1
                Dim po As New Ralmedex.Telnedor.Position
                po.Principle = br.ReadStringDirect
                po.Contract = br.ReadStringDirect
                po.OpenPos = br.ReadOptimizedInt32
                po.Bought = br.ReadOptimizedInt32
                po.Sold = br.ReadOptimizedInt32
                po.ClosePos = br.ReadOptimizedInt32
                ar.Add(po)
            Next
        Else
            Dim sPrincipal As String = br.ReadStringDirect
            Dim iCount As Integer = br.ReadOptimizedInt32
            For i As Integer = 0 To iCount - 1
                Dim po As New Ralmedex.Telnedor.Position
                po.Principle = sPrincipal
                po.Contract = br.ReadStringDirect
                po.OpenPos = br.ReadOptimizedInt32
                po.Bought = br.ReadOptimizedInt32
                po.Sold = br.ReadOptimizedInt32
                po.ClosePos = br.ReadOptimizedInt32
                ar.Add(po)
            Next
        End If
        br.Close()
        Return ar
    End Function

    Private Function ReadFile(ByVal xb() As Byte) As ArrayList
        Dim br As New SerializationReader(xb)
        Dim xbType As RequestFileType = br.ReadByte()
        br.Close()
        Select Case xbType
            Case Telnedor.RequestFileType.ContractFile
                Return ReadContractFile(xb)
            Case Telnedor.RequestFileType.PositionFile
                Return ReadPositionFile(xb)
            Case Telnedor.RequestFileType.TraderFile
                'Do nothing
        End Select
    End Function

    Private Function ReadContractFile(ByVal xb() As Byte) As ArrayList
        Dim br As New SerializationReader(xb)
        br.ReadByte()
        Dim l As Integer = br.ReadInt32
        Dim ar As New ArrayList
        For i As Integer = 0 To l - 1
            Dim co As New Ralmedex.Telnedor.Contract
            co.ContractName = br.ReadStringDirect
            co.Nominal = br.ReadOptimizedInt32
            co.BookingFee = br.ReadOptimizedInt32 / 100
            co.IMR = br.ReadOptimizedInt32
            co.CSMR = br.ReadOptimizedInt32
            co.SSMR = br.ReadOptimizedInt32
            co.VSR = br.ReadOptimizedInt32 / 10
            co.NE = br.ReadOptimizedInt32
            co.SettlementDate = New Date(br.ReadOptimizedInt64)
            co.MarkToMarket = New Telnedor.MarkToMarket
            co.MarkToMarket.MarkPrice = br.ReadOptimizedInt32 / 100
            co.MarkToMarket.Volatility = br.ReadOptimizedInt32 / 100
            ar.Add(co)
        Next
        br.Close()
        Return ar
    End Function

    Private Sub MenuItem12_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RequestFile()
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ac As Ralmedex.Telnedor.Account = GetAccountForSAFEX("CWE78")
        Dim posx As Telnedor.Positions = ac.TodaysPositions
        posx.GetPositions("CWE78")

    End Sub



    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub MenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#End Region

    Private Sub MenuItem14_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        GetUserInvalidBuffer()

    End Sub

    Private Sub MenuItem14_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mc As New MarginCalculator

        mc.AddItem("DEC07 WMAZ", 30, 3.5, 100, 7, 1842, 15000, #12/18/2007#, 135, 2000, 2250)
        mc.AddItem("DEC07 WMAZ 1900 C", 30, 3.5, 100, 5, 1842, 10000, #12/18/2007#, 135, 2000, 2250)
        mc.AddItem("DEC07 YMAZ", 25, 3.5, 100, -7, 1910, 15000, #12/18/2007#, 135, 2000, 2250)
        mc.Calculate(New DateTime(2007, 9, 26), True)
        mc.CalcOptionPrice(New DateTime(2007, 9, 25), 30, "C", 1879, 1900, New DateTime(2007, 11, 26), 100)

    End Sub

    Private Sub MenuItem15_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim d As New Telnedor.Depth
        Dim s As String = "DEC10 WMAZ-YMAZ"
        s = d.GetSplitSafexName(s)
        s = d.GetSplitFriendlyName(s)
        s = "DEC11 WMAZ-YMAZ"
        s = d.GetSplitSafexName(s)
        s = d.GetSplitFriendlyName(s)
        s = "SEP08 ALSI-INDI"
        s = d.GetSplitSafexName(s)
        s = d.GetSplitFriendlyName(s)
        s = "DEC10-SEP11 WMAZ"
        s = d.GetSpreadSafexName(s)
        s = d.GetSpreadFriendlyName(s)
        s = "DEC08-DEC09 ALSI"
        s = d.GetSpreadSafexName(s)
        s = d.GetSpreadFriendlyName(s)
    End Sub

    Private Sub mnuUnmatchedDeals_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnmatchedDeals.Click
        ShowUnmatchedDealsForm(Nothing)
    End Sub

    Private Sub mnuCurrencyFuturesWholesale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCurrencyFuturesWholesale.Click
        ShowWholesaleForm(mnuCurrencyFuturesWholesale)
    End Sub

    Private Sub mnuCurrencyFuturesWholesaleDeals_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCurrencyFuturesWholesaleDeals.Click
        ShowCurrencyFuturesDealsForm()
    End Sub

    Private Sub ShowCurrencyFuturesDealsForm()
        If mnuCurrencyFuturesWholesaleDeals.Enabled = False Then
            Exit Sub
        End If
        mnuCurrencyFuturesWholesaleDeals.Enabled = False
        Dim bDealer As Boolean = False
        If Not m_LoginReply Is Nothing Then
            bDealer = m_LoginReply.IsDealer
        End If
        m_CurrencyReportForm = New frmCurrencyFuturesWholesaleReports
        AddHandler m_CurrencyReportForm.CloseForm, AddressOf CloseCurrencyFuturesDealsForm
        m_CurrencyReportForm.SetData(reports)
        m_CurrencyReportForm.MdiParent = Me
        m_CurrencyReportForm.LoadLayoutAndSettings()
        m_CurrencyReportForm.Show()
    End Sub


    Private Sub CloseCurrencyFuturesDealsForm()
        m_CurrencyReportForm = Nothing
        mnuCurrencyFuturesWholesaleDeals.Enabled = True
    End Sub

    Private Sub mnuPlugins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlugins.Click
        'Do nothing
    End Sub

    Private Sub mnuCurrenciesWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCurrenciesWeb.Click
        Dim frm As New frmWeb
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub mnuEquityFutures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEquityFutures.Click
        ShowInstrumentForm(CType(sender, MenuItem), Telnedor.ContractTypes.EquityFutures)
    End Sub

    Private Sub mnuSendMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSendMessage.Click
        Dim form As New frmSendMessage
        AddHandler form.SendMessage, AddressOf Me.SendMessage
        form.MdiParent = Me
        form.Show()
    End Sub

    Private Sub SiloAuctionFilesReceived(ByVal saf As Alvero.YieldX.Data.SiloAuctionFiles)
        m_SiloAuctions = New List(Of Alvero.YieldX.Data.SiloAuction)(saf.SiloAuctions)
        If Not saf.SiloAuctionOrders Is Nothing Then
            m_SiloAuctionOrders = New List(Of Alvero.YieldX.Data.SiloAuctionOrder)(saf.SiloAuctionOrders)
        End If
        If Not m_CurrencyReportForm1 Is Nothing Then
            m_CurrencyReportForm1.SetData(m_SiloAuctions)
        End If
        If Not m_CurrencyReportForm2 Is Nothing Then
            m_CurrencyReportForm2.SetData(m_SiloAuctionOrders)
        End If
    End Sub

    Private Sub ShowSiloAuctions()
        If m_SiloAuctionForm Is Nothing Then
            m_SiloAuctionForm = New frmSiloAuctions
            m_SiloAuctionForm.Init(m_SiloAuctions)
            m_SiloAuctionForm.Show(Me)
        End If
    End Sub

    ''' <summary>Screens › Silo Auctions, Silo Auction Reports and Silo Auction Orders: the auctions and the member's auction orders.</summary>
    Friend WithEvents mnuSiloAuctions As New MenuItem("Silo Auctions")
    Friend WithEvents mnuSiloAuctionReports As New MenuItem("Silo Auction Reports")
    Friend WithEvents mnuSiloAuctionOrders As New MenuItem("Silo Auction Orders")

    Private Sub mnuSiloAuctions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSiloAuctions.Click
        ShowSiloAuctions()
    End Sub

    Private Sub m_SiloAuctionForm_CloseForm() Handles m_SiloAuctionForm.CloseForm
        m_SiloAuctionForm = Nothing
    End Sub

    Private Sub mnuSiloAuctionReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSiloAuctionReports.Click
        If m_CurrencyReportForm1 Is Nothing Then
            m_CurrencyReportForm1 = New frmCurrencyFuturesWholesaleReports1
            AddHandler m_CurrencyReportForm1.CloseForm, Sub() m_CurrencyReportForm1 = Nothing
            m_CurrencyReportForm1.SetData(m_SiloAuctions)
            m_CurrencyReportForm1.MdiParent = Me
            m_CurrencyReportForm1.LoadLayoutAndSettings()
            m_CurrencyReportForm1.Show()
        End If
    End Sub

    Private Sub mnuSiloAuctionOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSiloAuctionOrders.Click
        If m_CurrencyReportForm2 Is Nothing Then
            m_CurrencyReportForm2 = New frmCurrencyFuturesWholesaleReports2
            AddHandler m_CurrencyReportForm2.CloseForm, Sub() m_CurrencyReportForm2 = Nothing
            m_CurrencyReportForm2.SetData(m_SiloAuctionOrders)
            m_CurrencyReportForm2.MdiParent = Me
            m_CurrencyReportForm2.LoadLayoutAndSettings()
            m_CurrencyReportForm2.Show()
        End If
    End Sub

    Private Sub SiloAuctionActionReceived(ByVal saa As Alvero.YieldX.Data.SiloAuctionAction)
        If saa.MyAction = Alvero.YieldX.Data.Action.Create Or _
            saa.MyAction = Alvero.YieldX.Data.Action.Read Or _
            saa.MyAction = Alvero.YieldX.Data.Action.Update Then
            UpdateSiloAuction(saa.AuctionData)

            If Not m_CurrencyReportForm1 Is Nothing Then
                m_CurrencyReportForm1.SetData(saa.AuctionData)
            End If
            If Not m_SiloAuctionForm Is Nothing Then m_SiloAuctionForm.SetData(saa.AuctionData)

        ElseIf saa.MyAction = Alvero.YieldX.Data.Action.Remove Then
            RemoveSiloAuction(saa.AuctionData)
            If Not m_CurrencyReportForm1 Is Nothing Then
                m_CurrencyReportForm1.DeleteData(saa.AuctionData.Id)
            End If
            If Not m_SiloAuctionForm Is Nothing Then m_SiloAuctionForm.DeleteData(saa.AuctionData.Id)
        End If
    End Sub

    Private Sub UpdateSiloAuction(ByVal auction As Alvero.YieldX.Data.SiloAuction)
        For Each sauct As Alvero.YieldX.Data.SiloAuction In m_SiloAuctions
            If sauct.Id = auction.Id Then
                sauct.Update(auction)
                Exit Sub
            End If
        Next
        m_SiloAuctions.Add(auction)
    End Sub

    Private Sub RemoveSiloAuction(ByVal auction As Alvero.YieldX.Data.SiloAuction)
        Dim index As Integer = -1
        Dim found As Boolean = False
        For Each sauct As Alvero.YieldX.Data.SiloAuction In m_SiloAuctions
            index = index + 1
            If sauct.Id = auction.Id Then
                found = True
                Exit For
            End If
        Next
        If found AndAlso index >= 0 Then
            m_SiloAuctions.RemoveAt(index)
        End If
    End Sub

#Region "SiloAuctionOrders"
    Private Sub SiloAuctionOrderActionReceived(ByVal saa As Alvero.YieldX.Data.SiloAuctionOrderAction)
        If saa.MyAction = Alvero.YieldX.Data.Action.Create Or _
            saa.MyAction = Alvero.YieldX.Data.Action.Read Or _
            saa.MyAction = Alvero.YieldX.Data.Action.Update Then
            UpdateSiloAuctionOrder(saa.OrderData)
            If Not m_CurrencyReportForm2 Is Nothing Then
                m_CurrencyReportForm2.SetData(saa.OrderData)
            End If
        ElseIf saa.MyAction = Alvero.YieldX.Data.Action.Remove Then
            RemoveSiloAuctionOrder(saa.OrderData)
            If Not m_CurrencyReportForm2 Is Nothing Then
                m_CurrencyReportForm2.DeleteData(saa.OrderData.OrderSequence)
            End If
        End If
    End Sub

    Private Sub RemoveSiloAuctionOrder(ByVal order As Alvero.YieldX.Data.SiloAuctionOrder)
        Dim index As Integer = -1
        Dim found As Boolean = False
        For Each sauctO_ As Alvero.YieldX.Data.SiloAuctionOrder In m_SiloAuctionOrders
            index = index + 1
            If sauctO_.OrderSequence = order.OrderSequence Then
                found = True
                Exit For
            End If
        Next
        If found AndAlso index >= 0 Then
            m_SiloAuctionOrders.RemoveAt(index)
        End If
    End Sub

    Private Sub UpdateSiloAuctionOrder(ByVal order As SiloAuctionOrder)
        For Each sauct_ As Alvero.YieldX.Data.SiloAuctionOrder In m_SiloAuctionOrders
            If sauct_.OrderSequence = order.OrderSequence Then
                sauct_.Update(order)
                Exit Sub
            End If
        Next
        m_SiloAuctionOrders.Add(order)

    End Sub

#End Region


    Private Sub mnuSpotTrading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpotTrading.Click
        ' Do nothing
    End Sub

    Public Sub PlaceSpotOrder(ByVal msg As Alvero.Safex.API.SpotInsertOrder)
        SendData(GetBufferFromCFB(GetCompressFormatterBuffer(msg), Constants.commsInsertSpotOrder))
    End Sub

#Region "Compressed formatter buffer"
    Private Function GetBufferFromCFB(ByVal buf() As Byte, ByVal xb As Byte) As Byte()
        'Create EOF
        Dim eof() As Char = {"#"c, "E"c, "O"c, "F"c, "#"c}
        Dim ms As New System.IO.MemoryStream
        Dim bw As New BinaryWriter(ms)
        bw.Write(xb)
        bw.Write(buf.Length)
        bw.Write(buf)

        bw.Write(eof)
        Dim result As Byte() = ms.ToArray
        bw.Close()
        bw = Nothing
        Return result
    End Function

    Private Sub mnuSpots_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpots.Click
        ShowInstrumentForm(CType(sender, MenuItem), Telnedor.ContractTypes.Spots)
    End Sub

    Private Sub mnuSpotOrders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpotOrders.Click
        ShowSpotOrdersForm(CType(sender, MenuItem))
    End Sub

    Private Sub mnuSpotDeals_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSpotDeals.Click
        ShowSpotDealsForm(CType(sender, MenuItem))
    End Sub
#End Region

End Class
