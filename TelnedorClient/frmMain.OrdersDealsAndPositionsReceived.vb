' Applies incoming order, stop-loss, limit-order, deal and position messages to the in-memory
' accounts under m_Users, refreshes whichever grid windows are open, and announces events through
' ShowMessage. Each handler first finds the target account, either by scanning every user's
' accounts for a matching sequence or by looking up a code carried in the message, and returns
' quietly when no account matches. A child window is updated only when its field is not Nothing,
' so closed windows are skipped while the account collections are still changed. Deal handlers
' also settle matching active orders, refresh the margin window and feed the deal ticker. Handlers
' wrapped in Try record exceptions in m_ErrorList instead of passing them on.
Imports System.IO
Imports System.Collections.Generic
Imports system.Runtime.InteropServices
Imports Ralmedex.Telnedor
Imports Ralmedex.Telnedor.Controls

Imports Ralmedex.Broadcast
Imports Ralmedex.Bases

Partial Public Class frmMain
    Inherits Ralmedex.Bases.BaseForm

    ''' <summary>
    ''' Scans every account of every user for an active order keyed by pMsg.NewSeq. The first match
    ''' is removed from the account and from the active-orders grid, a cancellation message is
    ''' shown, and Exit Sub ends both loops so no later account is examined. If no account holds the
    ''' sequence, nothing happens.
    ''' </summary>
    Private Sub CancelOrderReceived(ByVal pMsg As SuspendOrder)
        Dim buySell As String
        For Each d As User In m_Users
            For Each acc As Account In d.Accounts
                If acc.TodaysActiveOrders.Contains(pMsg.NewSeq) Then
                    ' The order object is taken out before removal so its fields are still
                    ' available to build the message once it has left the collection.
                    Dim o As Order = CType(acc.TodaysActiveOrders(pMsg.NewSeq), Order)
                    acc.TodaysActiveOrders.Remove(o.Seq)
                    If Not (m_ActiveOrders Is Nothing) Then
                        m_ActiveOrders.DeleteData(o.Seq)
                    End If

                    ' "B" maps to "buy" and "S" to "sell". With Principle "P1", BuySell "S", Qty 5
                    ' and Contract "XYZ" the text reads "The order for P1 to  sell 5 XYZ
                    ' contract(s) has been cancelled!", and the literal keeps its two spaces after
                    ' "to".
                    If o.BuySell = "B" Then
                        buySell = "buy"
                    ElseIf o.BuySell = "S" Then
                        buySell = "sell"
                    End If
                    Dim str As String = "The order for " + o.Principle + " to  " + buySell + " " + o.Qty.ToString + " " + o.Contract + " contract(s) has been cancelled!"
                    ShowMessage(str)
                    Exit Sub
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Follows the same search as CancelOrderReceived, but moves the first matching active order
    ''' into the account's suspended orders and shows the suspended-orders grid instead of
    ''' discarding the order.
    ''' </summary>
    Private Sub SuspendOrderReceived(ByVal pMsg As SuspendOrder)
        Dim buySell As String
        For Each d As User In m_Users
            For Each acc As Account In d.Accounts
                If acc.TodaysActiveOrders.Contains(pMsg.NewSeq) Then
                    Dim o As Order = CType(acc.TodaysActiveOrders(pMsg.NewSeq), Order)
                    ' The state is set to "S" before the order is added, so both the suspended
                    ' collection and the suspended grid receive it already marked as suspended.
                    o.State = "S"
                    acc.TodaysSuspendedOrders.Add(o)
                    acc.TodaysActiveOrders.Remove(o.Seq)

                    If Not (m_ActiveOrders Is Nothing) Then
                        m_ActiveOrders.DeleteData(o.Seq)
                    End If

                    If Not (m_SuspendedOrders Is Nothing) Then
                        m_SuspendedOrders.SetData(o)
                    End If

                    If o.BuySell = "B" Then
                        buySell = "buy"
                    ElseIf o.BuySell = "S" Then
                        buySell = "sell"
                    End If
                    Dim str As String = "The order for " + o.Principle + " to  " + buySell + " " + o.Qty.ToString + " " + o.Contract + " contract(s) has been suspended!"
                    ShowMessage(str)
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Completes the stop-loss order's contract links from m_Contracts, then inserts it into the
    ''' account's stop-loss orders, or replaces the existing entry, keyed by ReferenceCode. When the
    ''' account exists, the open stop-loss grid is refreshed.
    ''' </summary>
    Private Sub StoplossOrderReceived(ByVal pOrder As StoplossOrder)

        Try
            If pOrder.Underlying Is Nothing Then
                ' The first underlying is looked up by name only when the message arrived without
                ' one. If the lookup yields Nothing, the field is left as it was.
                Dim inst As Contract = Me.m_Contracts(pOrder.UnderlyingName)
                If Not inst Is Nothing Then
                    pOrder.Underlying = inst
                End If
            End If
            ' The second underlying is resolved only for a non-empty name. Any value already
            ' present is overwritten whenever the lookup finds a contract.
            If pOrder.SecondUnderlyingName <> "" Then
                Dim inst As Contract = Me.m_Contracts(pOrder.SecondUnderlyingName)
                If Not inst Is Nothing Then
                    pOrder.SecondUnderlying = inst
                End If
            End If

            ' Orders for a SAFEX code that maps to no account are dropped without any record.
            Dim acc As Account = GetAccountForSAFEX(pOrder.SAFEXCode)
            If acc Is Nothing Then
                Exit Sub
            End If

            ' This is an upsert. A repeated message for the same reference code replaces the
            ' stored order instead of adding a second entry.
            If (acc.TodaysStoplossOrders.Contains(pOrder.ReferenceCode)) Then
                acc.TodaysStoplossOrders(pOrder.ReferenceCode) = pOrder
            Else
                acc.TodaysStoplossOrders.Add(pOrder)
            End If

            If Not (m_StoplossOrders Is Nothing) Then
                m_StoplossOrders.SetData(pOrder)
            End If


        Catch ex As Exception
            ' The handler name is prefixed to the full exception text, and the exception is not
            ' rethrown.
            m_ErrorList.Add("StoplossOrderDataReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes a pending stop-loss order by reference code. The grid row is deleted only when the
    ''' account actually held that code.
    ''' </summary>
    Private Sub SuspendStoplossOrderReceived(ByVal pReferenceCode As String, ByVal SAFEXCode As String)
        Dim acc As Account = GetAccountForSAFEX(SAFEXCode)
        If acc Is Nothing Then
            Exit Sub
        End If

        If (acc.TodaysStoplossOrders.Contains(pReferenceCode)) Then
            acc.TodaysStoplossOrders.Remove(pReferenceCode)
            If Not (m_StoplossOrders Is Nothing) Then
                m_StoplossOrders.DeleteData(pReferenceCode)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Drops the stop-loss order from the account's pending list and the grid, then announces that
    ''' it has been placed. The message is shown whether or not the order was pending, as long as
    ''' the account exists.
    ''' </summary>
    Private Sub ExecuteStoplossOrder(ByVal pOrder As StoplossOrder)
        Dim acc As Account = GetAccountForSAFEX(pOrder.SAFEXCode)

        If acc Is Nothing Then
            Exit Sub
        End If

        If (acc.TodaysStoplossOrders.Contains(pOrder.ReferenceCode)) Then
            acc.TodaysStoplossOrders.Remove(pOrder.ReferenceCode)
            If Not (m_StoplossOrders Is Nothing) Then
                m_StoplossOrders.DeleteData(pOrder.ReferenceCode)
            End If

        End If

        Dim buySell As String
        If pOrder.BuySell = "B" Then
            buySell = "buy"
        ElseIf pOrder.BuySell = "S" Then
            buySell = "sell"
        End If
        ' The price format "#.#0" gives two decimals, so 12.5 is shown as "12.50".
        Dim str As String = "The stoploss order for " + pOrder.SAFEXCode + " to " + buySell + " " + pOrder.Qty.ToString + " " + pOrder.Contract + " contract(s) at a price of " + pOrder.Price.ToString("#.#0") + " has been placed."
        ShowMessage(str)
    End Sub


    ''' <summary>
    ''' Mirrors StoplossOrderReceived for limit orders, upserting by ReferenceCode into
    ''' TodaysLimitOrders and refreshing the open limit-order grid.
    ''' </summary>
    Private Sub LimitOrderReceived(ByVal pOrder As LimitOrder)

        Try
            If pOrder.Underlying Is Nothing Then
                Dim inst As Contract = Me.m_Contracts(pOrder.UnderlyingName)
                If Not inst Is Nothing Then
                    pOrder.Underlying = inst
                End If
            End If
            If pOrder.SecondUnderlyingName <> "" Then
                Dim inst As Contract = Me.m_Contracts(pOrder.SecondUnderlyingName)
                If Not inst Is Nothing Then
                    pOrder.SecondUnderlying = inst
                End If
            End If

            Dim acc As Account = GetAccountForSAFEX(pOrder.SAFEXCode)
            If acc Is Nothing Then
                Exit Sub
            End If

            If (acc.TodaysLimitOrders.Contains(pOrder.ReferenceCode)) Then
                acc.TodaysLimitOrders(pOrder.ReferenceCode) = pOrder
            Else
                acc.TodaysLimitOrders.Add(pOrder)
            End If
            If Not (m_LimitOrders Is Nothing) Then
                m_LimitOrders.SetData(pOrder)
            End If


        Catch ex As Exception
            m_ErrorList.Add("LimitOrderDataReceived : " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the limit order and its grid row by reference code without first checking that the
    ''' code is present.
    ''' </summary>
    Private Sub SuspendLimitOrderReceived(ByVal pReferenceCode As String, ByVal SAFEXCode As String)
        Dim acc As Account = GetAccountForSAFEX(SAFEXCode)
        If acc Is Nothing Then
            Exit Sub
        End If
        acc.TodaysLimitOrders.Remove(pReferenceCode)
        If Not (m_LimitOrders Is Nothing) Then
            m_LimitOrders.DeleteData(pReferenceCode)
        End If
    End Sub

    ''' <summary>
    ''' Only announces the placed limit order. The account lookup just decides whether the message
    ''' is shown, and the order stays in TodaysLimitOrders.
    ''' </summary>
    Private Sub ExecuteLimitOrder(ByVal pOrder As LimitOrder)
        Dim acc As Account = GetAccountForSAFEX(pOrder.SAFEXCode)

        If acc Is Nothing Then
            Exit Sub
        End If

        Dim buySell As String
        If pOrder.BuySell = "B" Then
            buySell = "buy"
        ElseIf pOrder.BuySell = "S" Then
            buySell = "sell"
        End If
        Dim str As String = "The limit order for " + pOrder.SAFEXCode + " to " + buySell + " " + pOrder.Qty.ToString + " " + pOrder.Contract + " contract(s) at a price of " + pOrder.Price.ToString("#.#0") + " has been placed."
        ShowMessage(str)
    End Sub

    ''' <summary>
    ''' Builds the failure notice from the message's own fields, because no account is looked up.
    ''' The side text carries a trailing space, so it runs "to buy 3 XYZ". The reason is appended on
    ''' a new line only when it is non-empty.
    ''' </summary>
    Private Sub FailedOrderReceived(ByVal pFailedOrder As Ralmedex.Telnedor.FailedOrder)
        Dim buySell As String
        If pFailedOrder.BS = "B" Then
            buySell = "buy "
        ElseIf pFailedOrder.BS = "S" Then
            buySell = "sell "
        End If
        Dim cntrct As String = pFailedOrder.Contract

        Dim str As String = "The order from " + pFailedOrder.SAFEXCode + " to " + buySell + pFailedOrder.Qty.ToString + " " + cntrct + " has been failed!"
        If Not pFailedOrder.FailReason = "" Then
            str = str + vbCrLf + "The reason is : " + pFailedOrder.FailReason
        End If
        ShowMessage(str)
    End Sub

    ''' <summary>
    ''' Splits a deal in every account that holds it. The deal keyed by ad.DealSeq loses ad.Qty, and
    ''' the deal keyed by ad.NewSeq takes ad.Qty together with the exchange reference, subaccount
    ''' and price. For example, an original of 10 and ad.Qty 4 leaves the original at 6 and sets the
    ''' new deal to 4. The new deal must already be present, because this method never adds one.
    ''' </summary>
    Private Sub SplitDealReceived(ByVal ad As AssignDeal)
        For Each d As User In Me.m_Users
            For Each acc As Account In d.Accounts
                ' The deals are copied into a snapshot list so that entries can be removed from
                ' TodaysDeals while the loop runs without changing the collection being
                ' enumerated.
                Dim dealList As New List(Of Deal)
                For Each dl As Deal In acc.TodaysDeals
                    dealList.Add(dl)
                Next
                For Each dl As Deal In dealList
                    If dl.DealSeq = ad.DealSeq Then
                        dl.Qty -= ad.Qty
                        ' When the split takes the whole quantity, for example 4 out of 4, the
                        ' original deal is removed from the account and the grid instead of being
                        ' kept at zero.
                        If dl.Qty <= 0 Then
                            acc.TodaysDeals.Remove(dl.DealSeq)

                            If Not Me.m_DealsForm Is Nothing Then
                                m_DealsForm.DeleteData(ad.DealSeq)
                            End If
                        Else
                            ' The reduced deal is stored back under its own key, and the grid row
                            ' is refreshed.
                            acc.TodaysDeals(ad.DealSeq) = dl

                            If Not (m_DealsForm Is Nothing) Then
                                m_DealsForm.SetData(dl)
                            End If
                        End If
                    ElseIf dl.DealSeq = ad.NewSeq Then
                        dl.Qty = ad.Qty
                        dl.ExchangeRef = ad.ExchangeRef
                        dl.SubAcc = ad.SubAccount
                        dl.Price = ad.Price
                        acc.TodaysDeals(ad.NewSeq) = dl

                        If Not (m_DealsForm Is Nothing) Then
                            m_DealsForm.SetData(dl)
                        End If

                    End If
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Resolves the account by Principle and falls back to SubAcc, then upserts the deal by
    ''' DealSeq. A deal that was already known only refreshes the grid. First arrivals also settle
    ''' the originating order, notify the user, refresh margin and feed the ticker, but only when
    ''' m_InInit is False.
    ''' </summary>
    Private Sub DealReceived(ByVal pDeal As Deal)
        Try
            Dim exists As Boolean = False
            If pDeal.Underlying Is Nothing Then
                Dim inst As Contract = Me.m_Contracts(pDeal.UnderlyingName)
                If Not inst Is Nothing Then
                    pDeal.Underlying = inst
                End If
            End If

            Dim acc As Account = m_Users.GetAccountForSAFEX(pDeal.Principle)
            If acc Is Nothing Then
                acc = m_Users.GetAccountForSAFEX(pDeal.SubAcc)
            End If
            If acc Is Nothing Then
                Exit Sub
            End If

            If (acc.TodaysDeals.Contains(pDeal.DealSeq)) Then
                acc.TodaysDeals(pDeal.DealSeq) = pDeal
                exists = True
            Else
                acc.TodaysDeals.Add(pDeal)
            End If

            If Not (m_DealsForm Is Nothing) Then
                m_DealsForm.SetData(pDeal)
            End If

            ' Returning here keeps a repeated deal message from reducing the same order twice or
            ' announcing the fill again.
            If exists Then
                Exit Sub
            End If

            ' During initial loading, deals are stored without any order settlement, messages,
            ' margin updates or ticker lines.
            If Me.m_InInit = False Then 'see if the order has been completed
                ' The deal's Seq identifies the active order it filled. Only orders in state "A"
                ' are touched.
                If acc.TodaysActiveOrders.Contains(pDeal.Seq) Then
                    Dim o As Order = CType(acc.TodaysActiveOrders(pDeal.Seq), Order)
                    If o.State = "A" Then
                        ' Order Qty holds the unfilled remainder. For an order of 10, a deal of 10
                        ' moves it to completed with state "D", while a deal of 4 leaves it active
                        ' at 6 and refreshes its grid row.
                        If o.Qty = pDeal.Qty Then
                            acc.TodaysActiveOrders.Remove(o.Seq)
                            If Not m_ActiveOrders Is Nothing Then
                                m_ActiveOrders.DeleteData(pDeal.Seq)
                            End If

                            o.State = "D"
                            acc.TodaysCompletedOrders.Add(o)
                            If Not m_CompletedOrders Is Nothing Then
                                m_CompletedOrders.SetData(o)
                            End If
                        Else
                            o.Qty = o.Qty - pDeal.Qty
                            acc.TodaysActiveOrders(pDeal.Seq) = o
                            If Not (m_ActiveOrders Is Nothing) Then
                                m_ActiveOrders.SetData(o)
                            End If
                        End If
                    End If
                End If

                Dim actionStr As String
                If pDeal.BuySell = "B" Then
                    actionStr = "bought"
                ElseIf pDeal.BuySell = "S" Then
                    actionStr = "sold"
                End If

                ' The subaccount segment is added only when present. Principle "P1" with SubAcc
                ' "S2" gives "P1  - S2 bought 3 ...", and with no subaccount the text is "P1
                ' bought 3 ...".
                Dim subAcc As String = ""
                If pDeal.SubAcc <> "" Then
                    subAcc = " - " & pDeal.SubAcc & " "
                End If
                Dim str As String = pDeal.Principle + " " + subAcc + actionStr + " " & pDeal.Qty.ToString & " " & pDeal.Contract & " contract(s) at a price of " + pDeal.Price.ToString("#.#0")
                ShowMessage(str)

                ' The margin and cash window recalculates only the account touched by this deal.
                If Not (m_MarginCash Is Nothing) Then
                    Me.m_MarginCash.UpdateAccount(acc)
                End If

                ' The ticker line is compact and uses the raw B or S code, for example "09:15 P1
                ' S2 B 3 XYZ 101.50".
                str = pDeal.Time.ToString("HH:mm") & " " & pDeal.Principle & " " & pDeal.SubAcc & " " & pDeal.BuySell & " " & _
                    pDeal.Qty.ToString & " " & pDeal.Contract & " " & pDeal.Price.ToString("#.#0")
                UpdateDealTicker(str)
            End If
        Catch ex As Exception
            m_ErrorList.Add("DealDataReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to pFileName in a folder under the application's startup directory,
    ''' creating the folder first if it does not exist. File.AppendText creates the file when it is
    ''' missing.
    ''' </summary>
    Private Sub WriteToLogFile(ByVal pString As String, ByVal BaseDir As String, ByVal pFileName As String)
        Dim logFolder As String

        Dim gGuid As System.Guid
        gGuid = System.Guid.NewGuid

        logFolder = System.IO.Path.Combine(Application.StartupPath, BaseDir)

        If Not (System.IO.Directory.Exists(logFolder)) Then
            System.IO.Directory.CreateDirectory(logFolder)
        End If

        Dim sw As StreamWriter
        Try
            sw = File.AppendText(IO.Path.Combine(logFolder, pFileName))
            sw.WriteLine(pString)
        Finally
            ' The writer is closed in Finally, so the file handle is released even if WriteLine
            ' throws.
            If Not sw Is Nothing Then
                sw.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies a deal according to its action. Any action other than Delete upserts by DealSeq, and
    ''' Delete removes the deal, with the grid row deleted even when the account did not hold it.
    ''' Only Action.Add produces the message, the margin refresh and the ticker line. Unlike
    ''' DealReceived, this method ignores m_InInit and leaves active orders unchanged.
    ''' </summary>
    Private Sub DealActionReceived(ByVal pDeal As DealAction)
        Try
            Dim exists As Boolean = False
            If pDeal.DealData.Underlying Is Nothing Then
                Dim inst As Contract = Me.m_Contracts(pDeal.DealData.UnderlyingName)
                If Not inst Is Nothing Then
                    pDeal.DealData.Underlying = inst
                End If
            End If

            Dim acc As Account = m_Users.GetAccountForSAFEX(pDeal.DealData.Principle)
            If acc Is Nothing Then
                acc = m_Users.GetAccountForSAFEX(pDeal.DealData.SubAcc)
            End If
            If acc Is Nothing Then
                Exit Sub
            End If

            If pDeal.MyAction <> Action.Delete Then
                If (acc.TodaysDeals.Contains(pDeal.DealData.DealSeq)) Then
                    acc.TodaysDeals(pDeal.DealData.DealSeq) = pDeal.DealData
                Else
                    acc.TodaysDeals.Add(pDeal.DealData)
                End If

                If Not (m_DealsForm Is Nothing) Then
                    m_DealsForm.SetData(pDeal.DealData)
                End If
            Else
                If (acc.TodaysDeals.Contains(pDeal.DealData.DealSeq)) Then
                    acc.TodaysDeals.Remove(pDeal.DealData.DealSeq)
                End If

                If Not (m_DealsForm Is Nothing) Then
                    m_DealsForm.DeleteData(pDeal.DealData.DealSeq)
                End If

            End If

            If pDeal.MyAction = Action.Add Then
                Dim actionStr As String
                If pDeal.DealData.BuySell = "B" Then
                    actionStr = "bought"
                ElseIf pDeal.DealData.BuySell = "S" Then
                    actionStr = "sold"
                End If

                Dim subAcc As String = ""
                If pDeal.DealData.SubAcc <> "" Then
                    subAcc = " - " & pDeal.DealData.SubAcc & " "
                End If
                Dim str As String = pDeal.DealData.Principle + " " + subAcc + actionStr + " " & pDeal.DealData.Qty.ToString & " " & pDeal.DealData.Contract & " contract(s) at a price of " + pDeal.DealData.Price.ToString("#.#0")
                ShowMessage(str)

                If Not (m_MarginCash Is Nothing) Then
                    Me.m_MarginCash.UpdateAccount(acc)
                End If


                str = pDeal.DealData.Time.ToString("HH:mm") & " " & pDeal.DealData.Principle & " " & pDeal.DealData.SubAcc & " " & pDeal.DealData.BuySell & _
                    " " & pDeal.DealData.Qty.ToString & " " & pDeal.DealData.Contract & " " & pDeal.DealData.Price.ToString("#.#0")
                UpdateDealTicker(str)
            End If
        Catch ex As Exception
            m_ErrorList.Add("DealActionReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores yesterday's position keyed by the Principle and Contract pair, replacing any earlier
    ''' entry for that pair. No grid is refreshed.
    ''' </summary>
    Private Sub YesterdaysPositionReceived(ByVal pPos As Position)
        Try
            If pPos.Underlying Is Nothing Then
                Dim inst As Contract = Me.m_Contracts(pPos.UnderlyingName)
                If Not inst Is Nothing Then
                    pPos.Underlying = inst
                End If
            End If
            If pPos.SecondUnderlyingName <> "" Then
                Dim inst As Contract = Me.m_Contracts(pPos.SecondUnderlyingName)
                If Not inst Is Nothing Then
                    pPos.SecondUnderlying = inst
                End If
            End If

            Dim acc As Account = GetAccountForSAFEX(pPos.Principle)
            If acc Is Nothing Then
                Exit Sub
            Else
                If acc.YesterdaysPositions.Contains(pPos.Principle, pPos.Contract) Then
                    acc.YesterdaysPositions(pPos.Principle, pPos.Contract) = pPos
                Else
                    acc.YesterdaysPositions.Add(pPos)
                End If

            End If
        Catch ex As Exception
            m_ErrorList.Add("YesterdaysPositionDataReceived : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like YesterdaysPositionReceived but stores into TodaysPositions. Because Exit Sub
    ''' returns before the grid code, the positions grid is refreshed only when an account was
    ''' found.
    ''' </summary>
    Private Sub PositionReceived(ByVal pPos As Position)

        Try
            If pPos.Underlying Is Nothing Then
                Dim inst As Contract = Me.m_Contracts(pPos.UnderlyingName)
                If Not inst Is Nothing Then
                    pPos.Underlying = inst
                End If
            End If
            If pPos.SecondUnderlyingName <> "" Then
                Dim inst As Contract = Me.m_Contracts(pPos.SecondUnderlyingName)
                If Not inst Is Nothing Then
                    pPos.SecondUnderlying = inst
                End If
            End If

            Dim acc As Account = GetAccountForSAFEX(pPos.Principle)
            If acc Is Nothing Then
                Exit Sub
            Else
                If acc.TodaysPositions.Contains(pPos.Principle, pPos.Contract) Then
                    acc.TodaysPositions(pPos.Principle, pPos.Contract) = pPos
                Else
                    acc.TodaysPositions.Add(pPos)
                End If

            End If

            If Not (m_PositionsForm Is Nothing) Then
                m_PositionsForm.SetData(pPos)
            End If

        Catch ex As Exception
            m_ErrorList.Add("PositionDataReceived : " & ex.ToString)
        End Try
    End Sub

End Class
