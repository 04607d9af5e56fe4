''' <summary>
''' Numbers of the messages the server sends to the client (the frame's first byte). Where a
''' Constants value or a BufferFactory tag names the same message, it has that value; 202, 203
''' and 204 are the instrument and news frames of Alvero.Services.Protocol.
''' </summary>
Public Class TelnedorMessage

    Public Const LoginDeniedTelnedorMessageType As Byte = Constants.commsLoginDenied
    Public Const LoginDeniedByTelnedorMessageType As Byte = 11
    Public Const LoginDeniedByElcomMessageType As Byte = 26
    Public Const LoginReplyOldTelnedorMessageType As Byte = Constants.commsLoginReply
    Public Const LoginReplyNewTelnedorMessageType As Byte = Constants.commsLoginReplyNew
    Public Const PasswordTelnedorMessageType As Byte = 27
    Public Const ChangePasswordTelnedorMessageType As Byte = Constants.commsChangePassword
    Public Const SaveChangePasswordSuccessTelnedorMessageType As Byte = 64
    Public Const SaveResetPasswordSuccessTelnedorMessageType As Byte = 93
    Public Const StartInitTelnedorMessageType As Byte = Constants.commsStartInit
    Public Const EndInitTelnedorMessageType As Byte = Constants.commsEndInit
    Public Const EchoTelnedorMessageType As Byte = Constants.commsEcho
    Public Const InfoMessageTelnedorMessageType As Byte = 29
    Public Const ServerMessageTelnedorMessageType As Byte = Constants.commsMessage
    Public Const MarketWarningTelnedorMessageType As Byte = Constants.commsWarning
    Public Const ExchangeStatusCompressedTelnedorMessageType As Byte = Constants.commsExchangeStatus
    Public Const TimeCompressedTelnedorMessageType As Byte = Constants.commsMarketTime

    Public Const ContractTelnedorMessageType As Byte = Constants.commsContract
    Public Const ContractsTelnedorMessageType As Byte = Constants.commsContractsFast
    Public Const ContractsCompressedTelnedorMessageType As Byte = Constants.commsContractAll
    Public Const ContractsCompressedDeltaTelnedorMessageType As Byte = Constants.commsMembers
    Public Const ContractsFileTelnedorMessageType As Byte = Constants.commsRequestFilesReply
    Public Const DepthTelnedorMessageType As Byte = Constants.commsDepthFast
    Public Const DepthsTelnedorMessageType As Byte = Constants.commsDepthFastAll
    Public Const DepthCompressedTelnedorMessageType As Byte = Constants.commsDepth
    Public Const DepthsCompressedTelnedorMessageType As Byte = Constants.commsDepthAll
    Public Const DepthsCompressedDeltaTelnedorMessageType As Byte = 53
    Public Const DepthsCompressedByContractTelnedorMessageType As Byte = 57
    Public Const GraphTelnedorMessageType As Byte = Constants.commsGraphFast
    Public Const GraphsTelnedorMessageType As Byte = Constants.commsGraphsFast
    Public Const GraphsSelectionTelnedorMessageType As Byte = Constants.commsGraphRequestFast
    Public Const GraphCompressedTelnedorMessageType As Byte = Constants.commsGraph
    Public Const GraphsCompressedTelnedorMessageType As Byte = Constants.commsGraphAll
    Public Const GraphsSelectionCompressedTelnedorMessageType As Byte = 62
    Public Const RefreshGraphDeltaTelnedorMessageType As Byte = 63
    Public Const MarkToMarketsTelnedorMessageType As Byte = Constants.commsMTMFast
    Public Const MarkToMarketCompressedTelnedorMessageType As Byte = Constants.commsMarkToMarket
    Public Const MarkToMarketsCompressedTelnedorMessageType As Byte = Constants.commsMarkToMarketAll
    Public Const MarkToMarketsDeltaTelnedorMessageType As Byte = 58
    Public Const MarkToMarketsDeltaCompressedTelnedorMessageType As Byte = 59

    Public Const OrderCompressedTelnedorMessageType As Byte = Constants.commsOrder
    Public Const OrderActionTelnedorMessageType As Byte = Constants.commsOrderAction
    Public Const PlaceOrderActionTelnedorMessageType As Byte = 28
    Public Const FailedOrderCompressedTelnedorMessageType As Byte = Constants.commsFailedOrder
    Public Const SuspendOrderCompressedTelnedorMessageType As Byte = Constants.commsSuspendOrder
    Public Const CancelOrderCompressedTelnedorMessageType As Byte = Constants.commsCancelOrder
    Public Const StoplossOrderCompressedTelnedorMessageType As Byte = Constants.commsStoplossOrder
    Public Const SuspendStoplossOrderCompressedTelnedorMessageType As Byte = Constants.commsSuspendStoplossOrder
    Public Const LimitOrderCompressedTelnedorMessageType As Byte = Constants.commsLimitOrder
    Public Const SuspendLimitOrderCompressedTelnedorMessageType As Byte = Constants.commsSuspendLimitOrder
    Public Const LimitAndStoplossOrdersClosedCompressedTelnedorMessageType As Byte = 42
    Public Const RefreshOrderUserActionTelnedorMessageType As Byte = Constants.commsRefreshOrder
    Public Const RefreshOrderDoneTelnedorMessageType As Byte = Constants.commsRefreshOrdersDone

    Public Const DealCompressedTelnedorMessageType As Byte = Constants.commsDeal
    Public Const DealsCompressedTelnedorMessageType As Byte = Constants.commsDealReport
    Public Const DealActionTelnedorMessageType As Byte = Constants.commsDealAction
    Public Const DealSavesTelnedorMessageType As Byte = Constants.commsDealSaves
    Public Const AddDealsTelnedorMessageType As Byte = Constants.commsAddDeals
    Public Const AssignDealCompressedTelnedorMessageType As Byte = Constants.commsAssignDeal
    Public Const RemoveDealCompressedTelnedorMessageType As Byte = Constants.commsRemoveDeal
    Public Const RefreshDealUserActionTelnedorMessageType As Byte = Constants.commsRefreshDeal
    Public Const RefreshDealDoneTelnedorMessageType As Byte = Constants.commsRefreshDealsDone
    Public Const UnmatchedDealActionTelnedorMessageType As Byte = Constants.commsUnmatchedDealAction
    Public Const UnmatchedDealFileTelnedorMessageType As Byte = Constants.commsUnmatchedDealFile

    Public Const PositionCompressedTelnedorMessageType As Byte = Constants.commsPosition
    Public Const PositionActionTelnedorMessageType As Byte = Constants.commsPositionAction
    Public Const YesterdayPositionCompressedTelnedorMessageType As Byte = Constants.commsYesterdaysPosition
    Public Const YesterdayPositionsClosedTelnedorMessageType As Byte = 43
    Public Const RefreshPositionUserActionTelnedorMessageType As Byte = Constants.commsRefreshPosition
    Public Const RefreshPositionDoneTelnedorMessageType As Byte = Constants.commsRefreshPositionsDone

    Public Const UpdateUserTelnedorMessageType As Byte = Constants.commsUser
    Public Const UpdateUsersTelnedorMessageType As Byte = Constants.commsUserAll
    Public Const UpdateDealerTelnedorMessageType As Byte = Constants.commsDealer
    Public Const UpdateDealersTelnedorMessageType As Byte = Constants.commsDealerAll
    Public Const SaveUserSuccessTelnedorMessageType As Byte = Constants.commsUserSavedSuccess
    Public Const SaveUserFailureTelnedorMessageType As Byte = Constants.commsUserSavedFailure
    Public Const SaveDealerSuccessTelnedorMessageType As Byte = Constants.commsDealerSavedSuccess
    Public Const SaveDealerFailureTelnedorMessageType As Byte = Constants.commsDealerSavedFailure
    Public Const DeleteUserSuccessTelnedorMessageType As Byte = Constants.commsUserDeleteSuccess
    Public Const DeleteDealerSuccessTelnedorMessageType As Byte = Constants.commsDealerDeleteSuccess
    Public Const UserConnectionEventTelnedorMessageType As Byte = Constants.commsUserConnect
    Public Const UserDisconnectionEventTelnedorMessageType As Byte = Constants.commsUserDisConnect
    Public Const ChatMessageTelnedorMessageType As Byte = Constants.commsChat
    Public Const ChatMessagesTelnedorMessageType As Byte = Constants.commsChatAll

    Public Const CBOTInstrumentAddTelnedorMessageType As Byte = 202
    Public Const InstrumentAddTelnedorMessageType As Byte = 203
    Public Const NewsAddTelnedorMessageType As Byte = 204

    Public Const CurrencyFutureQuoteCompressedTelnedorMessageType As Byte = Constants.commsCurrencyFutureQuote
    Public Const CurrencyFutureQuotesCompressedTelnedorMessageType As Byte = Constants.commsCurrencyFutureQuotes
    Public Const ExecutionReportCompressedTelnedorMessageType As Byte = Constants.commsExecutionReport
    Public Const ExecutionReportsCompressedTelnedorMessageType As Byte = Constants.commsExecutionReports
    Public Const SiloAuctionFilesTelnedorMessageType As Byte = Constants.commsSiloAuctionFiles
    Public Const SiloAuctionActionTelnedorMessageType As Byte = Constants.commsSiloAuctionAction
    Public Const SiloAuctionOrderActionTelnedorMessage As Byte = Constants.commsSiloAuctionOrderAction
    Public Const SpotFileMessageTelnedorMessageType As Byte = Constants.commsSpotFiles
    Public Const SiloCertificateActiveOrdersListTelnedorMessageType As Byte = Constants.commsSpotActiveOrderAction
    Public Const SiloCertificateSpotDealsListTelnedorMessageType As Byte = Constants.commsSpotDealAction
    Public Const SiloCertificateSpotContractsListTelnedorMessageType As Byte = Constants.commsSpotContractAction

End Class
