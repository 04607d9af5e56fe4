''' <summary>
''' Account holds one trading account's balances, settings, today's deals, orders and positions, and
''' derives profit, loss and margin figures from them. GetMarginPositions merges yesterday's
''' positions, today's deals and, optionally, active or temporary orders and stop-loss orders into a
''' fresh MarginPositions set. CalcProfitLossAndMargin prices that set through CalcProfitLoss and
''' CalcMarginCorrect and stores net profit or loss, margin, cash and total in fields that the
''' read-only properties return. The order checks run this calculation twice, once without and once
''' with a probe order built from a PlaceOrder, and compare the two margins against
''' MarginPercentage. Every run overwrites those shared fields, so the properties show whichever
''' calculation ran last.
''' </summary>
<Serializable()> Public Class Account

    Implements IComparable

#Region "Variables"

    Private _UserName As String

    ''' <summary>
    ''' Serves as the account's key. ToString returns it, CompareTo sorts by it, and
    ''' GetMarginPositions compares it with each deal's Principle and SubAcc to pick the principal
    ''' code for new positions.
    ''' </summary>
    Private _SAFEXCode As String
    ''' <summary>
    ''' A cost per unit. CalcProfitLoss multiplies it by each deal's Qty and its underlying's
    ''' Nominal, so 5 contracts with nominal 10 at 0.5 points cost 25.
    ''' </summary>
    Private _CommsPoints As Single
    ''' <summary>
    ''' The four limit fields are only stored and returned here; none of the calculations in this
    ''' class read them.
    ''' </summary>
    Private _FutureLimit As Integer
    Private _OptionLimit As Integer
    Private _SpreadLimit As Integer
    Private _DeltaLimit As Integer
    Private _ATSDirect As Boolean

    ''' <summary>
    ''' Held as a percentage. The order checks compare margin divided by total with
    ''' _MarginPercentage / 100, so a value of 25 lets margin reach a quarter of the total.
    ''' </summary>
    Private _MarginPercentage As Single
    Private _UseMarginCalc As Boolean
    Private _BDAAccountNumber As String

    Private _Address As String

    ''' <summary>
    ''' Unlike the other figures, this is an Integer because CalcMarginCorrect returns an Integer.
    ''' It holds the margin from the most recent calculation, which may be a probe run made by an
    ''' order check.
    ''' </summary>
    Private _CurrentMargin As Integer
    ''' <summary>
    ''' This field and the four after it are outputs of the last CalcProfitLossAndMargin or
    ''' CalcProfitLossAndMarginTomorrow run. Nothing else keeps them current.
    ''' </summary>
    Private _ProfitLoss As Double
    Private _Costs As Double
    Private _NetProfitLoss As Double
    Private _CurrentCash As Double
    Private _CurrentTotal As Double

    ''' <summary>
    ''' May be Nothing until the LatestBalance getter first runs. That getter creates it, and every
    ''' opening-balance figure goes through the getter.
    ''' </summary>
    Private _LatestBalance As Balance
    Private _TodaysDeals As New Deals
    Private _TodaysActiveOrders As New Orders
    Private _TodaysSuspendedOrders As New Orders
    Private _TodaysCompletedOrders As New Orders
    ''' <summary>
    ''' Stop-loss orders count towards margin positions only when active orders are included and
    ''' temporary orders are not in use.
    ''' </summary>
    Private _TodaysStoplossOrders As New StoplossOrders
    Private _TodaysLimitOrders As New LimitOrders

    ''' <summary>
    ''' Within the calculations, only WillThisOrderIncreasePosition reads this field. It decides
    ''' whether an order adds to the held position.
    ''' </summary>
    Private _TodaysPositions As New Positions
    ''' <summary>
    ''' The starting point of every GetMarginPositions run. Today's deals and orders are merged onto
    ''' it.
    ''' </summary>
    Private _YesterdaysPositions As New Positions

    ''' <summary>
    ''' Replaced on every CalcMargin or CalcProfitLoss run. CalcProfitLoss then writes option
    ''' premiums into the OpenPrice and CurrentPrice of option positions, so the set is priced once
    ''' per build.
    ''' </summary>
    Private _MarginPositions As MarginPositions
    ''' <summary>
    ''' Because it is NonSerialized, the field comes back as Nothing after deserialization. The
    ''' order checks therefore recreate it before use and clear it after each probe.
    ''' </summary>
    <NonSerialized()> Private _TempOrders As New Orders

#End Region

#Region "Computed Variables"
    ''' <value>
    ''' Readonly - returns SafexCode
    ''' </value>
    Public Overrides Function ToString() As String
        ' Any string conversion of an Account shows its SAFEX code.
        Return _SAFEXCode
    End Function

    ''' <summary>
    ''' Makes the same decision as IsMarginEnoughForThisOrder but returns a text report of the
    ''' figures before and after the probe order, followed by the verdict. It may assign resolved
    ''' underlyings to pord, and it leaves the cached figures holding the values computed with the
    ''' probe order.
    ''' </summary>
    Public Function IsMarginEnoughString(ByVal pord As PlaceOrder, ByVal pContracts As Contracts) As String

        ' Underlyings are resolved from pContracts when not already set, so the probe can take a
        ' price from the underlying's depth. If a name is not found, the field stays as it was.
        If pord.Underlying Is Nothing Then
            Dim fut As Contract = pContracts(pord.UnderlyingName)
            If Not fut Is Nothing Then
                pord.Underlying = fut
            End If
        End If
        ' The second underlying is looked up only when a second name is given. Without one, the
        ' probe carries no second leg.
        If pord.SecondUnderlyingName <> "" Then
            Dim fut As Contract = pContracts(pord.SecondUnderlyingName)
            If Not fut Is Nothing Then
                pord.SecondUnderlying = fut
            End If
        End If


        Dim NewOrderContract As Boolean = False
        Dim NewOrderContractName As String
        ' A contract ending in N is replaced by the same name ending in Q, but only when
        ' pContracts holds that Q name. For example, ABCN becomes ABCQ if ABCQ exists; otherwise
        ' the order keeps ABCN.
        If pord.Contract.EndsWith("N") Then
            NewOrderContractName = pord.Contract.Remove(pord.Contract.Length - 1, 1) + "Q"
            If pContracts.Contains(NewOrderContractName) Then
                NewOrderContract = True
            End If
        End If
        Dim StrContract As String = pord.Contract

        If NewOrderContract Then
            StrContract = StrContract.Remove(StrContract.Length - 1, 1) + "Q"
        End If

        ' The answer chooses the order set for both calculations: the temporary list when the
        ' order adds to the position, otherwise the real active-order list.
        Dim IncreasePosition As Boolean = WillThisOrderIncreasePosition(StrContract, CStr(pord.BS))

        If IncreasePosition Then

            ' Needed after deserialization, when the non-serialized list is Nothing.
            If _TempOrders Is Nothing Then
                _TempOrders = New Orders
            End If

            _TempOrders.Clear()

            ' Only active orders on the same side as the new order are copied. With two active
            ' buys, one active sell and a buy probe, the temporary list holds the two buys.
            For Each order As Order In _TodaysActiveOrders
                If order.BuySell = pord.BS Then
                    _TempOrders.Add(order)
                End If
            Next

        End If

        Dim currenttotalwithoutorders As Double
        If IncreasePosition Then

            ' Passing True for UseTempOrders also leaves stop-loss orders out of the baseline.
            currenttotalwithoutorders = CalcProfitLossAndMargin(True, True, pContracts)
        Else
            currenttotalwithoutorders = CalcProfitLossAndMargin(True, False, pContracts)
        End If

        ' Must be captured here, because the next calculation overwrites _CurrentMargin.
        Dim currentmarginwithoutorders As Double = _CurrentMargin

        ' Holds the same baseline margin as an Integer. It is compared against the new margin
        ' later.
        Dim tempCurrentMargin As Integer = _CurrentMargin

        Dim msg As String

        ' At this point the fields still hold the baseline results from the calculation just
        ' above.
        msg = "Before Order:" & vbCrLf
        msg = msg & "Profit Loss " & _NetProfitLoss.ToString & vbCrLf
        msg = msg & "Current Margin " & _CurrentMargin.ToString & vbCrLf
        msg = msg & "Current Cash " & _CurrentCash.ToString & vbCrLf
        msg = msg & "Current Total " & _CurrentTotal.ToString & vbCrLf & vbCrLf


        msg = msg & "currenttotalwithoutorders " & currenttotalwithoutorders.ToString & vbCrLf
        msg = msg & "currentmarginwithoutorders " & currentmarginwithoutorders.ToString & vbCrLf

        ' The probe gets Seq 0 so that it can be removed by that Seq in the branch that uses the
        ' real active list.
        Dim ord As New Order
        With ord
            .Seq = 0
            .ReferenceCode = pord.ReferenceCode
            .BuySell = pord.BS

            ' Applies the same N-to-Q substitution to both Contract and SAFEXName, so the probe
            ' matches the position that WillThisOrderIncreasePosition examined.
            If NewOrderContract Then
                .Contract = pord.Contract.Remove(pord.Contract.Length - 1, 1) + "Q"
                .SAFEXName = pord.SAFEXName.Remove(pord.SAFEXName.Length - 1, 1) + "Q"
            Else
                .Contract = pord.Contract
                .SAFEXName = pord.SAFEXName
            End If

            .Group = pord.Group

            ' The probe is priced at the underlying's last traded price. Without an underlying,
            ' Price and OrderPrice keep the Order defaults.
            If pord.Underlying IsNot Nothing Then
                .Price = pord.Underlying.Depth.Last
                .OrderPrice = pord.Underlying.Depth.Last
            End If

            .Qty = pord.Qty
            .PutCall = pord.PutCall
            .Principle = pord.SAFEXCode

            .SettlementDate = pord.SettlementDate
            .Strike = pord.Strike
            .Underlying = pord.Underlying
            .UnderlyingName = pord.UnderlyingName
            If pord.SecondUnderlying IsNot Nothing Then
                .SecondUnderlying = pord.SecondUnderlying
                .SecondUnderlyingName = pord.SecondUnderlyingName
            End If

        End With

        Dim newtotalwithorders As Double
        If IncreasePosition Then

            ' The probe joins the copied same-side orders for one calculation. The list is then
            ' cleared so that the next check starts empty.
            _TempOrders.Add(ord)
            newtotalwithorders = CalcProfitLossAndMargin(True, True, pContracts)
            _TempOrders.Clear()
        Else
            ' When the order does not add to the position, the probe goes into the real
            ' active-order list for the duration of one calculation. It is added with Seq 0 and
            ' removed again by that Seq, so nothing may run between adding and removing it.
            TodaysActiveOrders.Add(ord)
            Try
                newtotalwithorders = CalcProfitLossAndMargin(True, False, pContracts)
            Finally
                TodaysActiveOrders.Remove(ord.Seq)
            End Try
        End If

        ' Read immediately after the probe calculation, before anything else can overwrite
        ' _CurrentMargin.
        Dim newmarginwithorders As Integer = _CurrentMargin
        Dim currentcashwithoutorders As Double = OpenCashBalance + OpenMarginBalance


        ' From here on, the fields hold the values computed with the probe order included.
        msg = msg & "After Order:" & vbCrLf
        msg = msg & "Profit Loss " & _NetProfitLoss.ToString & vbCrLf
        msg = msg & "After Margin " & newmarginwithorders.ToString & vbCrLf
        msg = msg & "After Cash " & _CurrentCash.ToString & vbCrLf
        msg = msg & "After Total " & newtotalwithorders.ToString & vbCrLf
        msg = msg & "Margin Percentage " & _MarginPercentage.ToString & vbCrLf
        ' This is the same quotient the Boolean check uses: the new margin divided by the new
        ' total.
        msg = msg & "After Margin / After Cash " & CStr(Math.Abs(newmarginwithorders / newtotalwithorders).ToString) & vbCrLf
        msg = msg & "Margin Percentage / 100 " & (_MarginPercentage / 100).ToString & vbCrLf
        ' An order that does not raise margin passes at once. For example, a baseline of 5000 with
        ' a new margin of 4800 prints Yes without the ratio test.
        If newmarginwithorders <= tempCurrentMargin Then
            msg = msg & " Sufficient Margin : Yes"

        ElseIf Math.Abs(newmarginwithorders / newtotalwithorders) <= _MarginPercentage / 100 Then

            msg = msg & " Sufficient Margin : Yes"
        Else
            msg = msg & " Sufficient Margin : No"
        End If
        Return msg


    End Function

    ''' <summary>
    ''' Answers True when the probe order leaves margin unchanged or lower, or when the higher
    ''' margin stays within MarginPercentage of the new total. It may assign resolved underlyings to
    ''' pord, and it leaves the cached figures holding the values computed with the probe order.
    ''' </summary>
    Public Function IsMarginEnoughForThisOrder(ByVal pord As PlaceOrder, ByVal pContracts As Contracts) As Boolean


        If pord.Underlying Is Nothing Then
            Dim fut As Contract = pContracts(pord.UnderlyingName)
            If Not fut Is Nothing Then
                pord.Underlying = fut
            End If
        End If
        If pord.SecondUnderlyingName <> "" Then
            Dim fut As Contract = pContracts(pord.SecondUnderlyingName)
            If Not fut Is Nothing Then
                pord.SecondUnderlying = fut
            End If
        End If

        Dim NewOrderContract As Boolean = False
        Dim NewOrderContractName As String
        If pord.Contract.EndsWith("N") Then
            NewOrderContractName = pord.Contract.Remove(pord.Contract.Length - 1, 1) + "Q"
            If pContracts.Contains(NewOrderContractName) Then
                NewOrderContract = True
            End If
        End If
        Dim StrContract As String = pord.Contract

        If NewOrderContract Then
            StrContract = StrContract.Remove(StrContract.Length - 1, 1) + "Q"
        End If

        ' StrContract carries the substituted name, so an N contract is judged against the
        ' position held in its Q counterpart when that contract exists.
        Dim IncreasePosition As Boolean = WillThisOrderIncreasePosition(StrContract, CStr(pord.BS))

        If IncreasePosition Then

            If _TempOrders Is Nothing Then
                _TempOrders = New Orders
            End If

            _TempOrders.Clear()

            For Each order As Order In _TodaysActiveOrders
                If order.BuySell = pord.BS Then
                    _TempOrders.Add(order)
                End If
            Next

        End If

        ' The baseline uses the same order set as the probe run, so the two margins differ only by
        ' the probe order.
        Dim currenttotalwithoutorders As Double
        If IncreasePosition Then

            currenttotalwithoutorders = CalcProfitLossAndMargin(True, True, pContracts)
        Else
            currenttotalwithoutorders = CalcProfitLossAndMargin(True, False, pContracts)
        End If


        ' Captured before the probe run overwrites _CurrentMargin.
        Dim currentmarginwithoutorders As Integer = _CurrentMargin

        Dim ord As New Order
        With ord
            .Seq = 0
            .ReferenceCode = pord.ReferenceCode
            .BuySell = pord.BS
            If NewOrderContract Then
                .Contract = pord.Contract.Remove(pord.Contract.Length - 1, 1) + "Q"
                .SAFEXName = pord.SAFEXName.Remove(pord.SAFEXName.Length - 1, 1) + "Q"
            Else
                .Contract = pord.Contract
                .SAFEXName = pord.SAFEXName
            End If

            .Group = pord.Group

            If Not pord.Underlying Is Nothing Then
                .Price = pord.Underlying.Depth.Last
                .OrderPrice = pord.Underlying.Depth.Last
            End If

            .Qty = pord.Qty
            .PutCall = pord.PutCall
            .Principle = pord.SAFEXCode

            .SettlementDate = pord.SettlementDate
            .Strike = pord.Strike
            .Underlying = pord.Underlying
            .UnderlyingName = pord.UnderlyingName
            If Not pord.SecondUnderlying Is Nothing Then
                .SecondUnderlying = pord.SecondUnderlying
                .SecondUnderlyingName = pord.SecondUnderlyingName
            End If
        End With

        Dim newtotalwithorders As Double
        Dim currentmarginwithorders As Integer

        ' In both branches the margin is read straight after the calculation, while _CurrentMargin
        ' still holds the value computed with the probe.
        If IncreasePosition Then

            _TempOrders.Add(ord)
            newtotalwithorders = CalcProfitLossAndMargin(True, True, pContracts)
            currentmarginwithorders = _CurrentMargin
            _TempOrders.Clear()
        Else
            TodaysActiveOrders.Add(ord)
            Try
                newtotalwithorders = CalcProfitLossAndMargin(True, False, pContracts)
                currentmarginwithorders = _CurrentMargin
            Finally
                TodaysActiveOrders.Remove(ord.Seq)
            End Try
        End If

        Dim currentcashwithoutorders As Double = OpenCashBalance + OpenMarginBalance

        ' Example: baseline margin 5000, new margin 6000, new total 20000, MarginPercentage 25.
        ' The ratio is 0.3, which exceeds 0.25, so the result is False. A new margin of 5000 or
        ' less returns True without the ratio test.
        If currentmarginwithorders > currentmarginwithoutorders Then
            ' The quotient is a Double division. A zero new total with a positive margin gives
            ' infinity, so the test fails and the result is False.
            If Math.Abs(currentmarginwithorders / newtotalwithorders) <= _MarginPercentage / 100 Then
                Return True
            End If
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' The first position whose Contract matches decides the answer. A long position (ClosePos
    ''' above 0) is increased only by "B", a short one only by "S", and a flat position by either
    ''' side. For example, ClosePos -3 with "B" returns False.
    ''' </summary>
    Private Function WillThisOrderIncreasePosition(ByVal Contract As String, ByVal BS As String) As Boolean

        For Each pos As Position In _TodaysPositions
            If pos.Contract = Contract Then

                If pos.ClosePos > 0 Then
                    If BS = "B" Then
                        Return True
                    Else
                        Return False
                    End If

                ElseIf pos.ClosePos < 0 Then
                    If BS = "S" Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf pos.ClosePos = 0 Then
                    Return True
                End If
            End If
        Next

        ' When no position matches the contract, any order opens a new position, so the result is
        ' True.
        Return True

    End Function

    ''' <summary>
    ''' An earlier form of the check. The baseline always includes every active order, and the ratio
    ''' divides the new margin by the total without the order. There is no increase-position split
    ''' and no N-to-Q substitution.
    ''' </summary>
    Public Function IsMarginEnoughForThisOrderOld(ByVal pord As PlaceOrder, ByVal pContracts As Contracts) As Boolean

        If pord.Underlying Is Nothing Then
            Dim fut As Contract = pContracts(pord.UnderlyingName)
            If Not fut Is Nothing Then
                pord.Underlying = fut
            End If
        End If
        If pord.SecondUnderlyingName <> "" Then
            Dim fut As Contract = pContracts(pord.SecondUnderlyingName)
            If Not fut Is Nothing Then
                pord.SecondUnderlying = fut
            End If
        End If

        ' The baseline includes all of today's active orders and the stop-loss orders.
        Dim currenttotalwithoutorders As Double = CalcProfitLossAndMargin(True, False, pContracts)
        Dim currentmarginwithoutorders As Integer = _CurrentMargin

        Dim ord As New Order
        With ord
            .Seq = 0
            .ReferenceCode = pord.ReferenceCode
            .BuySell = pord.BS

            .Contract = pord.Contract
            .Group = pord.Group

            ' Here the underlying's Depth is read unconditionally, so pord must resolve to an
            ' underlying with a depth.
            .Price = pord.Underlying.Depth.Last
            .OrderPrice = pord.Underlying.Depth.Last
            .Qty = pord.Qty
            .PutCall = pord.PutCall
            .Principle = pord.SAFEXCode
            .SAFEXName = pord.SAFEXName
            .SettlementDate = pord.SettlementDate
            .Strike = pord.Strike
            .Underlying = pord.Underlying
            .UnderlyingName = pord.UnderlyingName
            If Not pord.SecondUnderlying Is Nothing Then
                .SecondUnderlying = pord.SecondUnderlying
                .SecondUnderlyingName = pord.SecondUnderlyingName
            End If
        End With

        ' Here the probe joins the real active list with Seq 0 and is removed by that Seq after
        ' one calculation.
        TodaysActiveOrders.Add(ord)

        Dim newtotalwithorders As Double = CalcProfitLossAndMargin(True, False, pContracts)
        Dim newmarginwithorders As Integer = _CurrentMargin

        TodaysActiveOrders.Remove(ord.Seq)

        If newmarginwithorders > currentmarginwithoutorders Then
            ' The denominator is the total before the order. The same 6000 margin against a 12000
            ' baseline total gives 0.5.
            If Math.Abs(newmarginwithorders / currenttotalwithoutorders) <= _MarginPercentage / 100 Then
                Return True
            End If
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Values one option for the given calculation date. The expiry comes from
    ''' TradingDay.GetOptionExpiryDate for the settlement date and future, the unit price comes from
    ''' MarginCalculator.BLK, and that price is scaled by the nominal.
    ''' </summary>
    Function CalcOptionPrice(ByVal futurename As String, ByVal pCalcDate As Date, ByVal pOptionVolatility As Double, ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pStrike As Double, ByVal pSettlementDate As Date, ByVal pNominal As Integer) As Double

        Dim tradingday As New TradingDay
        Dim ExpiryDate As Date = tradingday.GetOptionExpiryDate(pSettlementDate, futurename)

        Dim mm As New MarginCalculator
        Dim price As Double = mm.BLK(pPutCall, pFuturesPrice, pStrike, pOptionVolatility, ExpiryDate, pCalcDate)

        ' Math.Round to zero decimals rounds midpoints to the even neighbour. A price of 1.25 with
        ' nominal 10 gives 12.5, which becomes 12, while 13.5 would become 14.
        Dim premium As Double = Math.Round(price * pNominal, 0)

        Return premium

    End Function
    ''' <summary>
    ''' Identical to CalcOptionPrice, except that it values the option on the day
    ''' TradingDay.GetLastTradingDay returns for pCalcDate.
    ''' </summary>
    Function CalcOptionPricePreviousTradingDay(ByVal futurename As String, ByVal pCalcDate As Date, ByVal pOptionVolatility As Double, ByVal pPutCall As String, ByVal pFuturesPrice As Double, ByVal pStrike As Double, ByVal pSettlementDate As Date, ByVal pNominal As Integer) As Double

        Dim tradingday As New TradingDay

        Dim LastTradingDay As Date = tradingday.GetLastTradingDay(pCalcDate)

        Dim ExpiryDate As Date = tradingday.GetOptionExpiryDate(pSettlementDate, futurename)

        Dim mm As New MarginCalculator
        Dim price As Double = mm.BLK(pPutCall, pFuturesPrice, pStrike, pOptionVolatility, ExpiryDate, LastTradingDay)

        Dim premium As Double = Math.Round(price * pNominal, 0)

        Return premium

    End Function

    ''' <summary>
    ''' Rebuilds _MarginPositions and returns the margin for them. It does not update _CurrentMargin
    ''' or the profit and loss fields.
    ''' </summary>
    Public Function CalcMargin(ByVal IncludeActiveOrders As Boolean, ByVal UseTempOrders As Boolean, ByVal pContracts As Contracts) As Double
        _MarginPositions = GetMarginPositions(IncludeActiveOrders, UseTempOrders, pContracts)
        Return CalcMarginCorrect()
    End Function

    ''' <summary>
    ''' Returns Total Value of Portfolio = Balance + Profit/Loss + Margin Balance
    ''' </summary>
    ''' <remarks>
    ''' Readonly - calculated
    ''' </remarks>
    Public Function CalcProfitLossAndMargin(ByVal IncludeActiveOrders As Boolean, ByVal UseTempOrders As Boolean, ByVal pContracts As Contracts) As Double

        ' The order of steps matters: positions are built first, CalcProfitLoss then prices them
        ' (and writes premiums into option positions), and only then is margin computed from the
        ' underlying fields.
        _MarginPositions = GetMarginPositions(IncludeActiveOrders, UseTempOrders, pContracts)

        ' GetMarginPositions returns the collection it creates at its start, so this branch runs
        ' whenever that call completes.
        If Not _MarginPositions Is Nothing Then
            _NetProfitLoss = CalcProfitLoss(pContracts)
            _CurrentMargin = CalcMarginCorrect()
        End If
        ' The margin cancels out of the total. With cash 1000, margin balance 500, margin 300 and
        ' net loss 50, cash is 1000 + 500 - 300 - 50 = 1150 and the total is 1150 + 300 = 1450.
        _CurrentCash = OpenCashBalance + OpenMarginBalance - _CurrentMargin + _NetProfitLoss
        _CurrentTotal = _CurrentCash + _CurrentMargin
        Return _CurrentTotal

    End Function

    ''' <summary>
    ''' Repeats CalcProfitLossAndMargin for the next calendar day, using positions from yesterday
    ''' and today's deals only, without orders. Margin and option values are dated
    ''' Date.Today.AddDays(1).
    ''' </summary>
    Public Function CalcProfitLossAndMarginTomorrow(ByVal pContracts As Contracts) As Double

        _MarginPositions = GetMarginPositions(False, False, pContracts)

        If Not _MarginPositions Is Nothing Then
            _NetProfitLoss = CalcProfitLossTomorrow(pContracts)

            _CurrentMargin = CalcMarginCorrectTomorrow()
        End If

        _CurrentCash = OpenCashBalance + OpenMarginBalance - _CurrentMargin + _NetProfitLoss
        _CurrentTotal = _CurrentCash + _CurrentMargin

        Return _CurrentTotal

    End Function

    ''' <summary>
    ''' Returns gross profit or loss minus today's costs. Both parts are also stored in _ProfitLoss
    ''' and _Costs, and each position's ProfitLoss, OpenPrice and CurrentPrice are rewritten along
    ''' the way.
    ''' </summary>
    Private Function CalcProfitLoss(ByVal pContracts As Contracts) As Double

        Dim mMarginCalculator As New MarginCalculator

        _Costs = 0
        _ProfitLoss = 0

        ' Costs come only from today's deals. A deal whose underlying cannot be resolved adds no
        ' cost.
        If Not _TodaysDeals Is Nothing Then

            For Each mDeal As Deal In _TodaysDeals
                'if the underlying is not set for this deal... set it
                If mDeal.Underlying Is Nothing Then

                    Dim c As Contract = pContracts(mDeal.UnderlyingName)
                    If Not c Is Nothing Then
                        mDeal.Underlying = c
                    End If

                End If
                'because there could still not be an underlying for this deal (bad output for bad input...)
                If Not mDeal.Underlying Is Nothing Then
                    _Costs += mDeal.Qty * mDeal.Underlying.Nominal * _CommsPoints
                End If
            Next

        End If

        ' Positions without an underlying add nothing. A failure while pricing one position zeroes
        ' that position's figures and moves on to the next position.
        For Each MarginPosition As MarginPosition In _MarginPositions
            If Not MarginPosition.Underlying Is Nothing Then
                Try
                    Dim OptionPrice As Double
                    Dim NewOptionPrice As Double
                    Dim StrigVolatility As Double
                    If MarginPosition.IsOption Then

                        ' A position opened today starts from its own open price. An older
                        ' position is first revalued at the last trading day, using the
                        ' mark-to-market volatility and OpenPrice as the underlying price.
                        If MarginPosition.IsNewPosition Then
                            'position was just established
                            'price difference is difference between current price and price was price then...
                            OptionPrice = MarginPosition.OpenPrice
                        Else
                            'position existed yesterday
                            'price difference is difference between current price and yesterday close


                            'Calculate last days option price using yesterdays closing volatility
                            StrigVolatility = MarginPosition.Underlying.MarkToMarket.Volatility
                            Dim tr As New TradingDay
                            Dim yesterday As Date = tr.GetLastTradingDay(Date.Today)

                            OptionPrice = mMarginCalculator.CalcOptionPrice(yesterday, StrigVolatility, MarginPosition.PutCall, MarginPosition.OpenPrice, MarginPosition.Strike, MarginPosition.SettlementDate, CInt(MarginPosition.Underlying.Nominal))

                        End If


                        'Calculate todays option price using current volatatily
                        Dim strCurrentVolatility As Double = Math.Floor(MarginPosition.Underlying.Depth.Volatility)
                        If strCurrentVolatility <> 0 Then
                            StrigVolatility = strCurrentVolatility
                        End If

                        ' Today's option value uses the underlying's current price, so
                        ' CurrentPrice must still hold the underlying price, not a premium, when
                        ' this line runs.
                        NewOptionPrice = mMarginCalculator.CalcOptionPrice(Date.Today, StrigVolatility, MarginPosition.PutCall, MarginPosition.CurrentPrice, MarginPosition.Strike, MarginPosition.SettlementDate, CInt(MarginPosition.Underlying.Nominal))

                        If NewOptionPrice <> 0 And OptionPrice <> 0 Then
                            ' Profit is the change in the option value times the net position,
                            ' rounded to one decimal through "#.0". For example, 120 against 100
                            ' with ClosePos -2 gives -40.
                            MarginPosition.ProfitLoss = CDbl(((NewOptionPrice - OptionPrice) * MarginPosition.ClosePos).ToString("#.0"))
                            _ProfitLoss = _ProfitLoss + CDbl(MarginPosition.ProfitLoss.ToString("#.0"))
                        Else
                            _ProfitLoss = _ProfitLoss + 0
                        End If

                        ' After this line, option positions hold premiums in OpenPrice and
                        ' CurrentPrice, which is why each pricing run starts from a freshly built
                        ' set.
                        MarginPosition.OpenPrice = CDbl(OptionPrice.ToString("#.0"))
                        MarginPosition.CurrentPrice = CDbl(NewOptionPrice.ToString("#.0"))

                    Else

                        ' A futures position counts only when the last price, open price and
                        ' current price are all non-zero. For example, last 105, open 100,
                        ' ClosePos 3 and Nominal 10 give 150.
                        If MarginPosition.Underlying.Depth.Last <> 0 And MarginPosition.OpenPrice <> 0 And MarginPosition.CurrentPrice <> 0 Then
                            MarginPosition.ProfitLoss = CDbl(((MarginPosition.Underlying.Depth.Last - MarginPosition.OpenPrice) * MarginPosition.ClosePos * MarginPosition.Underlying.Nominal).ToString("#.0"))
                            _ProfitLoss = _ProfitLoss + CDbl(MarginPosition.ProfitLoss.ToString("#.0"))
                        Else
                            _ProfitLoss = _ProfitLoss + 0
                        End If

                    End If
                Catch ex As Exception
                    ' Any exception for this position zeroes its displayed figures and adds
                    ' nothing to the totals.
                    MarginPosition.ProfitLoss = 0
                    MarginPosition.OpenPrice = 0
                    MarginPosition.Costs = 0
                    MarginPosition.CurrentPrice = 0
                    _Costs = _Costs + 0
                    _ProfitLoss = _ProfitLoss + 0

                End Try

            Else
                _Costs = _Costs + 0
                _ProfitLoss = _ProfitLoss + 0
            End If

        Next

        Return _ProfitLoss - _Costs

    End Function
    ''' <summary>
    ''' A next-day variant of CalcProfitLoss. Costs and futures profit are computed as for today,
    ''' while option positions are revalued from today to tomorrow.
    ''' </summary>
    Private Function CalcProfitLossTomorrow(ByVal pContracts As Contracts) As Double

        Dim mMarginCalculator As New MarginCalculator

        _Costs = 0
        _ProfitLoss = 0

        If Not _TodaysDeals Is Nothing Then

            For Each mDeal As Deal In _TodaysDeals
                'if th eunderlying is not set for this deal... set it
                If Not mDeal.Underlying Is Nothing Then
                Else

                    Dim c As Contract = pContracts(mDeal.UnderlyingName)
                    If Not c Is Nothing Then
                        mDeal.Underlying = c
                    End If
                End If
                'because there could still not be an underlying for this deal (bad output for bad input...)
                If Not mDeal.Underlying Is Nothing Then
                    _Costs += mDeal.Qty * mDeal.Underlying.Nominal * _CommsPoints
                End If

            Next

        End If

        For Each MarginPosition As MarginPosition In _MarginPositions
            If Not MarginPosition.Underlying Is Nothing Then
                Try
                    Dim OptionPrice As Double
                    Dim NewOptionPrice As Double
                    If MarginPosition.IsOption Then
                        If MarginPosition.IsNewPosition Then
                            OptionPrice = MarginPosition.OpenPrice
                        Else
                            Dim StrigVolatility As Double = MarginPosition.Underlying.MarkToMarket.Volatility
                            Dim tr As Date = Date.Today
                            ' An existing option's opening value is taken at today's date with the
                            ' mark-to-market volatility, rather than at the last trading day.
                            OptionPrice = mMarginCalculator.CalcOptionPrice(tr, StrigVolatility, MarginPosition.PutCall, MarginPosition.OpenPrice, MarginPosition.Strike, MarginPosition.SettlementDate, CInt(MarginPosition.Underlying.Nominal))
                        End If

                        ' The next-day value uses the floored depth volatility with no fallback,
                        ' so a depth volatility below 1 passes 0 to the calculator.
                        Dim StrigVolatility2 As Double = Math.Floor(MarginPosition.Underlying.Depth.Volatility)

                        NewOptionPrice = mMarginCalculator.CalcOptionPrice(Date.Today.AddDays(1), StrigVolatility2, MarginPosition.PutCall, MarginPosition.CurrentPrice, MarginPosition.Strike, MarginPosition.SettlementDate, CInt(MarginPosition.Underlying.Nominal))

                        If NewOptionPrice <> 0 And OptionPrice <> 0 Then
                            MarginPosition.ProfitLoss = CDbl(((NewOptionPrice - OptionPrice) * MarginPosition.ClosePos).ToString("#.0"))
                            _ProfitLoss = _ProfitLoss + CDbl(MarginPosition.ProfitLoss.ToString("#.0"))
                        Else
                            _ProfitLoss = _ProfitLoss + 0
                        End If

                        MarginPosition.OpenPrice = CDbl(OptionPrice.ToString("#.0"))
                        MarginPosition.CurrentPrice = CDbl(NewOptionPrice.ToString("#.0"))
                    Else

                        If MarginPosition.Underlying.Depth.Last <> 0 And MarginPosition.OpenPrice <> 0 And MarginPosition.CurrentPrice <> 0 Then
                            MarginPosition.ProfitLoss = CDbl(((MarginPosition.Underlying.Depth.Last - MarginPosition.OpenPrice) * MarginPosition.ClosePos * MarginPosition.Underlying.Nominal).ToString("#.0"))
                            _ProfitLoss = _ProfitLoss + CDbl(MarginPosition.ProfitLoss.ToString("#.0"))
                        Else
                            _ProfitLoss = _ProfitLoss + 0
                        End If

                    End If
                Catch ex As Exception
                    MarginPosition.ProfitLoss = 0
                    MarginPosition.OpenPrice = 0
                    MarginPosition.Costs = 0
                    MarginPosition.CurrentPrice = 0
                    _Costs = _Costs + 0
                    _ProfitLoss = _ProfitLoss + 0
                End Try
            Else
                _Costs = _Costs + 0
                _ProfitLoss = _ProfitLoss + 0

            End If

        Next

        Return _ProfitLoss - _Costs

    End Function

    ''' <summary>
    ''' Feeds every margin position's underlying data into a new MarginCalculator and returns its
    ''' result for today. A position that throws while being added is left out, and a failure
    ''' anywhere else makes the margin 0.
    ''' </summary>
    Private Function CalcMarginCorrect() As Integer

        Try

            Dim currentmargin As Integer


            Dim newmarginpositions As New MarginCalculator
            Dim MarginPosition As MarginPosition
            For Each MarginPosition In _MarginPositions
                With MarginPosition
                    Try


                        ' The underlying's last price is rounded to two decimals through "#.#0"
                        ' before use. For example, 123.456 becomes 123.46.
                        newmarginpositions.AddItem(.Contract, .Underlying.Depth.Volatility, .Underlying.VSR, CInt(.Underlying.Nominal), .ClosePos, CDbl(.Underlying.Depth.Last.ToString("#.#0")), _
                            .Underlying.IMR, .Underlying.SettlementDate, CInt(.Underlying.NE), .Underlying.CSMR, .Underlying.SSMR)
                    Catch ex As Exception
                        Dim msg As String = ex.ToString
                    End Try
                End With
            Next

            ' The calculation is dated Date.Today, so it matches CalcProfitLoss's valuation date.
            currentmargin = newmarginpositions.Calculate(Date.Today, True)

            Return CInt(currentmargin)

        Catch ex As Exception
            ' A margin of 0 from here reads as no margin increase in the order checks.
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Identical to CalcMarginCorrect, except that the volatility is floored and the calculation is
    ''' dated tomorrow, matching CalcProfitLossTomorrow.
    ''' </summary>
    Private Function CalcMarginCorrectTomorrow() As Integer

        Try


            Dim currentmargin As Integer


            Dim newmarginpositions As New MarginCalculator
            Dim MarginPosition As MarginPosition
            For Each MarginPosition In _MarginPositions
                With MarginPosition
                    Try


                        newmarginpositions.AddItem(.Contract, Math.Floor(.Underlying.Depth.Volatility), .Underlying.VSR, CInt(.Underlying.Nominal), .ClosePos, CDbl(.Underlying.Depth.Last.ToString("#.#0")), _
                            .Underlying.IMR, .Underlying.SettlementDate, CInt(.Underlying.NE), .Underlying.CSMR, .Underlying.SSMR)
                    Catch ex As Exception
                        Dim msg As String = ex.ToString
                    End Try
                End With
            Next

            currentmargin = newmarginpositions.Calculate(Date.Today.AddDays(1), True)


            Return CInt(currentmargin)

        Catch ex As Exception
            Return 0
        End Try


    End Function

    ''' <value>
    ''' Readonly - Current Margin
    ''' </value>
    ''' <remarks>
    ''' returns _currentMargin
    ''' </remarks>
    Public ReadOnly Property CurrentMargin() As Double
        Get
            ' Returns the Integer margin widened to Double.
            Return _CurrentMargin
        End Get
    End Property
    ''' <value>
    ''' Readonly - Current Profit Loss
    ''' </value>
    ''' <remarks>
    ''' returns _ProftLoss
    ''' </remarks>
    Public ReadOnly Property ProfitLoss() As Double
        Get
            ' Gross profit or loss before costs, as of the last pricing run.
            Return _ProfitLoss
        End Get
    End Property
    ''' <value>
    ''' Readonly - Current costs
    ''' </value>
    ''' <remarks>
    ''' returns _Costs
    ''' </remarks>
    Public ReadOnly Property Costs() As Double
        Get
            Return _Costs
        End Get
    End Property
    ''' <value>
    ''' Readonly - Current Net profit loss
    ''' </value>
    ''' <remarks>
    ''' returns _NetProfitLoss
    ''' </remarks>
    Public ReadOnly Property NetProfitLoss() As Double
        Get
            ' Equals ProfitLoss minus Costs from the same run.
            Return _NetProfitLoss
        End Get
    End Property
    ''' <value>
    ''' Readonly - Cash + cash (profit/loss) - margin
    ''' </value>
    ''' <remarks>
    ''' returns _CurrentCash
    ''' </remarks>
    Public ReadOnly Property CurrentCash() As Double
        Get
            Return _CurrentCash
        End Get
    End Property
    ''' <value>
    ''' Readonly - cashm + cash (profit/loss) + margin
    ''' </value>
    ''' <remarks>
    ''' returns _CurrentTotal
    ''' </remarks>
    Public ReadOnly Property CurrentTotal() As Double
        Get
            Return _CurrentTotal
        End Get
    End Property
    ''' <value>
    ''' Readonly - Collection of calculated positions
    ''' </value>
    ''' <remarks>
    ''' returns _MarginPositions
    ''' </remarks>
    Public ReadOnly Property MarginPositions(ByVal IncludeActiveOrders As Boolean, ByVal UseTempOrders As Boolean, ByVal pContracts As Contracts) As MarginPositions
        Get
            ' Calculates only when no positions are cached. Once a set exists, the arguments are
            ' ignored and the cached set is returned, even if it was built with other order
            ' settings.
            If _MarginPositions Is Nothing Then
                CalcProfitLossAndMargin(IncludeActiveOrders, UseTempOrders, pContracts)
            End If
            Return _MarginPositions

        End Get
    End Property
    ''' <value>
    ''' Readonly - returns Current Balance
    ''' </value>
    Public ReadOnly Property OpenCashBalance() As Double
        Get
            ' Reads through LatestBalance, so the first call may create a new Balance dated today.
            Return LatestBalance.CashBalance
        End Get
    End Property
    ''' <value>
    ''' Readonly - returns Margin Balance
    ''' </value>
    Public ReadOnly Property OpenMarginBalance() As Double
        Get
            Return LatestBalance.MarginBalance
        End Get
    End Property
    ''' <value>
    ''' Readonly - returns Margin Balance + Cash Balance
    ''' </value>
    ''' <remarks>
    ''' Readonly - calculated
    ''' </remarks>
    Public ReadOnly Property OpenTotalBalance() As Double
        Get
            ' The same sum that CalcProfitLossAndMargin adds as opening cash plus margin balance.
            Return LatestBalance.MarginBalance + LatestBalance.CashBalance
        End Get
    End Property

#End Region

#Region "New Variables"

    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal Value As String)
            _Address = Value
        End Set
    End Property

    ''' <value>
    ''' UserName
    ''' </value>
    ''' <remarks>
    ''' returns _UserName
    ''' </remarks>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    ''' <value>
    ''' Safex Code
    ''' </value>
    ''' <remarks>
    ''' returns _SAFEXCode
    ''' </remarks>
    Public Property SAFEXCode() As String
        Get
            Return _SAFEXCode
        End Get
        Set(ByVal Value As String)
            _SAFEXCode = Value
        End Set
    End Property

    ''' <value>
    ''' Comms
    ''' </value>
    ''' <remarks>
    ''' returns _CommsPoints
    ''' </remarks>
    Public Property CommsPoints() As Single
        Get
            Return _CommsPoints
        End Get
        Set(ByVal Value As Single)
            _CommsPoints = Value
        End Set
    End Property

    Public Property FutureLimit() As Integer
        Get
            Return _FutureLimit
        End Get
        Set(ByVal Value As Integer)
            _FutureLimit = Value
        End Set
    End Property
    Public Property OptionLimit() As Integer
        Get
            Return _OptionLimit
        End Get
        Set(ByVal Value As Integer)
            _OptionLimit = Value
        End Set
    End Property
    Public Property SpreadLimit() As Integer
        Get
            Return _SpreadLimit
        End Get
        Set(ByVal Value As Integer)
            _SpreadLimit = Value
        End Set
    End Property
    Public Property DeltaLimit() As Integer
        Get
            Return _DeltaLimit
        End Get
        Set(ByVal Value As Integer)
            _DeltaLimit = Value
        End Set
    End Property

    ''' <value>
    ''' ATSDirect
    ''' </value>
    ''' <remarks>
    ''' returns _ATSDirect
    ''' </remarks>
    Public Property ATSDirect() As Boolean
        Get
            Return _ATSDirect
        End Get
        Set(ByVal Value As Boolean)
            _ATSDirect = Value
        End Set
    End Property

    ''' <value>
    ''' _MarginPercentage
    ''' </value>
    ''' <remarks>
    ''' returns _MarginPercentage
    ''' </remarks>
    Public Property MarginPercentage() As Single
        Get
            Return _MarginPercentage
        End Get
        Set(ByVal Value As Single)
            _MarginPercentage = Value
        End Set
    End Property


    ''' <value>
    ''' _UseMarginCalc
    ''' </value>
    ''' <remarks>
    ''' returns _UseMarginCalc
    ''' </remarks>
    Public Property UseMarginCalc() As Boolean
        Get
            Return _UseMarginCalc
        End Get
        Set(ByVal Value As Boolean)
            _UseMarginCalc = Value
        End Set
    End Property


    ''' <value>
    ''' _BDAAccountNumber
    ''' </value>
    ''' <remarks>
    ''' returns _BDAAccountNumber
    ''' </remarks>
    Public Property BDAAccountNumber() As String
        Get
            Return _BDAAccountNumber
        End Get
        Set(ByVal Value As String)
            _BDAAccountNumber = Value
        End Set
    End Property
    ''' <value>
    ''' Latest Balance
    ''' </value>
    ''' <remarks>
    ''' returns _LatestBalance
    ''' </remarks>
    Public Property LatestBalance() As Balance
        Get
            ' The lazy default means the balance figures can always be read. The default Balance
            ' values apply until a real balance is assigned.
            If _LatestBalance Is Nothing Then
                _LatestBalance = New Balance
                _LatestBalance.BalanceDate = Date.Today
            End If
            Return _LatestBalance
        End Get
        Set(ByVal Value As Balance)
            _LatestBalance = Value
        End Set
    End Property
    ''' <value>
    ''' Today's deals
    ''' </value>
    ''' <remarks>
    ''' returns _TodaysDeals
    ''' </remarks>
    Public Property TodaysDeals() As Deals
        Get
            Return _TodaysDeals
        End Get
        Set(ByVal Value As Deals)
            _TodaysDeals = Value
        End Set
    End Property
    ''' <value>
    ''' Active orders for Today
    ''' </value>
    ''' <remarks>
    ''' returns _TodaysActiveOrders
    ''' </remarks>
    Public Property TodaysActiveOrders() As Orders
        Get
            Return _TodaysActiveOrders
        End Get
        Set(ByVal Value As Orders)
            _TodaysActiveOrders = Value
        End Set
    End Property
    ''' <value>
    ''' orders completed today
    ''' </value>
    ''' <remarks>
    ''' returns _TodaysCompletedOrders
    ''' </remarks>
    Public Property TodaysCompletedOrders() As Orders
        Get
            Return _TodaysCompletedOrders
        End Get
        Set(ByVal Value As Orders)
            _TodaysCompletedOrders = Value
        End Set
    End Property


    ''' <value>
    ''' orders suspended today
    ''' </value>
    ''' <remarks>
    ''' returns _TodaysSuspendedOrders
    ''' </remarks>
    Public Property TodaysSuspendedOrders() As Orders
        Get
            Return _TodaysSuspendedOrders
        End Get
        Set(ByVal Value As Orders)
            _TodaysSuspendedOrders = Value
        End Set
    End Property
    ''' <value>
    ''' Stoploss orders for today
    ''' </value>
    ''' <remarks>
    ''' returns _TodaysStoplossOrders
    ''' </remarks>
    Public Property TodaysStoplossOrders() As StoplossOrders
        Get
            Return _TodaysStoplossOrders
        End Get
        Set(ByVal Value As StoplossOrders)
            _TodaysStoplossOrders = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, and GetMarginPositions does not use it, so limit orders never affect margin here.
    ''' </summary>
    Public ReadOnly Property TodaysLimitOrders() As LimitOrders
        Get
            Return _TodaysLimitOrders
        End Get
    End Property
    ''' <value>
    ''' set/read positions
    ''' </value>
    ''' <remarks>
    ''' These positions should be calculated positions, not actual positions
    ''' returns _TodaysPositions
    ''' </remarks>
    Public Property TodaysPositions() As Positions
        Get
            Return _TodaysPositions
        End Get
        Set(ByVal Value As Positions)
            _TodaysPositions = Value
        End Set
    End Property
    ''' <value>
    ''' set/read positions
    ''' </value>
    ''' <remarks>
    ''' These positions should be calculated positions, not actual positions
    ''' returns _YesterdaysPositions
    ''' </remarks>
    Public Property YesterdaysPositions() As Positions
        Get
            Return _YesterdaysPositions
        End Get
        Set(ByVal Value As Positions)
            _YesterdaysPositions = Value
        End Set
    End Property

#End Region

#Region "Methods"


    ''' <summary>
    ''' Calculates Margin Positions
    ''' </summary>
    ''' <param name="IncludeActiveOrders"></param>
    ''' <param name="UseTempOrders"></param>
    Public Function GetMarginPositions(ByVal IncludeActiveOrders As Boolean, ByVal UseTempOrders As Boolean, ByVal pContracts As Contracts) As MarginPositions
        ' Builds a fresh position set in up to four stages: yesterday's positions, today's deals,
        ' then either the active orders or _TempOrders when IncludeActiveOrders is set, and
        ' finally stop-loss orders when temporary orders are not in use. Positions are merged by
        ' contract and price, and mycode tracks the last member code seen.
        Dim mycode As String = ""
        Dim newmarginpositions As New MarginPositions
        Dim pos As Position
        Dim mpos As MarginPosition
        ' Yesterday's positions whose underlying cannot be resolved, or whose net position is
        ' zero, are dropped.
        For Each pos In _YesterdaysPositions
            mpos = New MarginPosition
            With mpos
                .SAFEXName = pos.SAFEXName
                .Member = pos.Member
                mycode = .Member
                .Bought = pos.Bought
                .Sold = pos.Sold
                .OpenPos = pos.OpenPos
                .ClosePos = pos.ClosePos
                .Principle = pos.Principle
                .SettlementDate = pos.SettlementDate
                ' A year below 2000 has 2000 added, so a stored year n becomes 2000 + n. The same
                ' rule is repeated for deals, orders and stop-loss orders.
                If .SettlementDate.Year < 2000 Then .SettlementDate = New Date((2000 + .SettlementDate.Year), .SettlementDate.Month, .SettlementDate.Day)
                .Contract = pos.Contract
                Dim fut As Contract = pContracts(.UnderlyingName)
                If Not fut Is Nothing Then
                    .Underlying = fut
                End If
                If Not .Underlying Is Nothing Then
                    ' The opening price is the mark-to-market price, or the previous close when
                    ' the mark is zero, rounded to two decimals.
                    If .Underlying.MarkToMarket.MarkTo <> 0 Then
                        .OpenPrice = CDbl(.Underlying.MarkToMarket.MarkTo.ToString("#.#0"))
                    Else
                        .OpenPrice = CDbl(.Underlying.MarkToMarket.PreviousClose.ToString("#.#0"))
                    End If

                    If Not .Underlying.Depth Is Nothing Then
                        .CurrentPrice = CDbl(.Underlying.Depth.Last.ToString("#.#0"))
                    Else
                        .CurrentPrice = .OpenPrice
                    End If

                    ' For equity futures the depth price is discarded, and the check below sets
                    ' the current price back to the opening price.
                    If .ContractType = ContractTypes.EquityFuture Then
                        .CurrentPrice = 0
                    End If

                    If .CurrentPrice = 0 Then
                        .CurrentPrice = .OpenPrice
                    End If

                    If Not .ClosePos = 0 Then
                        newmarginpositions.Add(mpos)
                    End If

                End If

            End With

        Next

        Dim deal As Deal
        ' Each deal either merges into a position with the same contract and price or starts a new
        ' position marked as new.
        For Each deal In _TodaysDeals

            Dim pname As String = deal.SAFEXName
            Dim pcode As String

            ' A deal that matches neither the principal nor the sub-account leaves pcode as
            ' Nothing, but it still adds to the positions.
            If _SAFEXCode = deal.Principle Then
                pcode = deal.Principle
            ElseIf _SAFEXCode = deal.SubAcc Then
                pcode = deal.SubAcc
            End If

            ' Buys add to the net position and sells subtract from it, and the deal price replaces
            ' the open price. For example, an existing ClosePos of 2 and a sell of 2 reach 0, and
            ' the position is removed.
            If newmarginpositions.Contains(deal.Contract, deal.Price) Then
                Dim m_margin As MarginPosition = newmarginpositions(deal.Contract, deal.Price)
                If deal.BuySell = "B" Then
                    m_margin.Bought += deal.Qty
                    m_margin.OpenPrice = deal.Price
                    m_margin.ClosePos = m_margin.ClosePos + deal.Qty
                Else
                    m_margin.Sold += deal.Qty
                    m_margin.OpenPrice = deal.Price
                    m_margin.ClosePos = m_margin.ClosePos - deal.Qty
                End If
                Dim fut As Contract = pContracts(m_margin.UnderlyingName)
                If Not fut Is Nothing Then
                    m_margin.Underlying = fut
                End If
                m_margin.SAFEXName = deal.SAFEXName
                newmarginpositions(deal.Contract, deal.Price) = m_margin
                If m_margin.ClosePos = 0 Then
                    newmarginpositions.Remove(m_margin.Contract, deal.Price)
                End If

            Else

                ' A new position from a deal is kept only when its net quantity is non-zero. Its
                ' current price falls back to the deal price when no depth price is available.
                mpos = New MarginPosition
                mpos.IsNewPosition = True
                With mpos
                    .SAFEXName = deal.SAFEXName
                    .Principle = pcode
                    .Member = deal.Member

                    If deal.BuySell = "B" Then
                        .Bought += deal.Qty
                        .ClosePos = .ClosePos + deal.Qty
                    Else
                        .Sold += deal.Qty
                        .ClosePos = .ClosePos - deal.Qty
                    End If

                    .OpenPrice = deal.Price
                    .Contract = deal.Contract
                    Dim fut As Contract = pContracts(.UnderlyingName)
                    If Not fut Is Nothing Then
                        .Underlying = fut
                    End If
                    .SettlementDate = deal.SettlementDate
                    If .SettlementDate.Year < 2000 Then .SettlementDate = New Date((2000 + .SettlementDate.Year), .SettlementDate.Month, .SettlementDate.Day)
                    If Not .Underlying Is Nothing Then
                        If Not .Underlying.Depth Is Nothing Then
                            .CurrentPrice = CDbl(.Underlying.Depth.Last.ToString("#.#0"))
                        Else
                            .CurrentPrice = .OpenPrice
                        End If
                    Else
                        .CurrentPrice = .OpenPrice
                    End If

                    If .CurrentPrice = 0 Then
                        .CurrentPrice = .OpenPrice
                    End If

                    If Not .ClosePos = 0 Then
                        newmarginpositions.Add(mpos)
                    End If
                    mycode = .Member
                End With
            End If

        Next

        ' UseTempOrders selects the probe list built by the order checks instead of the real
        ' active orders.
        If IncludeActiveOrders Then
            Dim theorders As Orders
            If UseTempOrders Then
                theorders = _TempOrders
            Else
                theorders = TodaysActiveOrders
            End If

            For Each order As Order In theorders

                Dim pname As String = order.SAFEXName
                Dim pcode As String = order.Principle

                'currently we only want to check the first leg. the second leg is to close the spread and cannot be executed unless the order is completed
                If Not (order.IsSpread) Or Not (order.IsSplit) Or Not (order.IsDelta) Then

                    ' Orders merge exactly as deals do, keyed by contract and order price.
                    If newmarginpositions.Contains(order.Contract, order.Price) Then
                        Dim m_margin As MarginPosition = newmarginpositions(order.Contract, order.Price)
                        If order.BuySell = "B" Then
                            m_margin.Bought = m_margin.Bought + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos + order.Qty
                        Else
                            m_margin.Sold = m_margin.Sold + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos - order.Qty
                        End If
                        m_margin.SAFEXName = order.SAFEXName

                        newmarginpositions(order.Contract, order.Price) = m_margin
                        If m_margin.ClosePos = 0 Then
                            newmarginpositions.Remove(m_margin.Contract, order.Price)
                        End If
                    Else
                        mpos = New MarginPosition
                        mpos.IsNewPosition = True
                        With mpos
                            .SAFEXName = order.SAFEXName
                            .Principle = pcode
                            .Member = order.Member
                            mycode = .Member

                            If order.BuySell = "B" Then
                                .Bought = .Bought + order.Qty
                                .ClosePos = .ClosePos + order.Qty
                            Else
                                .Sold = .Sold + order.Qty
                                .ClosePos = .ClosePos - order.Qty
                            End If
                            .OpenPrice = order.Price
                            .Contract = order.Contract
                            Dim fut As Contract = pContracts(.UnderlyingName)
                            If Not fut Is Nothing Then
                                .Underlying = fut
                            End If
                            .SettlementDate = order.SettlementDate
                            If .SettlementDate.Year < 2000 Then .SettlementDate = New Date((2000 + .SettlementDate.Year), .SettlementDate.Month, .SettlementDate.Day)
                            If Not .Underlying Is Nothing Then
                                If Not .Underlying.Depth Is Nothing Then
                                    .CurrentPrice = CDbl(.Underlying.Depth.Last.ToString("#.#0"))
                                Else
                                    .CurrentPrice = .OpenPrice
                                End If
                            Else
                                .CurrentPrice = .OpenPrice
                            End If

                            If Not .ClosePos = 0 Then
                                newmarginpositions.Add(mpos)
                            End If
                        End With
                    End If
                Else
                    ' This two-leg path books the order on its first underlying as given and on
                    ' its second underlying with the side reversed. The second leg takes its price
                    ' from SecondUnderlying.
                    Dim s2 As String = order.UnderlyingName
                    Dim s3 As String = order.SecondUnderlyingName
                    If newmarginpositions.Contains(s2, order.Price) Then
                        Dim m_margin As MarginPosition = newmarginpositions(s2, order.Price)
                        If order.BuySell = "B" Then
                            m_margin.Bought = m_margin.Bought + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos + order.Qty
                        Else
                            m_margin.Sold = m_margin.Sold + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos - order.Qty
                        End If

                        newmarginpositions(s2, order.Price) = m_margin
                        If m_margin.ClosePos = 0 Then
                            newmarginpositions.Remove(m_margin.Contract, order.Price)
                        End If

                    Else
                        mpos = New MarginPosition
                        mpos.IsNewPosition = True
                        With mpos
                            .Principle = pcode
                            .Member = order.Member
                            If order.BuySell = "B" Then
                                .Bought = .Bought + order.Qty
                                .ClosePos = .ClosePos + order.Qty
                            Else
                                .Sold = .Sold + order.Qty
                                .ClosePos = .ClosePos - order.Qty
                            End If
                            .OpenPrice = order.Price
                            .Contract = order.Contract
                            Dim fut As Contract = pContracts(.UnderlyingName)
                            If Not fut Is Nothing Then
                                .Underlying = fut
                            End If
                            If Not .Underlying Is Nothing Then
                                If Not .Underlying.Depth Is Nothing Then
                                    .CurrentPrice = CDbl(.Underlying.Depth.Last.ToString("#.#0"))
                                Else
                                    .CurrentPrice = .OpenPrice
                                End If
                            Else
                                .CurrentPrice = .OpenPrice
                            End If
                            If .CurrentPrice = 0 Then
                                .CurrentPrice = .OpenPrice
                            End If
                            If Not .ClosePos = 0 Then
                                newmarginpositions.Add(mpos)
                            End If
                        End With
                    End If

                    If newmarginpositions.Contains(s3, order.Price) Then
                        Dim m_margin As MarginPosition = newmarginpositions(s3, order.Price)
                        ' The reversed side means a buy of 3 adds +3 on the first leg and -3 on
                        ' the second.
                        If order.BuySell = "S" Then
                            m_margin.Bought = m_margin.Bought + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos + order.Qty
                        Else
                            m_margin.Sold = m_margin.Sold + order.Qty
                            m_margin.OpenPrice = order.Price
                            m_margin.ClosePos = m_margin.ClosePos - order.Qty
                        End If

                        newmarginpositions(s3, order.Price) = m_margin
                        If m_margin.ClosePos = 0 Then
                            newmarginpositions.Remove(m_margin.Contract, order.Price)
                        End If

                    Else
                        mpos = New MarginPosition
                        mpos.IsNewPosition = True
                        With mpos
                            .Principle = pcode
                            .Member = order.Member
                            If order.BuySell = "S" Then
                                .Bought = .Bought + order.Qty
                                .ClosePos = .ClosePos + order.Qty
                            Else
                                .Sold = .Sold + order.Qty
                                .ClosePos = .ClosePos - order.Qty
                            End If
                            .OpenPrice = order.Price
                            .Contract = s3
                            Dim fut As Contract = pContracts(.SecondUnderlyingName)
                            If Not fut Is Nothing Then
                                .SecondUnderlying = fut
                            End If
                            If .SecondUnderlying IsNot Nothing AndAlso .SecondUnderlying.Depth IsNot Nothing Then
                                .CurrentPrice = CDbl(.SecondUnderlying.Depth.Last.ToString("#.#0"))
                            Else
                                .CurrentPrice = .OpenPrice
                            End If

                            If .CurrentPrice = 0 Then
                                .CurrentPrice = .OpenPrice
                            End If

                            If Not .ClosePos = 0 Then
                                newmarginpositions.Add(mpos)
                            End If

                            mycode = .Member
                        End With
                    End If

                End If

            Next
            ' Stop-loss orders are skipped for probe runs that use temporary orders, so those runs
            ' compare only active orders on the same side.
            If Not UseTempOrders Then

                Dim stoploss As StoplossOrder

                For Each stoploss In _TodaysStoplossOrders

                    Try


                        ' Principle and Member for a new stop-loss position come from the
                        ' stop-loss SAFEXCode and the last member code seen in the earlier stages.
                        Dim pname As String = stoploss.SAFEXCode

                        If newmarginpositions.Contains(stoploss.Contract, stoploss.BuySell) Then
                            Dim m_margin As MarginPosition = newmarginpositions(stoploss.Contract, stoploss.BuySell)
                            If stoploss.BuySell = "B" Then
                                m_margin.Bought = m_margin.Bought + stoploss.Qty
                                m_margin.OpenPrice = stoploss.Price
                                m_margin.ClosePos = m_margin.ClosePos + stoploss.Qty
                            Else
                                m_margin.Sold = m_margin.Sold + stoploss.Qty
                                m_margin.OpenPrice = stoploss.Price
                                m_margin.ClosePos = m_margin.ClosePos - stoploss.Qty
                            End If

                            newmarginpositions(stoploss.Contract, stoploss.BuySell) = m_margin

                        Else
                            mpos = New MarginPosition
                            mpos.IsNewPosition = True
                            With mpos
                                .Principle = pname
                                .Member = mycode
                                If stoploss.BuySell = "B" Then
                                    .Bought = .Bought + stoploss.Qty
                                    .ClosePos = .ClosePos + stoploss.Qty
                                Else
                                    .Sold = .Sold + stoploss.Qty
                                    .ClosePos = .ClosePos - stoploss.Qty
                                End If
                                .Contract = stoploss.Contract
                                .Underlying = stoploss.Underlying
                                Dim fut As Contract = pContracts(.UnderlyingName)
                                If Not fut Is Nothing Then
                                    .Underlying = fut
                                End If
                                .SettlementDate = stoploss.SettlementDate
                                If .SettlementDate.Year < 2000 Then .SettlementDate = New Date((2000 + .SettlementDate.Year), .SettlementDate.Month, .SettlementDate.Day)

                                .OpenPrice = stoploss.Price
                                .CurrentPrice = .OpenPrice

                                ' Unlike the earlier stages, a stop-loss position is added without
                                ' a zero-quantity check. A stop-loss that throws is skipped
                                ' silently.
                                newmarginpositions.Add(mpos)
                            End With
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If

        End If

        Return newmarginpositions
    End Function

    Private Function GetMarginPositionsStoplossOrders() As MarginPositions

    End Function


#End Region

#Region "IComparable"
    ''' <summary>
    ''' Sorts accounts by SAFEX code using culture-sensitive String.CompareTo. An argument that is
    ''' not an Account makes DirectCast throw InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim otheraccount As Account = DirectCast(obj, Account)
        Return _SAFEXCode.CompareTo(otheraccount.SAFEXCode)
    End Function

#End Region

#Region "Fields"

    ''' <value>
    ''' Readonly - Returns check if the dataobject is complete
    ''' </value>
    ''' <remarks>
    ''' Readonly - custom code
    ''' </remarks>
    Public ReadOnly Property IsComplete() As String
        Get
            ' Reports only the first failing check, user name before SAFEX code. A result with no
            ' message means both passed.
            If IsStringEmpty(_UserName) Then
                Return "User Name can not be empty!"
            End If
            If IsStringEmpty(_SAFEXCode) Then
                Return "Safex Code can not be empty!"
            End If
            Return ""

        End Get
    End Property

#End Region

End Class
