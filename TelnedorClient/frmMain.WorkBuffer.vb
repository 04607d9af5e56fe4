#Region " Imports "

Imports System.Net.Sockets
Imports System.IO
Imports System.Runtime.InteropServices

Imports Infragistics.Win.UltraWinGrid

Imports Alvero.Telnedor.Shared
Imports Alvero.Telnedor.Controls
Imports Ralmedex.Telnedor
Imports Ralmedex.Bases
Imports System.Web.Services
Imports System.Runtime.Remoting.Messaging
Imports System.Security.Cryptography
Imports Alvero.Plugins.Interfaces

Imports Ralmedex.PreviousPrice

Imports Ralmedex.Common
Imports System.Messaging
Imports System.Web.Mail

Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Alvero.YieldX
Imports Alvero.YieldX.Data
Imports TradingApplication.Common

Imports Alvero.Compression
Imports Alvero.Messaging.Compression


#End Region

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)>
    Private Sub WorkBuffer(ByVal pBuffer() As Byte, ByVal nr As Byte)
        Dim sw As New BinaryReader(New MemoryStream(pBuffer))
        Dim t As DateTime
        Dim x As Byte
        Dim y As Integer
        Dim d1 As DateTime


        d1 = DateTime.Now
        x = nr
        y = pBuffer.Length

#If Not DEBUG Then
        Try

#End If

        Select Case x
            Case TelnedorMessage.LoginDeniedByTelnedorMessageType, TelnedorMessage.LoginDeniedTelnedorMessageType
                LoginDenied()

            '----------------------------------------------------------
            'LOGIN MESSAGES
            '----------------------------------------------------------
            Case TelnedorMessage.LoginReplyNewTelnedorMessageType

                Dim objBuffer() As Byte
                Dim LoginReplyMsg As LoginReplyNew
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                LoginReplyMsg = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.LoginReplyNew)
                Me.BeginInvoke(New LoginReplyInvoker(AddressOf LoginReply), New Object() {LoginReplyMsg})

            Case TelnedorMessage.LoginReplyOldTelnedorMessageType
                Dim ReplyBuffer() As Byte
                Dim LoginReplyMsg As LoginReply
                ReplyBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                LoginReplyMsg = CType(GetObjectFromStream(ReplyBuffer), Ralmedex.Telnedor.LoginReply)
                Me.BeginInvoke(New LoginReplyOldInvoker(AddressOf LoginReplyOld), New Object() {LoginReplyMsg})


            '----------------------------------------------------------
            'Order \ Deal \ Position MESSAGES
            '----------------------------------------------------------
            'OrderAction Message
            Case TelnedorMessage.OrderActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim OrderActionMessage As OrderAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                OrderActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.OrderAction)
                Me.BeginInvoke(New OrderActionInvoker(AddressOf OrderActionReceived), New Object() {OrderActionMessage})

            'DealAction Message
            Case Ralmedex.Telnedor.TelnedorMessage.DealActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim DealActionMessage As Ralmedex.Telnedor.DealAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                DealActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.DealAction)
                Me.BeginInvoke(New DealActionInvoker(AddressOf DealActionReceived), New Object() {DealActionMessage})

            'UnmatchedDealAction Message
            Case Ralmedex.Telnedor.TelnedorMessage.UnmatchedDealActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim UnmatchedDealActionMessage As Ralmedex.Telnedor.UnmatchedDealAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                UnmatchedDealActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.UnmatchedDealAction)
                Me.BeginInvoke(New UnmatchedDealActionInvoker(AddressOf UnmatchedDealActionReceived), New Object() {UnmatchedDealActionMessage})

            'UnmatchedDealFile Message
            Case Ralmedex.Telnedor.TelnedorMessage.UnmatchedDealFileTelnedorMessageType
                Dim objBuffer() As Byte
                Dim UnmatchedDealsMessage As Hashtable
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                UnmatchedDealsMessage = CType(GetObjectFromStream(objBuffer), Hashtable)
                Me.BeginInvoke(New UnmatchedDealFileInvoker(AddressOf UnmatchedDealsReceived), New Object() {UnmatchedDealsMessage})

            'Position Message
            Case Ralmedex.Telnedor.TelnedorMessage.PositionActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim PositionActionMessage As Ralmedex.Telnedor.PositionAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                PositionActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.PositionAction)
                Me.BeginInvoke(New PositionInvoker(AddressOf PositionReceived), New Object() {PositionActionMessage.PositionData})


            '----------------------------------------------------------
            'Management Messges
            '\\Users\Dealers\Passwords
            '----------------------------------------------------------
            ''Update Users\Update User
            Case TelnedorMessage.UpdateUsersTelnedorMessageType
                Dim objBuffer() As Byte
                Dim UpdateUsersMessage As Ralmedex.Telnedor.Users
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                UpdateUsersMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Users)
                Me.BeginInvoke(New UsersInvoker(AddressOf UpdateUsersReceived), New Object() {UpdateUsersMessage})

            Case TelnedorMessage.UpdateUserTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.User
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.User)
                Me.BeginInvoke(New UserInvoker(AddressOf UserReceived), New Object() {ActionMessage})

            ''Update Dealers\Update Dealer
            Case TelnedorMessage.UpdateDealersTelnedorMessageType
                Dim objBuffer() As Byte
                Dim UpdateDealersMessage As Ralmedex.Telnedor.TelnedorDealers
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                UpdateDealersMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.TelnedorDealers)
                Me.BeginInvoke(New DealersInvoker(AddressOf UpdateDealersReceived), New Object() {UpdateDealersMessage})

            Case TelnedorMessage.UpdateDealerTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.TelnedorDealer
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.TelnedorDealer)
                Me.BeginInvoke(New DealerInvoker(AddressOf DealerReceived), New Object() {ActionMessage})

            ''ChangePassword
            Case TelnedorMessage.ChangePasswordTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Password
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Password)
                Me.BeginInvoke(New ChangePasswordInvoker(AddressOf ChangePasswordReceived), New Object() {ActionMessage})

            ''Password
            Case TelnedorMessage.PasswordTelnedorMessageType
                Dim objBuffer() As Byte

                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))

            Case TelnedorMessage.AddDealsTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.AddDeals
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.AddDeals)
                Me.BeginInvoke(New AddDealsInvoker(AddressOf AddDealsReceived), New Object() {ActionMessage})

            Case TelnedorMessage.ContractsTelnedorMessageType
                Dim ListOFContracts As Ralmedex.Telnedor.Contracts
                ListOFContracts = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Contracts)
                m_Contracts = ListOFContracts
                _ContractKeys.Clear()
                For Each contract As Ralmedex.Telnedor.Contract In ListOFContracts
                    _ContractKeys.Add(CInt(contract.DivContracts), contract.ContractName)
                Next
                BufferFactory.SetContractKeys(_ContractKeys)

            Case TelnedorMessage.GraphTelnedorMessageType
                Dim Graph As Ralmedex.Telnedor.Graph
                Graph = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Graph)
                Me.BeginInvoke(New GraphInvoker(AddressOf GraphReceived), New Object() {Graph})

            Case TelnedorMessage.GraphsSelectionTelnedorMessageType
                Dim Graphs As Ralmedex.Telnedor.Graphs
                Graphs = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Graphs)
                Me.BeginInvoke(New GraphsInvoker(AddressOf GraphSelectionReceived), New Object() {Graphs})

            Case TelnedorMessage.MarkToMarketsTelnedorMessageType
                m_MarkToMarkets = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.MarkToMarkets)

                For Each MarkToMarket As MarkToMarket In m_MarkToMarkets
                    UpdateContractMTM(MarkToMarket)
                    Me.BeginInvoke(New MarkToMarketInvoker(AddressOf MarkToMarketReceived), New Object() {MarkToMarket})
                Next


            Case TelnedorMessage.ContractsCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ListOFContracts As Ralmedex.Telnedor.Contracts
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ListOFContracts = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Contracts)
                m_Contracts = ListOFContracts
                Try
                    _ContractKeys.Clear()
                    For Each contract As Ralmedex.Telnedor.Contract In ListOFContracts
                        _ContractKeys.Add(CInt(contract.DivContracts), contract.ContractName)
                    Next
                    BufferFactory.SetContractKeys(_ContractKeys)
                Catch ex As Exception
                    ClientError("WorkBuffer: " + nr.ToString + " " + y.ToString + vbNewLine + ex.ToString)
                End Try

            Case TelnedorMessage.ContractsCompressedDeltaTelnedorMessageType
                BufferFactory.GetObject(sw.ReadBytes(y), nr)

            Case TelnedorMessage.DepthsTelnedorMessageType
                Dim DepthsMessage As Ralmedex.Telnedor.Depths
                DepthsMessage = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Depths)

                If m_InInit Then
                    For Each Depth As Depth In DepthsMessage
                        If m_Depths.Contains(Depth.Contract) Then
                            m_Depths(Depth.Contract) = Depth
                        Else
                            m_Depths.Add(Depth)
                        End If
                    Next
                    Me.BeginInvoke(New EmptyInvoker(AddressOf SendDepth))
                Else
                    Dim DepthMessage As Depth
                    For Each DepthMessage In DepthsMessage
                        UpdateContractDepth(DepthMessage)
                        Me.BeginInvoke(New DepthInvoker(AddressOf DepthReceived), New Object() {DepthMessage})
                    Next
                End If

            Case TelnedorMessage.DepthTelnedorMessageType
                Dim DepthMessage As Depth
                DepthMessage = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Depth)
                If m_InInit Then
                    If m_Depths.Contains(DepthMessage.Contract) Then
                        m_Depths(DepthMessage.Contract) = DepthMessage
                    Else
                        m_Depths.Add(DepthMessage)
                    End If

                Else

                    UpdateContractDepth(DepthMessage)
                    Me.BeginInvoke(New DepthInvoker(AddressOf DepthReceived), New Object() {DepthMessage})
                End If
            Case TelnedorMessage.ContractTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Contract
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Contract)
                Me.BeginInvoke(New ContractInvoker(AddressOf ContractReceived), New Object() {ActionMessage})

            Case TelnedorMessage.LoginDeniedByElcomMessageType
                LoginDenied()

            Case TelnedorMessage.DepthsCompressedTelnedorMessageType, TelnedorMessage.DepthsCompressedDeltaTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))

                Do While objBufferReader.BaseStream.Position <> objBufferReader.BaseStream.Length
                    Dim DepthMessage As New Depth

                    With DepthMessage
                        .SAFEXName = objBufferReader.ReadString
                        .NoOfBids = objBufferReader.ReadByte
                        .NoOfOffers = objBufferReader.ReadByte
                        .Contract = objBufferReader.ReadString
                        .ContractType = CType(objBufferReader.ReadByte, Ralmedex.Telnedor.ContractTypes)
                        For i As Integer = 0 To .NoOfBids - 1
                            .BidPrinciples.Add(objBufferReader.ReadString)
                            .BidQtys.Add(objBufferReader.ReadInt16)
                            .BidPrices.Add(objBufferReader.ReadSingle)
                        Next
                        For i As Integer = 0 To .NoOfOffers - 1
                            .OfferPrinciples.Add(objBufferReader.ReadString)
                            .OfferQtys.Add(objBufferReader.ReadInt16)
                            .OfferPrices.Add(objBufferReader.ReadSingle)
                        Next
                        .Bid = objBufferReader.ReadSingle
                        .BidQty = objBufferReader.ReadInt16
                        .Offer = objBufferReader.ReadSingle
                        .OfferQty = objBufferReader.ReadInt16
                        .Last = objBufferReader.ReadSingle
                        .LastTime = objBufferReader.ReadString
                        .High = objBufferReader.ReadSingle
                        .Low = objBufferReader.ReadSingle
                        .Volume = objBufferReader.ReadInt32
                        .Change = objBufferReader.ReadSingle
                        .Volatility = objBufferReader.ReadSingle
                        .Mid = objBufferReader.ReadSingle
                        .DecimalPlaces = objBufferReader.ReadInt16

                    End With

                    If m_InInit Then
                        If m_Depths.Contains(DepthMessage.Contract) Then
                            m_Depths(DepthMessage.Contract) = DepthMessage
                        Else
                            m_Depths.Add(DepthMessage)
                        End If
                    Else
                        UpdateContractDepth(DepthMessage)
                        Me.BeginInvoke(New DepthInvoker(AddressOf DepthReceived), New Object() {DepthMessage})
                    End If
                Loop
                objBufferReader.Close()


            Case TelnedorMessage.CurrencyFutureQuoteCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim CurrencyFutureQuote As CurrencyFutureQuote
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                CurrencyFutureQuote = New CurrencyFutureQuote
                CurrencyFutureQuote.Decode(objBuffer)
                Me.BeginInvoke(New QuoteInvoker(AddressOf QuoteReceived), New Object() {CurrencyFutureQuote})


            Case TelnedorMessage.CurrencyFutureQuotesCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))

                Dim thisQuotes As New CurrencyFutureQuotes
                thisQuotes.Decode(objBuffer)
                quotes = thisQuotes.Quotes
                Me.BeginInvoke(New QuotesInvoker(AddressOf QuotesReceived), New Object() {thisQuotes})


            Case TelnedorMessage.ExecutionReportCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ExecutionReport As ExecutionReport
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ExecutionReport = New ExecutionReport
                ExecutionReport.Decode(objBuffer)
                Me.BeginInvoke(New ReportInvoker(AddressOf ReportReceived), New Object() {ExecutionReport})


            Case TelnedorMessage.ExecutionReportsCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim execReports As ExecutionReports
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                execReports = New ExecutionReports
                execReports.Decode(objBuffer)
                reports.Clear()
                If Not execReports.Reports Is Nothing Then
                    reports = execReports.Reports
                    Me.BeginInvoke(New ReportsInvoker(AddressOf ReportsReceived), New Object() {execReports})
                End If

            Case TelnedorMessage.OrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Order
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Order)
                Me.BeginInvoke(New OrderInvoker(AddressOf OrderReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DealCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Deal
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Deal)
                Me.BeginInvoke(New DealInvoker(AddressOf DealReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DealsCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Deals
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Deals)
                Me.BeginInvoke(New DealsInvoker(AddressOf ReportDealsReceived), New Object() {ActionMessage})

            Case TelnedorMessage.AssignDealCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.AssignDeal
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.AssignDeal)
                Me.BeginInvoke(New SplitDealInvoker(AddressOf SplitDealReceived), New Object() {ActionMessage})

            Case TelnedorMessage.PositionCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Position
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Position)
                Me.BeginInvoke(New PositionInvoker(AddressOf PositionReceived), New Object() {ActionMessage})

            Case TelnedorMessage.YesterdayPositionCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Position
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Position)
                Me.BeginInvoke(New PositionInvoker(AddressOf YesterdaysPositionReceived), New Object() {ActionMessage})

            Case TelnedorMessage.StoplossOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.StoplossOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.StoplossOrder)
                Me.BeginInvoke(New StoplossOrderInvoker(AddressOf StoplossOrderReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SuspendStoplossOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                Me.BeginInvoke(New SuspendStoplossOrderInvoker(AddressOf SuspendStoplossOrderReceived), New Object() {objBufferReader.ReadString, objBufferReader.ReadString})

            Case TelnedorMessage.LimitOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.LimitOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.LimitOrder)
                Me.BeginInvoke(New LimitOrderInvoker(AddressOf LimitOrderReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SuspendLimitOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                Me.BeginInvoke(New SuspendStoplossOrderInvoker(AddressOf SuspendLimitOrderReceived), New Object() {objBufferReader.ReadString, objBufferReader.ReadString})

            Case TelnedorMessage.MarkToMarketCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.MarkToMarket
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.MarkToMarket)
                UpdateContractMTM(ActionMessage)
                Me.BeginInvoke(New MarkToMarketInvoker(AddressOf MarkToMarketReceived), New Object() {ActionMessage})

            Case TelnedorMessage.MarkToMarketsCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                m_MarkToMarkets = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.MarkToMarkets)
                For Each mtm As Ralmedex.Telnedor.MarkToMarket In m_MarkToMarkets
                    UpdateContractMTM(mtm)
                Next

            Case TelnedorMessage.MarkToMarketsDeltaTelnedorMessageType, TelnedorMessage.MarkToMarketsDeltaCompressedTelnedorMessageType
                Dim MarkToMarket As MarkToMarket
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                Do While objBufferReader.BaseStream.Position <> objBufferReader.BaseStream.Length
                    MarkToMarket = New Ralmedex.Telnedor.MarkToMarket
                    With MarkToMarket
                        .Contract = objBufferReader.ReadString
                        .MarkTo = objBufferReader.ReadDouble
                        .Volatility = objBufferReader.ReadDouble
                        .DaysVolume = objBufferReader.ReadDouble
                        .OpenInterest = objBufferReader.ReadDouble
                        .LastBid = objBufferReader.ReadDouble
                        .LastOffer = objBufferReader.ReadDouble
                        .PreviousClose = objBufferReader.ReadDouble
                    End With
                    UpdateContractMTM(MarkToMarket)
                    Me.BeginInvoke(New MarkToMarketInvoker(AddressOf MarkToMarketReceived), New Object() {MarkToMarket})
                Loop
                objBufferReader.Close()


            Case TelnedorMessage.LimitAndStoplossOrdersClosedCompressedTelnedorMessageType

            Case TelnedorMessage.YesterdayPositionsClosedTelnedorMessageType

            Case TelnedorMessage.GraphCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Graph
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Graph)
                Me.BeginInvoke(New GraphInvoker(AddressOf GraphReceived), New Object() {ActionMessage})

            Case TelnedorMessage.GraphsCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                m_Graphs = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Graphs)
                Alvero.Telnedor.Shared.Objects.Graphs = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Graphs)
                Me.BeginInvoke(New EventInvoker(AddressOf EventReceived), New Object() {EventID.Graphs})

            Case TelnedorMessage.GraphsTelnedorMessageType
                m_Graphs = CType(BufferFactory.GetObject(sw.ReadBytes(y), nr), Ralmedex.Telnedor.Graphs)
                Alvero.Telnedor.Shared.Objects.Graphs = m_Graphs
                Me.BeginInvoke(New EventInvoker(AddressOf EventReceived), New Object() {EventID.Graphs})

            Case TelnedorMessage.GraphsSelectionCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Graphs
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Graphs)
                Me.BeginInvoke(New GraphsInvoker(AddressOf GraphSelectionReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DepthCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Depth
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Depth)
                UpdateContractDepth(ActionMessage)
                Me.BeginInvoke(New DepthInvoker(AddressOf DepthReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DepthsCompressedByContractTelnedorMessageType
                Dim objBuffer() As Byte
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                m_Depths = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Depths)
                For Each Depth As Depth In m_Depths
                    UpdateContractDepth(Depth)
                Next

            Case TelnedorMessage.FailedOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim FailedOrder As Ralmedex.Telnedor.FailedOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                FailedOrder = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.FailedOrder)
                Me.BeginInvoke(New FailedOrderInvoker(AddressOf FailedOrderReceived), New Object() {FailedOrder})

            Case TelnedorMessage.SuspendOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim SuspendOrder As Ralmedex.Telnedor.SuspendOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                SuspendOrder = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.SuspendOrder)
                Me.BeginInvoke(New SuspendOrderInvoker(AddressOf SuspendOrderReceived), New Object() {SuspendOrder})

            Case TelnedorMessage.CancelOrderCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim SuspendOrder As Ralmedex.Telnedor.SuspendOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                SuspendOrder = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.SuspendOrder)
                Me.BeginInvoke(New SuspendOrderInvoker(AddressOf CancelOrderReceived), New Object() {SuspendOrder})

            Case TelnedorMessage.RemoveDealCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim deal As Ralmedex.Telnedor.Deal
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                deal = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Deal)
                Me.BeginInvoke(New RemoveDealInvoker(AddressOf RemoveDealReceived), New Object() {deal})

            Case TelnedorMessage.ExchangeStatusCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                Dim status As Ralmedex.Telnedor.ExchangeStatus
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                status = CType(objBufferReader.ReadByte, Ralmedex.Telnedor.ExchangeStatus)
                objBufferReader.Close()

            Case TelnedorMessage.TimeCompressedTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                objBufferReader.Close()

            Case TelnedorMessage.ServerMessageTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ServerMessageMessage As String
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ServerMessageMessage = CStr(GetObjectFromStream(objBuffer))
                Me.BeginInvoke(New MessageInvoker(AddressOf ServerMessageReceived), New Object() {ServerMessageMessage})

            Case TelnedorMessage.InfoMessageTelnedorMessageType

            Case TelnedorMessage.StartInitTelnedorMessageType
                Me.BeginInvoke(New EmptyInvoker(AddressOf StartInit))
            Case TelnedorMessage.EndInitTelnedorMessageType
                Me.BeginInvoke(New EmptyInvoker(AddressOf EndInit))

            Case TelnedorMessage.RefreshOrderUserActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Order

                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Order)
                Me.BeginInvoke(New OrderInvoker(AddressOf RefreshOrderReceived), New Object() {ActionMessage})


            Case TelnedorMessage.RefreshPositionUserActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Position

                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Position)
                Me.BeginInvoke(New PositionInvoker(AddressOf RefreshPositionReceived), New Object() {ActionMessage})


            Case TelnedorMessage.RefreshGraphDeltaTelnedorMessageType


            Case TelnedorMessage.RefreshPositionDoneTelnedorMessageType
                Me.BeginInvoke(New EmptyInvoker(AddressOf RefreshPositionsDoneReceived))

            Case TelnedorMessage.RefreshOrderDoneTelnedorMessageType
                Me.BeginInvoke(New EmptyInvoker(AddressOf RefreshOrderDoneReceived))

            Case TelnedorMessage.RefreshDealUserActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Deal

                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Deal)
                Me.BeginInvoke(New DealInvoker(AddressOf RefreshDealReceived), New Object() {ActionMessage})

            Case TelnedorMessage.RefreshDealDoneTelnedorMessageType
                Me.BeginInvoke(New EmptyInvoker(AddressOf RefreshDealDoneReceived))

            Case TelnedorMessage.MarketWarningTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.MarketWarningData
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.MarketWarningData)
                Me.BeginInvoke(New MarketWarningInvoker(AddressOf MarketWarningReceived), New Object() {ActionMessage})

            Case TelnedorMessage.PlaceOrderActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.PlaceOrder
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.PlaceOrder)
                Me.BeginInvoke(New PlaceOrderInvoker(AddressOf NewOrderReceived), New Object() {ActionMessage})

            Case TelnedorMessage.ChatMessageTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ChatMessage As Ralmedex.Telnedor.ChatMessage
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ChatMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.ChatMessage)

            Case TelnedorMessage.ChatMessagesTelnedorMessageType
                Dim objBuffer() As Byte
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                m_Chats = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.ChatMessages)

            Case TelnedorMessage.UserDisconnectionEventTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                Me.BeginInvoke(New UserDisConnectionInvoker(AddressOf UserDisconnected), New Object() {objBufferReader.ReadString, objBufferReader.ReadInt32})
                objBufferReader.Close()

            Case TelnedorMessage.UserConnectionEventTelnedorMessageType
                Dim objBuffer() As Byte
                Dim objBufferReader As BinaryReader
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                objBufferReader = New BinaryReader(New MemoryStream(objBuffer))
                Me.BeginInvoke(New UserConnectionInvoker(AddressOf UserConnected), New Object() {objBufferReader.ReadString, objBufferReader.ReadInt32, objBufferReader.ReadInt32, objBufferReader.ReadInt32})
                objBufferReader.Close()

            Case TelnedorMessage.DealSavesTelnedorMessageType
                Dim objBuffer() As Byte
                Dim deals As Ralmedex.Telnedor.DealSaves
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                deals = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.DealSaves)
                WriteDealsSavesToFile(deals)

            Case TelnedorMessage.SaveDealerFailureTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Password
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Password)
                Me.BeginInvoke(New ChangePasswordInvoker(AddressOf DealerSavedFailureReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SaveUserFailureTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Password
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Password)
                Me.BeginInvoke(New ChangePasswordInvoker(AddressOf UserSavedFailureReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SaveUserSuccessTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.User
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.User)
                Me.BeginInvoke(New UserInvoker(AddressOf UserSavedSuccessReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SaveDealerSuccessTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.TelnedorDealer
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.TelnedorDealer)
                Me.BeginInvoke(New DealerInvoker(AddressOf DealerSavedSuccessReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DeleteUserSuccessTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.User
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.User)
                Me.BeginInvoke(New UserInvoker(AddressOf UserDeleteSuccessReceived), New Object() {ActionMessage})

            Case TelnedorMessage.DeleteDealerSuccessTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.TelnedorDealer
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.TelnedorDealer)
                Me.BeginInvoke(New DealerInvoker(AddressOf DealerDeleteSuccessReceived), New Object() {ActionMessage})

            Case TelnedorMessage.SaveResetPasswordSuccessTelnedorMessageType, TelnedorMessage.SaveChangePasswordSuccessTelnedorMessageType
                Dim objBuffer() As Byte
                Dim ActionMessage As Ralmedex.Telnedor.Password
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                ActionMessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Password)
                Me.BeginInvoke(New ChangePasswordInvoker(AddressOf ResetPasswordReceived), New Object() {ActionMessage})

            Case TelnedorMessage.NewsAddTelnedorMessageType
                Dim ActionMessage As Alvero.NewsData.ObjectModel.BridgeNews
                ActionMessage = nis.DeserializeNewsClient(pBuffer, y - 2)
                AddNews(ActionMessage)
                Me.BeginInvoke(New BroadcastInvoker(AddressOf BroadcastMessage), New Object() {ActionMessage})

            Case TelnedorMessage.InstrumentAddTelnedorMessageType
                Dim ActionMessage As Alvero.InstrumentData.ObjectModel.CurrencyInstrument
                ActionMessage = nis.DeserializeCurrencyInstrumentClient(pBuffer, y - 2)
                AddInstrument(ActionMessage)
                Me.BeginInvoke(New BroadcastInvoker(AddressOf BroadcastMessage), New Object() {ActionMessage})

            Case TelnedorMessage.CBOTInstrumentAddTelnedorMessageType
                Dim instrument As New Alvero.InstrumentData.ObjectModel.CBOTInstrument
                instrument.Deserialize(pBuffer)
                AddInstrument(instrument)
                Me.BeginInvoke(New BroadcastInvoker(AddressOf BroadcastMessage), New Object() {instrument})


            Case TelnedorMessage.EchoTelnedorMessageType
                Dim objBuffer() As Byte
                Dim echommessage As Ralmedex.Telnedor.Echo
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                echommessage = CType(GetObjectFromStream(objBuffer), Ralmedex.Telnedor.Echo)
                Me.BeginInvoke(New EchoInvoker(AddressOf EchoReceived), New Object() {echommessage})


            Case TelnedorMessage.ContractsFileTelnedorMessageType
                Dim objBuffer() As Byte
                Dim list As ArrayList
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                list = ReadFile(objBuffer)
                Me.BeginInvoke(New MessageInvoker(AddressOf ShowMessageMust), New Object() {CStr(list.Count)})

            Case TelnedorMessage.SiloAuctionFilesTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As SiloAuctionFiles
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                message = New SiloAuctionFiles
                message.Decode(objBuffer)
                SiloAuctionFilesReceived(message)

            Case TelnedorMessage.SiloAuctionActionTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As SiloAuctionAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                message = New SiloAuctionAction
                message.Decode(objBuffer)
                Me.BeginInvoke(New SiloAuctionActionInvoker(AddressOf SiloAuctionActionReceived), New Object() {message})

            Case TelnedorMessage.SiloAuctionOrderActionTelnedorMessage
                Dim objBuffer() As Byte
                Dim message As SiloAuctionOrderAction
                objBuffer = QuickCompression.Decompress(sw.ReadBytes(y))
                message = New SiloAuctionOrderAction
                message.Decode(objBuffer)
                Me.BeginInvoke(New SiloAuctionOrderActionInvoker(AddressOf SiloAuctionOrderActionReceived), New Object() {message})

            Case TelnedorMessage.SiloCertificateActiveOrdersListTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As Alvero.Safex.API.SiloCertificateActiveSpotOrdersList
                objBuffer = sw.ReadBytes(y)
                message = CType(GetMessageFormatterBuffer(objBuffer), Alvero.Safex.API.SiloCertificateActiveSpotOrdersList)
                SpotActiveOrderAction(message)

            Case TelnedorMessage.SiloCertificateSpotDealsListTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As Alvero.Safex.API.SiloCertificateSpotDealsList
                objBuffer = sw.ReadBytes(y)
                message = CType(GetMessageFormatterBuffer(objBuffer), Alvero.Safex.API.SiloCertificateSpotDealsList)
                SpotDealAction(message)

            Case TelnedorMessage.SiloCertificateSpotContractsListTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As Alvero.Safex.API.SiloCertificateSpotContractsList
                objBuffer = sw.ReadBytes(y)
                message = CType(GetMessageFormatterBuffer(objBuffer), Alvero.Safex.API.SiloCertificateSpotContractsList)
                SpotContractAction(message)

            Case TelnedorMessage.SpotFileMessageTelnedorMessageType
                Dim objBuffer() As Byte
                Dim message As Alvero.Safex.API.SpotFileMessage
                objBuffer = sw.ReadBytes(y)
                message = CType(GetMessageFormatterBuffer(objBuffer), Alvero.Safex.API.SpotFileMessage)
                SpotFileMessageReceived(message)

        End Select


        sw.Close()
        Array.Clear(CType(pBuffer, System.Array), 0, pBuffer.Length)
        pBuffer = Nothing
        t = DateTime.Now

#If Not DEBUG Then
        Catch ex As Exception
                    ClientError("WorkBuffer: " + pBuffer.Length.ToString + " " + nr.ToString + " " + y.ToString + vbNewLine + ex.ToString + vbNewLine + ex.StackTrace)

        End Try
#End If

    End Sub

End Class
