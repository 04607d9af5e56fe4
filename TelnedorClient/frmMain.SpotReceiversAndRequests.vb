Imports Ralmedex
Imports Ralmedex.Telnedor
Imports Alvero.Telnedor.Shared
Imports System
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Threading
Imports Bamboo.Prevalence
Imports Bamboo.Prevalence.Collections
Imports System.Windows.Forms
Imports Alvero.Safex.API
Imports Alvero.Compression

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm


#Region "Declarations"


#End Region


#Region " Safex Spot File Handling "
    Private Sub SpotActiveOrderAction(ByVal list As SiloCertificateActiveSpotOrdersList)
        Dim member As String = ""
        For Each order As SiloCertificateActiveSpotOrder In list
            member = order.Principal
            If (list.Action = FileActions.Add Or list.Action = FileActions.Update Or list.Action = FileActions.Refresh) Then
                If (spotActiveOrders.ContainsKey(order.SequenceNumber)) Then
                    spotActiveOrders.Item(order.SequenceNumber) = order
                Else
                    spotActiveOrders.Add(order.SequenceNumber, order)
                End If
                If (Not m_SpotActiveOrders Is Nothing) Then
                    m_SpotActiveOrders.SetData(order, False)
                End If
            ElseIf (list.Action = FileActions.Remove) Then
                If (spotActiveOrders.ContainsKey(order.SequenceNumber)) Then
                    spotActiveOrders.Remove(order.SequenceNumber)
                End If
                If (Not m_SpotActiveOrders Is Nothing) Then
                    m_SpotActiveOrders.DeleteData(order.SequenceNumber)
                End If
            End If
        Next
    End Sub

    Private Sub SpotContractAction(ByVal list As SiloCertificateSpotContractsList)
        For Each contract As SiloCertificateSpotContract In list
            If (list.Action = FileActions.Add Or list.Action = FileActions.Update Or list.Action = FileActions.Refresh) Then
                If (spotContracts.ContainsKey(contract.SequenceNumber)) Then
                    spotContracts.Item(contract.SequenceNumber) = contract
                Else
                    spotContracts.Add(contract.SequenceNumber, contract)
                End If
            ElseIf (list.Action = FileActions.Remove) Then
                If (spotContracts.ContainsKey(contract.SequenceNumber)) Then
                    spotContracts.Remove(contract.SequenceNumber)
                End If
            End If
        Next
    End Sub

    Private Sub SpotDealAction(ByVal list As SiloCertificateSpotDealsList)
        Dim member As String = ""
        For Each deal As SiloCertificateSpotDeal In list
            member = deal.Principal
            If (list.Action = FileActions.Add Or list.Action = FileActions.Update Or list.Action = FileActions.Refresh) Then
                If (spotDeals.ContainsKey(deal.SequenceNumber)) Then
                    spotDeals.Item(deal.SequenceNumber) = deal
                Else
                    spotDeals.Add(deal.SequenceNumber, deal)
                End If
                If (Not m_SpotDeals Is Nothing) Then
                    m_SpotDeals.SetData(deal)
                End If
            ElseIf (list.Action = FileActions.Remove) Then
                If (spotDeals.ContainsKey(deal.SequenceNumber)) Then
                    spotDeals.Remove(deal.SequenceNumber)
                End If
            End If
        Next
        ' SetData only adds and updates rows, so after a removal the window is emptied and filled
        ' again from the deals that remain.
        If (list.Action = FileActions.Remove And Not m_SpotDeals Is Nothing) Then
            m_SpotDeals.DeleteAllPositions()
            m_SpotDeals.SetData(Me.spotDeals)
        End If
    End Sub

    Private Sub SpotFileMessageReceived(ByVal msg As Alvero.Safex.API.SpotFileMessage)
        spotFiles = msg
        'update the countries on file
        Me.countries.Clear()
        For Each ctry As Country In spotFiles.Countries
            Me.countries.Add(ctry.SequenceNumber, ctry)
        Next
        Me.siloOwners.Clear()
        For Each owner As SiloOwner In spotFiles.Owners
            Me.siloOwners.Add(owner.SequenceNumber, owner)
        Next
        Me.siloLocations.Clear()
        For Each location As SiloLocation In spotFiles.Locations
            Me.siloLocations.Add(location.SequenceNumber, location)
        Next
        Me.siloOrigins.Clear()
        For Each origin As SiloCertificateOrigin In spotFiles.Origins
            Me.siloOrigins.Add(origin.SequenceNumber, origin)
        Next
        Me.siloGrades.Clear()
        For Each grade As SiloCertificateGrade In spotFiles.Grades
            Me.siloGrades.Add(grade.SequenceNumber, grade)
        Next
        Me.spotActiveOrders.Clear()
        For Each aorder As SiloCertificateActiveSpotOrder In spotFiles.ActiveSpotOrders
            Me.spotActiveOrders.Add(aorder.SequenceNumber, aorder)
        Next
        If (Not Me.m_SpotActiveOrders Is Nothing) Then
            Me.m_SpotActiveOrders.SetData(Me.spotActiveOrders)
        End If
        Me.spotDeals.Clear()
        For Each sdeal As SiloCertificateSpotDeal In spotFiles.SpotDeals
            Me.spotDeals.Add(sdeal.SequenceNumber, sdeal)
        Next
        If (Not Me.m_SpotDeals Is Nothing) Then
            Me.m_SpotDeals.SetData(Me.spotDeals)
        End If
        Me.spotContracts.Clear()
        For Each sCert As SiloCertificateSpotContract In spotFiles.SpotContracts
            Me.spotContracts.Add(sCert.SequenceNumber, sCert)
        Next
        Me.spotSiloCertificates.Clear()
        For Each sCert2 As SiloCertificate In spotFiles.SiloCertificates
            Me.spotSiloCertificates.Add(sCert2.SequenceNumber, sCert2)
        Next
    End Sub
#End Region

#Region "Msg Formatter"
    Private Function GetTelnedorTypes() As Type()
        Dim types As Generic.List(Of Type) = New Generic.List(Of Type)
        types.Add(GetType(Telnedor.PlaceOrderNew))
        types.Add(GetType(Telnedor.CancelOrder))
        types.Add(GetType(Telnedor.RequestSafexFiles))
        types.Add(GetType(Telnedor.AddDeals))
        types.Add(GetType(Telnedor.UnmatchedDeal))
        types.Add(GetType(Telnedor.AssignDeal))
        types.Add(GetType(Telnedor.AddDealsAccount))
        types.Add(GetType(Telnedor.RequestDeals))
        types.Add(GetType(Telnedor.RefreshFileMessage))
        types.Add(GetType(Alvero.YieldX.Data.RequestSiloFiles))
        types.Add(GetType(Telnedor.Deal))
        types.Add(GetType(Telnedor.FailedOrder))
        types.Add(GetType(Telnedor.DepthNew))
        types.Add(GetType(Telnedor.Position))
        types.Add(GetType(Telnedor.Order))
        types.Add(GetType(Telnedor.Member))
        types.Add(GetType(Telnedor.Contract))
        types.Add(GetType(Telnedor.MarkToMarket))
        types.Add(GetType(Telnedor.SafexConnectedMessage))
        types.Add(GetType(Telnedor.SafexFileMessage))
        types.Add(GetType(Telnedor.InfoMessage))
        types.Add(GetType(Telnedor.DealAction))
        types.Add(GetType(Telnedor.OrderAction))
        types.Add(GetType(Telnedor.PositionAction))
        types.Add(GetType(Telnedor.Trade))
        types.Add(GetType(Telnedor.TradeList))
        types.Add(GetType(Telnedor.DepthList))
        types.Add(GetType(Telnedor.MarketSatus))
        types.Add(GetType(Telnedor.DealFileMessage))
        types.Add(GetType(Telnedor.RefreshFileMessage))
        types.Add(GetType(PriceUpdate))
        types.Add(GetType(PriceUpdates))
        types.Add(GetType(Prices))
        types.Add(GetType(SafexInstrument))
        types.Add(GetType(SpotFileMessage))
        types.Add(GetType(SiloCertificate))
        types.Add(GetType(SiloCertificateActiveSpotOrder))
        types.Add(GetType(SiloCertificateCompletedSpotOrder))
        types.Add(GetType(SiloCertificateGrade))
        types.Add(GetType(SiloCertificateOrigin))
        types.Add(GetType(SiloCertificatePosition))
        types.Add(GetType(SiloCertificateSplit))
        types.Add(GetType(SiloCertificateSpotContract))
        types.Add(GetType(SiloCertificateSpotDeal))
        types.Add(GetType(SiloCertificateSpotUnmatchedDeal))
        types.Add(GetType(SiloLocation))
        types.Add(GetType(SiloOwner))
        types.Add(GetType(Country))
        types.Add(GetType(PostDeliveryRunDeal))
        types.Add(GetType(SiloCertificateActiveSpotOrdersList))
        types.Add(GetType(SiloCertificatePositionsList))
        types.Add(GetType(SiloCertificateSpotDealsList))
        types.Add(GetType(SiloCertificateCompletedSpotOrdersList))
        types.Add(GetType(SiloCertificateSpotContractsList))
        types.Add(GetType(SiloCertificateSpotUnmatchedDealsList))
        Return types.ToArray
    End Function

    Private Function GetCompressFormatterBuffer(ByVal data As Object) As Byte()
        If (formatter Is Nothing) Then
            formatter = New Alvero.Messaging.Compression.CompressFormatter(New System.Messaging.XmlMessageFormatter(GetTelnedorTypes()))
        End If
        Dim strm As IO.MemoryStream
        Dim msg As New Messaging.Message
        formatter.Write(msg, data)
        strm = msg.BodyStream
        Dim buff() As Byte = strm.ToArray
        Return buff
    End Function

    Private Function GetMessageFormatterBuffer(ByVal data() As Byte) As Object
        If (formatter Is Nothing) Then
            formatter = New Alvero.Messaging.Compression.CompressFormatter(New System.Messaging.XmlMessageFormatter(GetTelnedorTypes()))
        End If
        Dim msg As New Messaging.Message
        msg.BodyStream = New IO.MemoryStream(data)
        msg.BodyType = 0
        Return formatter.Read(msg)
    End Function
#End Region

#Region "Broadcaster Recievers"


    Public Sub EventReceived(ByVal id As Alvero.Telnedor.Shared.EventID)
        Alvero.Telnedor.Shared.BroadcastEvent.SendMsg(Nothing, id)

    End Sub

    Private Sub AddNews(ByVal news As Alvero.NewsData.ObjectModel.News)
        Me._news.Add(news)
    End Sub

    Private Sub AddInstrument(ByVal instr As Alvero.InstrumentData.ObjectModel.Instrument)
        If (Me._instruments.Contains(instr.ID)) Then
            Me._instruments(instr.ID) = instr
        Else
            Me._instruments.Add(instr)
        End If
    End Sub

    Private Sub BroadcastMessage(ByVal msg As Alvero.Broadcast.IBroadcast)
        Alvero.Broadcast.Broadcaster.SendMsg(msg)
    End Sub

    Private Sub WriteDealsSavesToFile(ByVal dls As DealSaves)
        Dim sVtext As New Guid
        sVtext = Guid.NewGuid

        If (Not Directory.Exists("c:\Deals")) Then
            Directory.CreateDirectory("c:\Deals")
        End If
        Dim sw As StreamWriter
        sw = File.AppendText("c:\Deals\" + sVtext.ToString + ".txt")
        For Each dl As DealSave In dls
            sw.WriteLine(dl.Member + "," + dl.Contract + "," + dl.Year.ToString + "/" + dl.Month.ToString + "/" + dl.Day.ToString + "," + dl.Qty.ToString + "," + dl.Price.ToString)
        Next
        sw.Close()
    End Sub

    Private Sub WriteDealsToFile(ByVal dls As Deals)
        Dim res As DialogResult = SaveFileDialog1.ShowDialog(Me)
        If (res = Windows.Forms.DialogResult.OK) Then
            Try
                Dim sw As StreamWriter = New StreamWriter(SaveFileDialog1.OpenFile)
                Dim FName As String = SaveFileDialog1.FileName
                sw.WriteLine("Date,Contract,BS,Qty,Price,ExchangeRef,Member,Dealer,Principle,SubAcc,RefCode")
                For Each dl As Deal In dls
                    sw.WriteLine(dl.Time.ToString + "," + dl.Contract + "," + dl.BuySell + "," + dl.Qty.ToString + "," + dl.Price.ToString + "," + dl.ExchangeRef + "," + dl.Member + "," + dl.Dealer + "," + dl.Principle + "," + dl.SubAcc + "," + dl.ReferenceCode)
                Next
                sw.Close()
                MessageBox.Show(Me, "Deals file has been saved to " + FName, "Deals Saved", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Catch ex As Exception
                MessageBox.Show(Me, "Error in saving deals file to disk : " + ex.ToString, "Deal file save error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub UserDisconnected(ByVal username As String, ByVal cid As Integer)
        For Each User As Telnedor.User In m_Users
            If User.ConnectionID = cid Then
                User.ConnectionID = 0
                User.IsLoggedOn = False
                Me.UserDisconnectedForm(cid)
                Exit For
            End If
        Next
    End Sub

    Private Sub UserConnected(ByVal username As String, ByVal cid As Integer, ByVal hour As Integer, ByVal min As Integer)
        For Each User As Telnedor.User In m_Users

            If User.UserName = username Then
                User.ConnectionID = cid
                User.IsLoggedOn = True
                User.LastLogonDateTime = New DateTime(Date.Today.Year, Date.Today.Month, Date.Today.Day, hour, min, 0)
                Me.UserConnectedForm(User, cid, User.LastLogonDateTime.ToLongTimeString)
                Exit For
            End If
        Next
    End Sub

    Private Sub UserConnectedForm(ByVal user As Telnedor.User, ByVal ConnectionID As Int32, ByVal time As String)
        If (Not m_ClientConn Is Nothing) Then
            m_ClientConn.UserConnect(user.UserName, time, user.SoftwareVersion, ConnectionID)
        End If
    End Sub

    Private Sub UserDisconnectedForm(ByVal ConnectionID As Int32)
        If (Not m_ClientConn Is Nothing) Then
            m_ClientConn.UserDisConnect(ConnectionID)
        End If
    End Sub

#End Region

    Private Function GetObjectFromStream(ByVal xb() As Byte) As Object
        Dim strm As Stream
        Try
            strm = New MemoryStream(xb)
            Dim formatter As New BinaryFormatter()
            formatter.TypeFormat = System.Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
            formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            Dim obj As Object = formatter.Deserialize(strm)
            Return obj
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function GetObjectFromStreamXML(ByVal xb() As Byte) As Object
        Dim strm As MemoryStream
        strm = New MemoryStream(xb)
        Dim formatter As New SoapFormatter()
        formatter.TypeFormat = System.Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        Dim obj As Object = formatter.Deserialize(strm)
        Return obj
    End Function

#Region "Timer KeepAlive"
    Public Sub StopKeepAliveTimer()
        If (Not m_KeepAliveTimerState.tmr Is Nothing) Then
            m_KeepAliveTimerState.tmr.Dispose()
            m_KeepAliveTimerState.tmr = Nothing
        End If
    End Sub

    Private Sub StartKeepAliveTimer()
        ' Create the delegate that invokes methods for the timer.
        Dim timerDelegate As New TimerCallback(AddressOf TimerKeepAlive)
        Dim tmr As New Threading.Timer(timerDelegate, Nothing, New TimeSpan(0, 0, 30), New TimeSpan(0, 0, 30))
        ' Assign the timer to the object variable.
        m_KeepAliveTimerState.tmr = tmr
    End Sub

    Private Sub TimerKeepAlive(ByVal state As [Object])
        SendKeepAlive()
    End Sub
#End Region

#Region "Send To Server"
    Public Sub NewOrder(ByVal pOrder As Telnedor.PlaceOrder)
        Dim buff() As Byte = GetNewOrderBuffer(pOrder)
        SendData(buff)

    End Sub

    Public Sub NewBasketOrder(ByVal list As ArrayList)
        For Each pOrder As Telnedor.PlaceOrder In list
            NewOrder(pOrder)
        Next
    End Sub

    Public Sub NewStoplossOrder(ByVal pOrder As Telnedor.StoplossOrder)
        Dim buff() As Byte = GetNewStoplossOrderBuffer(pOrder)
        SendData(buff)
    End Sub

    Public Sub NewLimitOrder(ByVal pOrder As Telnedor.LimitOrder)
        Dim buff() As Byte = GetNewLimitOrderBuffer(pOrder)
        SendData(buff)
    End Sub

    Public Sub OKOrder(ByVal pOrder As Telnedor.PlaceOrder)
        Dim buff() As Byte = GetOKOrderBuffer(pOrder)
        SendData(buff)
    End Sub

    Public Sub SendExcerciseOption(ByVal pPosition As Position)
        Dim buff() As Byte = GetExcerciseOptionBuffer(pPosition)
        SendData(buff)
    End Sub

    Public Sub SendAssignSplitDeal(ByVal ad As AssignDeal)
        Dim buff() As Byte = GetAssignSplitDealBuffer(ad)
        SendData(buff)
    End Sub

    Public Sub SendRequestReport(ByVal params As ReportParams)
        Dim buff() As Byte = GetRequestReportBuffer(params)
        SendData(buff)
    End Sub

    Public Sub Login(ByVal pUserName As String, ByVal pPassword As String, ByVal pVersion As String)
        Dim buff() As Byte = GetLoginBuffer(pUserName, pPassword, pVersion)
        SendData(buff)
    End Sub

    Public Sub SuspendOrder(ByVal pSeq As Integer)
        Dim buff() As Byte = GetSuspendOrderBuffer(pSeq)
        SendData(buff)
    End Sub

    Public Sub SuspendStoplossOrder(ByVal pRefCode As String)
        If (Not m_Connected) Then
            Me.ShowNotConnectedMsg()
            Exit Sub
        End If
        Dim buff() As Byte = GetSuspendStoplossOrderBuffer(pRefCode)
        SendData(buff)

    End Sub

    Public Sub SuspendLimitOrder(ByVal pRefCode As String)
        If (Not m_Connected) Then
            Me.ShowNotConnectedMsg()
            Exit Sub
        End If
        Dim buff() As Byte = GetSuspendLimitOrderBuffer(pRefCode)
        SendData(buff)

    End Sub

    Public Sub DeleteClient(ByVal pSAFEX As String)
        Dim buff() As Byte = GetDeleteClientBuffer(pSAFEX)
        SendData(buff)
    End Sub

    Public Sub SendKeepAlive()
        Dim buff() As Byte = GetKeepAliveBuffer()
        SendData(buff)
    End Sub

    Public Sub SendChatMessage(ByVal chat As ChatMessage)
        Dim buff() As Byte = GetChatBuffer(chat)
        SendData(buff)
    End Sub

    Public Sub AddDealsForSAFEX(ByVal pSAFEX As String)
        Dim buff() As Byte = GetAddDealsBuffer(pSAFEX)
        SendData(buff)
    End Sub

    Public Sub AddDealsSelected(ByVal pDeals As ArrayList)
        Dim buff() As Byte = GetAddDealsSelectedBuffer(pDeals)
        SendData(buff)
    End Sub

    Private Function CompressBuffer(ByVal xbuffer() As Byte, ByVal xb As Byte) As Byte()
        Dim bwriter As BinaryWriter
        Dim BOF() As Char = New Char() {"#", "B", "O", "F", "#"}
        Dim EOF() As Char = New Char() {"#", "E", "O", "F", "#"}
        Dim xLen As Integer = xbuffer.Length
        xbuffer = QuickCompression.Compress(xbuffer)
        Dim buffer(xbuffer.Length + 9) As Byte
        bwriter = New BinaryWriter(New MemoryStream(buffer))
        bwriter.Write(xb)
        bwriter.Write(xbuffer.Length)
        bwriter.Write(xbuffer)
        bwriter.Write(EOF)
        bwriter.Close()
        Return buffer
    End Function


    Private Function GetSaveUserBuffer(ByVal usr As Telnedor.User) As Byte()
        Dim strm As New MemoryStream
        Dim formatter As New BinaryFormatter()
        formatter.TypeFormat = System.Runtime.Serialization.Formatters.FormatterTypeStyle.TypesWhenNeeded
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        formatter.Serialize(strm, usr)
        Dim xb() As Byte = strm.GetBuffer
        ReDim Preserve xb(0 To strm.Position - 1)
        xb = CompressBuffer(xb, Constants.commsUserSave)
        Return xb

    End Function

    Private Function GetDeleteUserBuffer(ByVal usr As Telnedor.User) As Byte()
        Return GetObjectBuffer(usr, Constants.commsUserDelete)
    End Function

    Private Function GetDeleteDealerBuffer(ByVal dlr As Telnedor.TelnedorDealer) As Byte()
        Return GetObjectBuffer(dlr, Constants.commsDealerDelete)
    End Function

    Private Function GetSaveDealerBuffer(ByVal dlr As Telnedor.TelnedorDealer) As Byte()
        Return GetObjectBuffer(dlr, Constants.commsDealerSave)
    End Function

    Private Function GetDeleteClientBuffer(ByVal pSAFEX As String) As Byte()
        Dim buffer(999) As Byte
        Dim len As Integer
        Dim bwriter As BinaryWriter
        Dim xc As Byte

        bwriter = New BinaryWriter(New MemoryStream(buffer))
        xc = 82
        bwriter.Write(pSAFEX)
        len = bwriter.BaseStream.Position - 1
        bwriter.Close()
        ReDim Preserve buffer(0 To len)
        Return CompressBuffer(buffer, xc)

    End Function

    Private Function GetKeepAliveBuffer() As Byte()
        Dim buffer(999) As Byte
        Dim len As Integer
        Dim bwriter As BinaryWriter
        Dim xc As Byte

        bwriter = New BinaryWriter(New MemoryStream(buffer))
        xc = 100
        len = bwriter.BaseStream.Position - 1
        bwriter.Close()
        ReDim Preserve buffer(0 To len)
        Return CompressBuffer(buffer, xc)
    End Function

    Private Function GetChatBuffer(ByVal pChat As ChatMessage) As Byte()
        Return GetObjectBuffer(pChat, Constants.commsChat)
    End Function

    Private Function GetRequesReportBuffer(ByVal params As ReportParams) As Byte()
        Return GetObjectBuffer(params, Constants.commsRequestReport)
    End Function
    Private Function GetChangePasswordBuffer(ByVal pass As Telnedor.Password) As Byte()
        Return GetObjectBuffer(pass, Constants.commsChangePassword)
    End Function


    Private Function GetImportBalancesBuffer(ByVal bals As Balances) As Byte()
        Return GetObjectBuffer(bals, Constants.commsImportBalances)
    End Function

    Private Function GetResetUserPasswordBuffer(ByVal pass As Telnedor.Password) As Byte()
        Return GetObjectBuffer(pass, Constants.commsResetUserPassword)
    End Function
    Private Function GetResetDealerPasswordBuffer(ByVal pass As Telnedor.Password) As Byte()
        Return GetObjectBuffer(pass, Constants.commsResetDealerPassword)
    End Function
    Private Function GetAssignDealMemberBuffer(ByVal ad As AssignDealMember) As Byte()
        Return GetObjectBuffer(ad, Constants.commsAssignDealMember)
    End Function

#End Region

End Class
