''' <summary>
''' Enumerations of codes for settings, contracts, exchanges, orders and message numbers; several
''' members are aliases that share another member's value.
''' </summary>
Public Enum Action
	File
	Insert
	Update
	Delete
	''' <summary>
	''' Add shares Insert's value 1, so the two cannot be told apart once stored.
	''' </summary>
	Add = Insert
End Enum

''' <summary>
''' No member is 0, so an unassigned field of this type matches none of the names.
''' </summary>
Public Enum UserTypes As Byte
	Individual = 1
	Corporate = 2
	NonProfitOrganization = 3
End Enum

Public Enum BuySell As Byte
	BUY
	SELL
End Enum

Public Enum ParamType As Byte
	Equal = 0
	LessThan = 1
	GreaterThan = 2
	LessEqualThan = 3
	GreaterEqualThan = 4
	[String] = 5
	''' <summary>
	''' Text is an alias of String, and both are 5.
	''' </summary>
	Text = [String]
	Date_ = 6
	DateTime = 7
End Enum

Public Enum SystemType As Byte
	FinancialFutures = 1
	''' <summary>
	''' Only the values 1, 3 and 4 are used, and Financial is an alias of FinancialFutures.
	''' </summary>
	AgriFutures = 3
	YieldXFutures = 4
	Financial = FinancialFutures
End Enum

Public Enum Exchange As Byte
    SAFEXFIN
    SAFEXAGRI
    SAFEXFIX
    YIELDX
    YIELDXFIX
    CURRENCYSPOT
End Enum

Public Enum ContractTypes As Byte
	Future = 1
	[Option] = 2
	Spread = 3
	Delta = 4
	EquityFuture = 5
	EquityOption = 6
	EquitySpread = 7
	EquityDelta = 8
	Split = 9
	SpotAgri = 10
	CurrencyFuture = 11
	Derivative = 12
	Security = 13
	Warrants = 14
	Spread_Option = 15
	' Other names the client uses for the types above.
	Futures = Future
	Options = [Option]
	Spreads = Spread
	Deltas = Delta
	DeltaFutures = Delta
	EquityFutures = EquityFuture
	EquityOptions = EquityOption
	EquityFutureDelta = Delta
	Strategy = Split
	[Single] = Split
	Spots = SpotAgri
	IndividualFutures = CurrencyFuture
	''' <summary>
	''' Call, Put and the other option names all equal Option, so a stored value cannot tell a call
	''' from a put, and converting it back to text may return any of the aliased names.
	''' </summary>
	[Call] = [Option]
	Put = [Option]
	CallOption = [Option]
	PutOption = [Option]
	PutCall_Future = [Option]
	Delta_Future = Delta
	Spread_Future = Spread
	Equity_Future = EquityFuture
	Equity_PutCall_Future = EquityOption
	Equity_Delta_Future = EquityDelta
	Equity_Spread_Future = EquitySpread
End Enum

Public Enum SendMsgNumbers As Byte
	LOG = 0
	SBT = 3
	BID = 5
	SUS = 8
	CAN = 15
	PLT = 22
	CUM = 24
	MAN = 26
	DLL = 29
	OXE = 31
	LDD = 36
	DDO = 40
	NUM = 53
	UPD = 59
	TRD = 61
	ASI = 64
	GOU = 67
	ALV = 84
End Enum

Public Enum SubMsgNumbers As Byte
    ANN
    WRN
    PRI
    SPT
    RDR
    RQR
    TIM
    DED
    QDD
    ACT
    CDT
    FWE
    FWJ
    DUP
    NUD
    DEP
    PKK
    TMR
End Enum

Public Enum OrderType As Byte
	LIMIT
	STOPLOSS
End Enum

Public Enum OrderOKFail As Byte
	OK = 1
	Fail
End Enum

''' <summary>
''' Members run from Open at 1 to Suspended at 5, so a default 0 matches no member.
''' </summary>
Public Enum ExchangeStatus As Byte
	Open = 1
	Closed
	Offline
	Down
	Suspended
End Enum

''' <summary>
''' Members count up from 1: Open5 is 1, Closed5 is 5 and Offline is 12.
''' </summary>
Public Enum MarketWarnings As Short
	Open5 = 1
	Open2
	Open1
	Open
	Closed5
	Closed2
	Closed1
	Closed
	Offline5
	Offline2
	Offline1
	Offline
End Enum

Public Enum DealChangeType As Byte
	Add = 1
	Remove
	Update
End Enum

Public Enum RequestFileType As Byte
	Position
	Deal
	Contract
	TraderFile
	PositionFile = Position
	ContractFile = Contract
End Enum

Public Enum ReportType As Byte
	Deals
	[User]
	TelnedorDeals
End Enum

''' <summary>
''' Each number here is distinct, and names such as LDD, DLL, UPD and NUM carry the same number as
''' in SendMsgNumbers, while 61 is DAY here but TRD there.
''' </summary>
Public Enum ReceiveMsgNumbers As Byte
	' General
	SEQ = 1
	RQD = 2
	ODR = 6
	FDL = 7
	SSR = 9
	CDD = 25
	RQQ = 10
	QIN = 11
	RCQ = 12
	DMP = 13
	GPR = 14
	NCT = 49
	NST = 47
	FRS = 48
	FRQ = 56
	FWD = 54
	FWI = 55
	ZZZ = 32
	LDD = 36
	MEM = 51
	COV = 44
	MSG = 126
	AUC = 103
	ERR = 127
	OXE = 31
	SUSORDERS = 125

	' Throughput
	BST = 4
	CNR = 16
	BCC = 17
	SCC = 18
	NTI = 57
	NTD = 58
	DLL = 29
	DCN = 30
	MAN = 26
	RES = 27
	RAC = 28
	CLA = 71
	CLR = 72
	DTK = 73
	PLT = 22
	DDO = 40
	DDD = 35
	UPD = 59
	OPT = 60
	DAY = 61
	SIT = 74
	SGT = 75
	HIL = 76
	SPC = 77
	KIL = 78
	' .NET Messages
	MTM = 90
	YPOZ = 91
	' SPOT Messages
	OPN = 80
	REP = 81
	ASI = 64
	ACC = 65
	' Position Totals
	POZ = 34
	QTO = 37
	GRQ = 38
	GQR = 39
	SPU = 66
	GOU = 67
	PZU = 68
	GQU = 69
	' Spread Messages
	SPS = 19
	SXM = 20
	SXT = 21
	PLD = 23
	ASS = 33
	' Trading Hours
	TRI = 62
	PDL = 63
	' Screen Portfolios
	SMC = 41
	LMC = 42
	STA = 43
	' InfoPortal
	IPX = 45
	STP = 46
	GET1 = 50
	CRF = 52
	NUM = 53
	' Multiple Message Indicator
	GRP = 79
End Enum
