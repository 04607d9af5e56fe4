' Handles the trading server's messages in the main form: dealer and password replies, market
' warnings, contract and depth updates, deal merges and removals, and order, position and deal
' refreshes. Live handlers change the per-account collections held under m_Users and push the same
' item to whichever grid form is open. Refresh data comes in two phases: each Refresh...Received
' call buffers one item in m_RefreshOrders, m_RefreshPositions or m_RefreshDeals, and the matching
' ...DoneReceived call wipes the accounts and forms, rebuilds them from the buffer and sets the
' buffer back to Nothing. Contracts cached in m_Contracts are used to link Underlying objects onto
' incoming orders, positions and deals, so a link is made only when the contract arrived first.
' Several handlers catch exceptions and append them to m_ErrorList instead of raising them.
Imports Ralmedex.Telnedor
Imports Ralmedex.Telnedor.FIX
Imports Ralmedex.News
Imports Ralmedex.Bases
Imports Ralmedex.Messaging
Imports Infragistics.Win.UltraWinGrid
Imports Ralmedex.Telnedor.Controls
Imports Ralmedex.Telnedor.ReadWriteUserSettings
Imports Ralmedex.Telnedor.LookUpCollections
Imports DevExpress.XtraEditors

Partial Public Class frmMain
    Inherits BaseForm

    ''' <summary>
    ''' Shows a message only for dealer logins and only when the reply carries error text; a reply
    ''' with an empty PasswordError produces nothing.
    ''' </summary>
    Private Sub DealerSavedFailureReceived(ByVal pass As Password)

        If m_LoginReply.IsDealer Then
            If pass.PasswordError <> "" Then
                ShowMessageMust("Dealer " & pass.UserName & " could not be saved! " & pass.PasswordError)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only dealer logins see the result; an empty PasswordError is treated as success.
    ''' </summary>
    Private Sub ResetPasswordReceived(ByVal pass As Password)

        If m_LoginReply.IsDealer Then
            If pass.PasswordError <> "" Then
                ShowMessageMust("Password could not be reset! " & pass.PasswordError)
            Else
                ShowMessageMust("Password reset successfully!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any exception from showing the warning is logged to m_ErrorList rather than propagated.
    ''' </summary>
    Private Sub MarketWarningReceived(ByVal wrn As MarketWarningData)

        Try
            ShowMessage(wrn.Warning)
        Catch ex As Exception
            m_ErrorList.Add("MarketWarningReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The deal is removed from the account found by its principal and again from the account found
    ''' by its sub-account, since it can be listed under either; an account lookup that returns
    ''' Nothing skips that half.
    ''' </summary>
    Private Sub RemoveDealReceived(ByVal dl As Deal)

        Dim acc As Account

        acc = GetAccountForSAFEX(dl.Principle)
        If acc Is Nothing = False Then
            acc.TodaysDeals.Remove(dl.DealSeq)
            If m_DealsForm Is Nothing = False Then
                m_DealsForm.DeleteData(dl.DealSeq)
            End If
        End If

        acc = GetAccountForSAFEX(dl.SubAcc)
        If acc Is Nothing = False Then
            acc.TodaysDeals.Remove(dl.DealSeq)
            If m_DealsForm Is Nothing = False Then
                m_DealsForm.DeleteData(dl.DealSeq)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Merges several deals into the one at SeqNrs(0). Going from the last index to the first, each
    ''' deal found has its Qty added to q; deals at later indexes are removed, and the first deal is
    ''' kept with the summed quantity and cdd.Price. Example: SeqNrs {10, 11, 12} with quantities 5,
    ''' 3 and 2 leaves deal 10 with Qty 10 and deals 11 and 12 removed.
    ''' </summary>
    Private Sub AddDealsReceived(ByVal cdd As AddDeals)

        Dim acc As Account, x As Integer, dl As Deal, seq As Long, q As Integer

        Try

            ' The first sequence number decides which account is searched; sequence numbers not
            ' held by that account are skipped.
            seq = cdd.SeqNrs(0)
            acc = GetAccountForDeal(seq)
            If acc Is Nothing = False Then
                ' Counting down makes index 0 come last, when q already holds every other deal's
                ' quantity.
                For x = cdd.SeqNrs.Count - 1 To 0 Step -1
                    seq = cdd.SeqNrs(x)
                    For Each dl In acc.TodaysDeals
                        If dl.DealSeq = seq Then
                            q += dl.Qty()
                            If x = 0 Then
                                dl.Qty = q
                                dl.Price = cdd.Price
                                acc.TodaysDeals.Item(dl.DealSeq) = dl
                                If m_DealsForm Is Nothing = False Then
                                    m_DealsForm.SetData(dl)
                                End If
                            Else
                                acc.TodaysDeals.Remove(dl.DealSeq)
                                If m_DealsForm Is Nothing = False Then
                                    m_DealsForm.DeleteData(dl.DealSeq)
                                End If
                            End If
                            ' Leaving the inner loop straight after a Remove stops enumeration of
                            ' a collection that has just been changed.
                            Exit For
                        End If
                    Next
                Next
                ' Margin figures are recalculated for the account after the merge.
                If m_MarginCash Is Nothing = False Then
                    m_MarginCash.UpdateAccount(acc)
                End If
            End If

        Catch ex As Exception
            m_ErrorList.Add("CDDReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Linear search over every user's accounts; returns the first account whose TodaysDeals
    ''' contains seq, or Nothing if none does.
    ''' </summary>
    Private Function GetAccountForDeal(ByVal seq As Long) As Account

        Dim u As User, a As Account

        For Each u In m_Users
            For Each a In u.Accounts
                If a.TodaysDeals.Contains(seq) Then
                    Return a
                End If
            Next
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Upsert keyed by ContractName, so a later message for the same name replaces the cached
    ''' contract.
    ''' </summary>
    Private Sub ContractReceived(ByVal ctr As Contract)

        If m_Contracts.Contains(ctr.ContractName) Then
            m_Contracts.Item(ctr.ContractName) = ctr
        Else
            m_Contracts.Add(ctr)
        End If

    End Sub

    ''' <summary>
    ''' Caches the latest depth per contract. For futures, calls, securities and puts, Mid and
    ''' Volatility are copied from the depth stored under UnderlyingName. The mid is the average of
    ''' the underlying's best bid and offer when both exist and are nonzero, e.g. bid 100 and offer
    ''' 102 give 101; otherwise the underlying's own Mid is used.
    ''' </summary>
    Private Sub DepthReceived(ByVal pDepth As Depth)

        Dim depthOld As Depth, vol As Single, theMid As Single
        Try
            If pDepth.ContractType = ContractTypes.Future Or pDepth.ContractType = ContractTypes.Call Or _
                pDepth.ContractType = ContractTypes.Security Or pDepth.ContractType = ContractTypes.Put Then

                depthOld = m_Depths(pDepth.UnderlyingName)
                If Not depthOld Is Nothing Then
                    vol = depthOld.Volatility
                    'Hack to cope with LSE positions where depths do not have MID
                    If depthOld.BidPrices.Count > 0 And depthOld.OfferPrices.Count > 0 Then
                        If depthOld.BidPrices(0) <> 0 And depthOld.OfferPrices(0) <> 0 Then
                            theMid = (depthOld.BidPrices(0) + depthOld.OfferPrices(0)) / 2
                        Else
                            theMid = depthOld.Mid
                        End If
                    Else
                        theMid = depthOld.Mid
                    End If
                    pDepth.Mid = theMid
                    pDepth.Volatility = vol
                End If
            End If

            ' Must run before the new depth is stored, because UpdateMarketTicker compares against
            ' the previous depth still in m_Depths.
            UpdateMarketTicker(pDepth)

            If m_Depths.Contains(pDepth.Contract) Then
                m_Depths.Item(pDepth.Contract) = pDepth
            Else
                m_Depths.Add(pDepth)
            End If

            ' During initialisation the depth is cached but the grids are not updated.
            If m_InInit = False Then
                UpdateDepthReceived(pDepth)
            End If

        Catch ex As Exception
            m_ErrorList.Add("DepthReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' When logdepthon is set, writes top-of-book as one CSV line to a daily file under Log\Depth,
    ''' only for contracts whose name contains one of two fixed strings. Fields are timestamp,
    ''' contract, offer price, offer quantity, bid price, bid quantity.
    ''' </summary>
    Private Sub LogDepth(ByVal pDepth As Depth)

        Dim sline As String
        Dim bidprice As String
        Dim bidVol As String
        Dim OfferPrice As String
        Dim offervol As String
        If logdepthon Then


            If pDepth.Contract.Contains("JUN10 ALSI") Or pDepth.Contract.Contains("JUL10 WMAZ") Then
                If pDepth.OfferPrices.Count > 0 Then
                    offervol = pDepth.OfferQtys(0).ToString
                    OfferPrice = pDepth.OfferPrices(0).ToString
                Else
                    ' An empty side is written as 0; the integer is implicitly converted to the
                    ' string "0".
                    offervol = 0
                    OfferPrice = 0
                End If
                If pDepth.BidPrices.Count > 0 Then
                    bidVol = pDepth.BidQtys(0).ToString
                    bidprice = pDepth.BidPrices(0).ToString
                Else
                    bidVol = 0
                    bidprice = 0
                End If
                sline = Date.Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & "," & pDepth.Contract & "," & _
                OfferPrice & "," & offervol & "," & bidprice & "," & bidVol

                WriteToLogFile(sline, "Log\Depth", Date.Today.ToString("yyyy-MM-dd") & " depthlog.log")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds ticker lines by comparing the new depth with the cached one; a contract seen for the
    ''' first time produces no lines. A rise in Volume is reported as a deal of the difference, e.g.
    ''' volume 120 after 100 gives a deal of 20 at the Last price. Bid and ask lines appear when the
    ''' top price or quantity on that side changes.
    ''' </summary>
    Private Sub UpdateMarketTicker(ByVal pDepth As Depth)

        Dim str As String, oldDepth As Depth
        Dim Vol As Integer
        If m_Depths.Contains(pDepth.Contract) Then
            oldDepth = m_Depths(pDepth.Contract)

            ' A volume that falls or stays the same produces no deal line.
            If pDepth.Volume > oldDepth.Volume Then
                Vol = pDepth.Volume - oldDepth.Volume

                str = "Deal: " & pDepth.Contract & " " & Vol.ToString & " " & pDepth.Last.ToString

                ' Each line is kept on the ticker stack and also sent to the ticker form if one is
                ' open.
                _MarketTicker.AddElementToStack(str)
                UpdateMarketTickerForm(str)

            End If

            If pDepth.BidQty <> oldDepth.BidQty Or pDepth.Bid <> oldDepth.Bid Then
                str = "Bid: " & pDepth.Contract & " " & pDepth.BidQty.ToString & " " & pDepth.Bid.ToString

                _MarketTicker.AddElementToStack(str)
                UpdateMarketTickerForm(str)
            End If

            If pDepth.OfferQty <> oldDepth.OfferQty Or pDepth.Offer <> oldDepth.Offer Then
                str = "Ask: " & pDepth.Contract & " " & pDepth.OfferQty.ToString & " " & pDepth.Offer.ToString

                _MarketTicker.AddElementToStack(str)
                UpdateMarketTickerForm(str)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form is optional; entries are kept in _MarketTicker whether or not it is open.
    ''' </summary>
    Private Sub UpdateMarketTickerForm(ByVal value As String)

        If _MarketTickerForm Is Nothing = False Then
            _MarketTickerForm.AddElement(value)
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the market ticker: the stack always gets the text, the form only when open.
    ''' </summary>
    Private Sub UpdateDealTicker(ByVal pText As String)

        _DealTicker.AddElementToStack(pText)

        UpdateDealTickerForm(pText)

    End Sub

    Private Sub UpdateDealTickerForm(ByVal value As String)

        If _DealTickerForm Is Nothing = False Then
            _DealTickerForm.AddElement(value)
        End If

    End Sub

    ''' <summary>
    ''' Buffers one order of a refresh batch. Underlying and SecondUnderlying are linked from
    ''' m_Contracts when found and left as they were otherwise; the buffer is created on the first
    ''' item.
    ''' </summary>
    Private Sub RefreshOrderReceived(ByVal pOrder As Order)

        Dim C As Contract, c2 As Contract
        If pOrder.Underlying Is Nothing Then
            C = m_Contracts.Item(pOrder.UnderlyingName)
            If C Is Nothing = False Then
                pOrder.Underlying = C
            End If
        End If
        If pOrder.SecondUnderlyingName <> "" Then
            c2 = m_Contracts.Item(pOrder.SecondUnderlyingName)
            If c2 Is Nothing = False Then
                pOrder.SecondUnderlying = c2
            End If
        End If

        If m_RefreshOrders Is Nothing Then
            m_RefreshOrders = New Orders()
        End If

        m_RefreshOrders.Add(pOrder)

    End Sub

    ''' <summary>
    ''' Buffers one position of a refresh batch, linking cached contracts the same way as orders.
    ''' </summary>
    Private Sub RefreshPositionReceived(ByVal pPos As Position)

        Dim C As Contract, C2 As Contract
        If pPos.Underlying Is Nothing Then
            C = m_Contracts.Item(pPos.UnderlyingName)
            If C Is Nothing = False Then
                pPos.Underlying = C
            End If
        End If
        If pPos.SecondUnderlyingName <> "" Then
            C2 = m_Contracts.Item(pPos.SecondUnderlyingName)
            If C2 Is Nothing = False Then
                pPos.SecondUnderlying = C2
            End If
        End If

        If m_RefreshPositions Is Nothing Then
            m_RefreshPositions = New Positions()
        End If

        m_RefreshPositions.Add(pPos)

    End Sub

    ''' <summary>
    ''' Ends a position refresh. With no buffer or an empty one, existing positions stay untouched;
    ''' otherwise every account's positions and the form are wiped and rebuilt from the buffer.
    ''' Positions whose Principle matches no account are dropped.
    ''' </summary>
    Private Sub RefreshPositionsDoneReceived()

        Dim pos As Position, acc As Account, u As User, a As Account

        If m_RefreshPositions Is Nothing Then
            Exit Sub
        End If

        If m_RefreshPositions.Count = 0 Then
            ' An empty batch still resets the buffer so the next batch starts fresh.
            m_RefreshPositions = Nothing
            Exit Sub
        End If

        If m_PositionsForm Is Nothing = False Then
            m_PositionsForm.DeleteAllPositions()
        End If

        For Each u In m_Users
            For Each a In u.Accounts
                a.TodaysPositions.Clear()
            Next
        Next

        For Each pos In m_RefreshPositions

            acc = GetAccountForSAFEX(pos.Principle)
            If acc Is Nothing = False Then
                ' Keyed by principal and contract, so a pair repeated in the batch keeps its last
                ' entry.
                If acc.TodaysPositions.Contains(pos.Principle, pos.Contract) Then
                    acc.TodaysPositions.Item(pos.Principle, pos.Contract) = pos
                Else
                    acc.TodaysPositions.Add(pos)
                End If
                If m_PositionsForm Is Nothing = False Then
                    m_PositionsForm.SetData(pos)
                End If
            End If

        Next

        ' Clearing the buffer lets the next Refresh...Received call start a new batch.
        m_RefreshPositions = Nothing

    End Sub

    ''' <summary>
    ''' Ends an order refresh: active and completed orders are cleared everywhere, then state 'A'
    ''' orders are rebuilt into active lists and 'D' into completed lists; orders in any other
    ''' state, or with no matching account, are dropped. Suspended orders are left unchanged.
    ''' </summary>
    Private Sub RefreshOrderDoneReceived()

        Dim o As Order, acc As Account, u As User, a As Account

        If m_RefreshOrders Is Nothing Then
            Exit Sub
        End If

        If m_RefreshOrders.Count = 0 Then
            m_RefreshOrders = Nothing
            Exit Sub
        End If

        If m_CompletedOrders Is Nothing = False Then
            m_CompletedOrders.DeleteAll()
        End If

        If m_ActiveOrders Is Nothing = False Then
            m_ActiveOrders.DeleteAll()
        End If

        For Each u In m_Users
            For Each a In u.Accounts
                a.TodaysCompletedOrders.Clear()
                a.TodaysActiveOrders.Clear()
            Next
        Next

        For Each o In m_RefreshOrders

            acc = GetAccountForSAFEX(o.Principle)
            If acc Is Nothing = False Then
                Select Case o.State

                    Case "A"c
                        If acc.TodaysActiveOrders.Contains(o.Seq) Then
                            acc.TodaysActiveOrders.Item(o.Seq) = o
                        Else
                            acc.TodaysActiveOrders.Add(o)
                        End If
                        If m_ActiveOrders Is Nothing = False Then
                            m_ActiveOrders.SetData(o)
                        End If

                    Case "D"c
                        If acc.TodaysCompletedOrders.Contains(o.Seq) Then
                            acc.TodaysCompletedOrders.Item(o.Seq) = o
                        Else
                            acc.TodaysCompletedOrders.Add(o)
                        End If
                        If m_CompletedOrders Is Nothing = False Then
                            m_CompletedOrders.SetData(o)
                        End If

                End Select
            End If

        Next

        m_RefreshOrders = Nothing

    End Sub

    ''' <summary>
    ''' Buffers one deal of a refresh batch; only the primary underlying is linked.
    ''' </summary>
    Private Sub RefreshDealReceived(ByVal pDeal As Deal)

        Dim C As Contract
        If pDeal.Underlying Is Nothing Then
            C = m_Contracts.Item(pDeal.UnderlyingName)
            If C Is Nothing = False Then
                pDeal.Underlying = C
            End If
        End If

        If m_RefreshDeals Is Nothing Then
            m_RefreshDeals = New Deals()
        End If

        m_RefreshDeals.Add(pDeal)

    End Sub

    ''' <summary>
    ''' Ends a deal refresh by wiping every account's deals and the form, then rebuilding. Each deal
    ''' goes to the account for its Principle, falling back to its SubAcc; deals matching neither
    ''' are dropped. An empty or missing buffer leaves existing deals as they are.
    ''' </summary>
    Private Sub RefreshDealDoneReceived()

        Dim d As Deal, acc As Account, u As User, a As Account

        If m_RefreshDeals Is Nothing Then
            Exit Sub
        End If

        If m_RefreshDeals.Count = 0 Then
            m_RefreshDeals = Nothing
            Exit Sub
        End If

        If m_DealsForm Is Nothing = False Then
            m_DealsForm.DeleteAllDeals()
        End If

        For Each u In m_Users
            For Each a In u.Accounts
                a.TodaysDeals.Clear()
            Next
        Next

        For Each d In m_RefreshDeals

            acc = GetAccountForSAFEX(d.Principle)

            If acc Is Nothing Then
                acc = GetAccountForSAFEX(d.SubAcc)
            End If

            If acc Is Nothing = False Then
                ' Plain Add rather than upsert, since every list was just cleared.
                acc.TodaysDeals.Add(d)
                If m_DealsForm Is Nothing = False Then
                    m_DealsForm.SetData(d)
                End If
            End If

        Next

        m_RefreshDeals = Nothing

    End Sub

    ''' <summary>
    ''' Live order update, ignored when the principal has no account. State "A" upserts into active
    ''' orders and "D" into completed orders; a "D" order is not removed from the active list here.
    ''' Other states change nothing.
    ''' </summary>
    Private Sub OrderReceived(ByVal pOrder As Order)

        Dim acc As Account, C As Contract, c2 As Contract

        Try

            acc = m_Users.GetAccountForSAFEX(pOrder.Principle)
            If acc Is Nothing Then
                Exit Sub
            End If

            If pOrder.Underlying Is Nothing Then
                C = m_Contracts.Item(pOrder.UnderlyingName)
                If C Is Nothing = False Then
                    pOrder.Underlying = C
                End If
            End If
            If pOrder.SecondUnderlyingName <> "" Then
                c2 = m_Contracts.Item(pOrder.SecondUnderlyingName)
                If c2 Is Nothing = False Then
                    pOrder.SecondUnderlying = c2
                End If
            End If

            If pOrder.State = "A" Then
                If acc.TodaysActiveOrders.Contains(pOrder.Seq) Then
                    acc.TodaysActiveOrders.Item(pOrder.Seq) = pOrder
                Else
                    acc.TodaysActiveOrders.Add(pOrder)
                End If
                If m_ActiveOrders Is Nothing = False Then
                    m_ActiveOrders.SetData(pOrder)
                End If
            ElseIf pOrder.State = "D" Then
                If acc.TodaysCompletedOrders.Contains(pOrder.Seq) Then
                    acc.TodaysCompletedOrders.Item(pOrder.Seq) = pOrder
                Else
                    acc.TodaysCompletedOrders.Add(pOrder)
                End If
                If m_CompletedOrders Is Nothing = False Then
                    m_CompletedOrders.SetData(pOrder)
                End If
            End If

        Catch ex As Exception
            m_ErrorList.Add("OrderDataReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Applies an order action. For non-delete actions, state "A" upserts into active orders and
    ''' state "S" moves the order out of active with a message and into the suspended list. For
    ''' delete actions, only state "D" is handled: the order leaves the active list and is upserted
    ''' into completed. Any other combination changes nothing.
    ''' </summary>
    Private Sub OrderActionReceived(ByVal pOrder As OrderAction)

        Dim acc As Account, C As Contract, c2 As Contract, params() As String, sz As String

        Try

            acc = m_Users.GetAccountForSAFEX(pOrder.OrderData.Principle)
            If acc Is Nothing Then
                Exit Sub
            End If

            If pOrder.OrderData.Underlying Is Nothing Then
                C = m_Contracts.Item(pOrder.OrderData.UnderlyingName)
                If C Is Nothing = False Then
                    pOrder.OrderData.Underlying = C
                End If
            End If
            If pOrder.OrderData.SecondUnderlyingName <> "" Then
                c2 = m_Contracts.Item(pOrder.OrderData.SecondUnderlyingName)
                If c2 Is Nothing = False Then
                    pOrder.OrderData.SecondUnderlying = c2
                End If
            End If

            If pOrder.MyAction <> Action.Delete Then
                If pOrder.OrderData.State = "A" Then
                    If acc.TodaysActiveOrders.Contains(pOrder.OrderData.Seq) Then
                        acc.TodaysActiveOrders.Item(pOrder.OrderData.Seq) = pOrder.OrderData
                    Else
                        acc.TodaysActiveOrders.Add(pOrder.OrderData)
                    End If
                    If m_ActiveOrders Is Nothing = False Then
                        m_ActiveOrders.SetData(pOrder.OrderData)
                    End If
                ElseIf pOrder.OrderData.State = "S" Then
                    If acc.TodaysActiveOrders.Contains(pOrder.OrderData.Seq) Then
                        acc.TodaysActiveOrders.Remove(pOrder.OrderData.Seq)
                        If m_ActiveOrders Is Nothing = False Then
                            m_ActiveOrders.DeleteData(pOrder.OrderData.Seq)
                        End If
                        ' For any other BuySell value sz stays Nothing, which String.Concat writes
                        ' as empty text.
                        If pOrder.OrderData.BuySell = "B" Then
                            sz = "buy"
                        ElseIf pOrder.OrderData.BuySell = "S" Then
                            sz = "sell"
                        End If
                        params = New String() {"The order for ", pOrder.OrderData.Principle, " to  ", sz, " ", _
                            pOrder.OrderData.Qty.ToString, " ", pOrder.OrderData.Contract, " contract(s) has been suspended!"}
                        ShowMessage(String.Concat(params))
                    End If
                    ' The suspended list gets the order once per sequence number, even if it was
                    ' never active; an existing entry is not replaced.
                    If acc.TodaysSuspendedOrders.Contains(pOrder.OrderData.Seq) = False Then
                        acc.TodaysSuspendedOrders.Add(pOrder.OrderData)
                        If m_SuspendedOrders Is Nothing = False Then
                            m_SuspendedOrders.SetData(pOrder.OrderData)
                        End If
                    End If
                End If
            Else
                If pOrder.OrderData.State = "D" Then
                    If acc.TodaysActiveOrders.Contains(pOrder.OrderData.Seq) Then
                        acc.TodaysActiveOrders.Remove(pOrder.OrderData.Seq)
                        If m_ActiveOrders Is Nothing = False Then
                            m_ActiveOrders.DeleteData(pOrder.OrderData.Seq)
                        End If
                    End If
                    If acc.TodaysCompletedOrders.Contains(pOrder.OrderData.Seq) Then
                        acc.TodaysCompletedOrders.Item(pOrder.OrderData.Seq) = pOrder.OrderData
                    Else
                        acc.TodaysCompletedOrders.Add(pOrder.OrderData)
                    End If
                    If m_CompletedOrders Is Nothing = False Then
                        m_CompletedOrders.SetData(pOrder.OrderData)
                    End If
                End If
            End If

        Catch ex As Exception
            m_ErrorList.Add("OrderActionDataReceived : " & ex.ToString)
        End Try

    End Sub

End Class
