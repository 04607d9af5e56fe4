' Collects a new option or delta strike on a futures contract and keeps one PlaceOrder in step
' with the controls. Editing volatility recomputes the premium, and editing the premium recomputes
' volatility. The caller constructs the form, then calls Init, which fills the account and
' contract lists while m_Starting blocks recalculation. Init then selects the first contract so
' RefreshData seeds volatility and price. On confirmation btnOK_Click validates the order,
' converts it with ChangeTelnedorOrder, raises AddStrike and closes; AddStrikeClose follows on
' every close.
Imports Ralmedex.Telnedor

Public Class frmAddStike

    Public Delegate Sub AddStrikeErrorEventHandler(ByVal pError As String)
    Public Event AddStrikeError As AddStrikeErrorEventHandler

    Public Delegate Sub AddStrikeEventHandler(ByVal pOrder As Alvero.YieldX.Data.TelnedorOrder)
    Public Event AddStrike As AddStrikeEventHandler
    Public Event AddStrikeClose()

    ''' <summary>
    ''' The single order that every handler writes into; its fields are read back when OK is pressed
    ''' and converted into the outgoing order.
    ''' </summary>
    Private m_Order As PlaceOrder = New PlaceOrder
    ''' <summary>
    ''' Limit from the selected account for this contract type; enforced only when the form is not
    ''' in dealer mode, and left at 0 when no account is selected.
    ''' </summary>
    Private m_MaxOrderQty As Integer
    ''' <summary>
    ''' True while Init runs, so the selection events raised by filling the combo boxes return
    ''' before RefreshData or the pricing methods do any work.
    ''' </summary>
    Private m_Starting As Boolean = False
    ''' <summary>
    ''' Re-entrance guard. CalcOptionVols sets txtVols.Value, whose ValueChanged handler calls
    ''' CalcOptionPrice, which would set txtPrice.Value and loop back; with the flag set, the nested
    ''' call does nothing.
    ''' </summary>
    Private m_Calculating As Boolean = False

    Private m_SelectedContract As Contract
    Private m_Contracts As Contracts
    Private m_Depths As Depths
    Private m_Type As ContractTypes
    Private m_Users As Users
    Private m_SelectedAccount As Account
    Private m_Fin As Boolean
    Private m_IsDealer As Boolean


    ''' <summary>
    ''' IsDealer is stored so that dealers skip the quantity limit in btnOK_Click and txtQty_Leave.
    ''' </summary>
    Public Sub New(ByVal IsDealer As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        m_IsDealer = IsDealer
    End Sub

    ''' <summary>
    ''' Must run before the form is used. The window title follows pInstrType, and a type outside
    ''' the four cases keeps the designer title. The dealer argument only sets whether the order is
    ''' flagged as routed to a dealer.
    ''' </summary>
    Public Sub Init(ByVal pFin As Boolean, ByVal pContracts As Contracts, ByVal pDepths As Depths, ByVal pInstrType As ContractTypes, ByVal pUsers As Users, ByVal pDealer As TelnedorDealer, ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String)
        m_Starting = True
        m_Type = pInstrType
        m_Order.ContractType = m_Type
        Select Case pInstrType
            Case ContractTypes.PutCall_Future
                Text = "Add Option Strike"
            Case ContractTypes.Delta_Future
                Text = "Add Delta Strike"
            Case ContractTypes.Equity_Delta_Future
                Text = "Add Equity Delta Strike"
            Case ContractTypes.Equity_PutCall_Future
                Text = "Add Equity Option Strike"
        End Select

        m_Users = pUsers
        Dim Accounts As Accounts = GetAccounts()
        ' SortedList orders the codes alphabetically for the combo box; its Add throws on a
        ' duplicate key, so two accounts with the same SAFEX code, even under different users,
        ' make Init fail here.
        Dim arr As New SortedList
        For Each acc As Account In Accounts
            arr.Add(acc.SAFEXCode, acc.SAFEXCode)
        Next
        Dim Code As String
        For Each Code In arr.Values
            cbSAFEXCode.Items.Add(Code)
        Next

        ' Setting SelectedIndex also raises cbSAFEXCode_SelectedIndexChanged, which stores the
        ' code on the order. With no accounts at all, nothing is selected and m_MaxOrderQty stays
        ' 0.
        If Accounts.Count > 0 Then
            If pDefaultAccount = "" Then
                cbSAFEXCode.SelectedIndex = 0
                m_SelectedAccount = GetAccount(cbSAFEXCode.Text)
                m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount)
            Else
                ' FindString does a case-insensitive prefix match and returns -1 when nothing
                ' matches; in that case no account is chosen and the order gets no SAFEX code
                ' here.
                Dim index As Integer = cbSAFEXCode.FindString(pDefaultAccount)
                If index <> -1 Then
                    cbSAFEXCode.SelectedIndex = index
                    m_SelectedAccount = GetAccount(cbSAFEXCode.Text)
                    m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount)
                End If
            End If
        End If
        m_Order.Dealer = pDealer
        If Not pDealer Is Nothing Then
            m_Order.HasBeenRoutedToDealer = True
        Else
            m_Order.HasBeenRoutedToDealer = False
        End If
        m_Depths = pDepths
        ' With pFin set, only underlying futures are offered: equity types keep Equity_Future
        ' contracts and the others keep plain Future contracts, so an Equity_Delta_Future strike
        ' lists only equity futures.
        If pFin = True Then
            m_Contracts = New Contracts
            If (m_Type = ContractTypes.Equity_Delta_Future Or m_Type = ContractTypes.Equity_PutCall_Future) Then
                For Each cont As Contract In pContracts
                    If cont.FutureType = ContractTypes.Equity_Future Then
                        m_Contracts.Add(cont)
                    End If
                Next
            Else
                For Each cont As Contract In pContracts
                    If cont.FutureType = ContractTypes.Future Then
                        m_Contracts.Add(cont)
                    End If
                Next
            End If
        Else
            m_Contracts = pContracts
        End If
        If rbSell.Checked Then
            m_Order.BS = "B"
        Else
            m_Order.BS = "S"
        End If
        If rbCall.Checked Then
            m_Order.PutCall = "C"
        Else
            m_Order.PutCall = "P"
        End If

        m_Contracts.Sort()
        cbContractMonth.DataSource = m_Contracts
        cbContractMonth.DisplayMember = "ContractName"

        ' Binding the DataSource raises SelectedIndexChanged while m_Starting is still true, so
        ' RefreshData returns early; clearing the selection forces the later assignment of index 0
        ' to raise the event again.
        Try
            cbContractMonth.SelectedItem = Nothing
        Catch ex As Exception

        End Try

        ' m_Starting is cleared first so the selection below refreshes for real, through the event
        ' handler and again through the explicit call. An empty contract list makes SelectedIndex
        ' = 0 throw out of Init.
        m_Starting = False
        cbContractMonth.SelectedIndex = 0
        m_SelectedContract = cbContractMonth.SelectedItem
        RefreshData(m_SelectedContract)
    End Sub

    ''' <summary>
    ''' Linear search through every user's accounts; returns the first account whose SAFEX code
    ''' matches exactly, or Nothing.
    ''' </summary>
    Private Function GetAccount(ByVal pSAFEX As String) As Account
        Dim accounts As New Accounts
        For Each user As User In m_Users
            For Each acc As Account In user.Accounts
                If acc.SAFEXCode = pSAFEX Then
                    Return (acc)
                End If
            Next
        Next
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Maps the order's contract type to the matching account limit; a type outside these cases
    ''' returns the Integer default of 0. A Nothing account throws when a limit is read.
    ''' </summary>
    Private Function GetMaxOrderQty(ByVal acc As Account) As Integer
        Select Case m_Order.ContractType
            Case ContractTypes.Delta_Future, ContractTypes.Equity_Delta_Future
                Return (acc.DeltaLimit)
            Case ContractTypes.Future, ContractTypes.Equity_Future
                Return (acc.FutureLimit)
            Case ContractTypes.PutCall_Future, ContractTypes.Equity_PutCall_Future
                Return (acc.OptionLimit)
            Case ContractTypes.Spread_Future, ContractTypes.Equity_Spread_Future
                Return (acc.SpreadLimit)
            Case ContractTypes.Spread_Option
                Return (acc.SpreadLimit)
        End Select
    End Function

    ''' <summary>
    ''' Resets the order for a newly chosen underlying. It attaches that contract's market depth,
    ''' resets the price, strike and quantity controls, and then seeds volatility from the depth and
    ''' derives the premium.
    ''' </summary>
    Private Sub RefreshData(ByVal pContract As Contract)
        If m_Starting Then Exit Sub
        m_Order.Contract = ""
        m_Order.Underlying = pContract
        m_Order.ContractType = m_Type
        Dim lDecimals As Integer = 0
        For Each depth As Depth In m_Depths
            ' The first depth whose Contract equals the contract name is used; if none matches,
            ' the underlying's Depth is left as it was.
            If depth.Contract = pContract.ContractName Then
                m_Order.Underlying.Depth = depth
                lDecimals = depth.DecimalPlaces
                Exit For
            End If
        Next

        ' Underlying is assigned before Increment, StrikeInterval and DecPlaces are read from the
        ' order, so the order of these assignments matters.
        txtPrice.Increment = m_Order.Increment
        ' Setting Value to 0 raises txtPrice_ValueChanged only when it was non-zero, which writes
        ' 0 into m_Order.Price; otherwise the previous premium remains on the order.
        txtPrice.Value = 0
        txtPrice.Maximum = Decimal.MaxValue
        txtPrice.Minimum = 0

        nudStrike.Increment = m_Order.Underlying.StrikeInterval
        nudStrike.Minimum = 0
        nudStrike.Maximum = Decimal.MaxValue

        nudStrike.DecimalPlaces = m_Order.DecPlaces
        txtPrice.DecimalPlaces = m_Order.DecPlaces
        txtQty.Maximum = 10000000

        txtQty.Minimum = 0
        txtQty.Value = 0
        txtVols.Value = 0
        ' A non-zero premium still on the order is kept and volatility is solved from it.
        ' Otherwise the depth's volatility is shown and a premium is priced from it; setting
        ' txtVols.Value already triggers one pricing through its ValueChanged handler.
        If Not m_Order.Price = 0 Then
            'Calculate vols
            CalcOptionVols()
        ElseIf Not m_Order.Underlying Is Nothing Then
            If Not m_Order.Underlying.Depth Is Nothing Then
                txtVols.Value = Convert.ToDecimal(m_Order.Underlying.Depth.Volatility)
                CalcOptionPrice()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mapping with an explicit type, used when the account changes; Spread_Option has no case
    ''' here, so it yields 0.
    ''' </summary>
    Private Function GetMaxOrderQty(ByVal acc As Account, ByVal type As ContractTypes) As Integer
        Select Case type
            Case ContractTypes.Delta_Future, ContractTypes.Equity_Delta_Future
                Return (acc.DeltaLimit)
            Case ContractTypes.Future, ContractTypes.Equity_Future
                Return (acc.FutureLimit)
            Case ContractTypes.PutCall_Future, ContractTypes.Equity_PutCall_Future
                Return (acc.OptionLimit)
            Case ContractTypes.Spread_Future, ContractTypes.Equity_Spread_Future
                Return (acc.SpreadLimit)
        End Select
    End Function


    ''' <summary>
    ''' Validates in order: price, quantity limit, quantity text, contract, strike. It then builds
    ''' the contract string, checks IsComplete and asks for confirmation. Any exception shows a
    ''' generic error and keeps the form open; the event is raised only when the Try block completes
    ''' without returning.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            If txtPrice.Text = "" Then
                MessageBox.Show("You must give a price!", "Add Strike Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' The limit check runs before the empty-quantity check; a non-dealer over the limit
            ' has the quantity clamped to it and must press OK again.
            If (Not m_IsDealer) AndAlso (txtQty.Value > m_MaxOrderQty) Then
                MessageBox.Show("The order quantity is larger than your maximum of " + m_MaxOrderQty.ToString(), "Order Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                txtQty.Value = m_MaxOrderQty
                Return
            End If
            If txtQty.Text = "" Then
                MessageBox.Show("You must give a quantity!", "Add Strike Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If cbContractMonth.Text = "" Then
                MessageBox.Show("You must select a futures contract!", "Add Strike Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If nudStrike.Value = 0 Then
                MessageBox.Show("You must give a strike price!", "Add Strike Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            If rbPUT.Checked Then
                m_Order.PutCall = "P"
            Else
                m_Order.PutCall = "C"
            End If
            m_Order.Strike = nudStrike.Value
            m_Order.BidType = "N"


            ' For delta strikes the price sent is the volatility rather than the option premium.
            If m_Order.ContractType = ContractTypes.Delta_Future Or m_Order.ContractType = ContractTypes.Equity_Delta_Future Then
                m_Order.Price = m_Order.Volatility
            Else
                ' The price text is converted implicitly; text that is not numeric throws and ends
                ' in the Catch below.
                m_Order.Price = txtPrice.Text
            End If
            m_Order.Qty = txtQty.Text
            If m_Order.Qty = 0 Then
                MessageBox.Show("Order quantity can not be zero!", "Order Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If rbSell.Checked Then
                m_Order.BS = "S"
            ElseIf rbBuy.Checked Then
                m_Order.BS = "B"
            End If
            ' This reference code becomes UserCode in ChangeTelnedorOrder.
            m_Order.ReferenceCode = "GYN"
            Dim lAdd As String = ""
            ' Options give "<contract> <strike> <P|C>", for example a strike of 25 on a call gives
            ' "<contract> 25 C". Delta strikes insert "D", giving "<contract> D 25 C". Other types
            ' leave the string empty.
            If m_Type = ContractTypes.PutCall_Future Or m_Type = ContractTypes.Equity_PutCall_Future Then
                lAdd = m_SelectedContract.ContractName + " " + _
                       m_Order.Strike.ToString + " " + _
                       m_Order.PutCall
            ElseIf m_Type = ContractTypes.Delta_Future Or m_Type = ContractTypes.Equity_Delta_Future Then
                lAdd = m_SelectedContract.ContractName + " D " + _
                m_Order.Strike.ToString + " " + _
                m_Order.PutCall
            End If

            m_Order.Contract = ""
            m_Order.SAFEXName = ""
            m_Order.Contract = lAdd


            ' IsComplete returns an empty string when the order is acceptable, otherwise the
            ' message shown to the user.
            Dim lError As String = m_Order.IsComplete
            If Not lError = "" Then
                MessageBox.Show("Invalid Add Strike : " & lError, "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim dR As DialogResult = MessageBox.Show("Are you sure you want to add strike " + lAdd, "Add Strike", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If dR = DialogResult.No Then Return

        Catch ex As Exception
            MessageBox.Show("Error in add strike data, please re-check!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        RaiseEvent AddStrike(ChangeTelnedorOrder(m_Order))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Converts the one-letter codes into enums: "N" gives Normal, "F" gives FOK and anything else
    ''' IOC; "B" gives Buy and anything else Sell. Symbol is the string built in btnOK_Click, and
    ''' Account is the SAFEX code set by the account combo.
    ''' </summary>
    Public Function ChangeTelnedorOrder(ByVal pOrder As PlaceOrder) As Alvero.YieldX.Data.TelnedorOrder
        Dim lOrder As New Alvero.YieldX.Data.TelnedorOrder
        With lOrder
            If pOrder.BidType = "N" Then
                .BidType = Alvero.YieldX.Data.TelnedorBidType.Normal
            ElseIf pOrder.BidType = "F" Then
                .BidType = Alvero.YieldX.Data.TelnedorBidType.FOK
            Else
                .BidType = Alvero.YieldX.Data.TelnedorBidType.IOC
            End If
            If pOrder.BS = "B" Then
                .Side = Alvero.YieldX.Data.Side.Buy
            Else
                .Side = Alvero.YieldX.Data.Side.Sell
            End If
            .ContractType = pOrder.ContractType
            .Symbol = pOrder.Contract
            .Price = pOrder.Price
            .Qty = pOrder.Qty
            .UserCode = pOrder.ReferenceCode
            .Account = pOrder.SAFEXCode
        End With
        Return (lOrder)
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Raised on every close, whether after OK, Cancel or the window's close button.
    ''' </summary>
    Private Sub frmAddStrike_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RaiseEvent AddStrikeClose()
    End Sub

    ''' <summary>
    ''' A non-dealer over the limit is warned and clamped. A dealer over the limit leaves
    ''' m_Order.Qty unchanged here, because btnOK_Click reads the quantity text again.
    ''' </summary>
    Private Sub txtQty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Leave
        Try
            If txtQty.Value > m_MaxOrderQty Then
                If Not m_IsDealer Then
                    MessageBox.Show("The order quantity is larger than your maximum of " + m_MaxOrderQty.ToString(), "Order Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    txtQty.Value = m_MaxOrderQty
                End If
            Else
                m_Order.Qty = Convert.ToInt32(txtQty.Value)
            End If
        Catch ex As Exception
            RaiseEvent AddStrikeError("txtQty_Leave : " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both the ValueChanged and Leave handlers push the control value into the order and recompute
    ''' the other field; m_Calculating stops the two from triggering each other endlessly.
    ''' </summary>
    Private Sub txtVols_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVols.ValueChanged
        m_Order.Volatility = Convert.ToSingle(txtVols.Value)
        CalcOptionPrice()
    End Sub

    Private Sub txtPrice_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.ValueChanged
        m_Order.Price = Convert.ToSingle(txtPrice.Value)
        CalcOptionVols()
    End Sub

    Private Sub frmAddStrike_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbContractMonth.Focus()
    End Sub

    Private Sub txtPrice_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Leave
        m_Order.Price = Convert.ToSingle(txtPrice.Value)
        CalcOptionVols()
    End Sub

    Private Sub txtVols_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVols.Leave
        m_Order.Volatility = Convert.ToSingle(txtVols.Value)
        CalcOptionPrice()
    End Sub

    ''' <summary>
    ''' Selecting all text on Enter and Click lets the user overtype the whole value.
    ''' </summary>
    Private Sub txtPrice_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Enter
        txtPrice.Select(0, txtPrice.Text.Length)
    End Sub

    Private Sub txtPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Click
        txtPrice.Select(0, txtPrice.Text.Length)
    End Sub

    Private Sub txtQty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Click
        txtQty.Select(0, txtQty.Text.Length)
    End Sub

    Private Sub txtQty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Enter
        txtQty.Select(0, txtQty.Text.Length)
    End Sub

    Private Sub txtVols_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVols.Click
        txtVols.Select(0, txtVols.Text.Length)
    End Sub

    Private Sub txtVols_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVols.Enter
        txtVols.Select(0, txtVols.Text.Length)
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, including the case where no contract is selected once Init has
    ''' finished, which makes RefreshData fail when it reads the contract name.
    ''' </summary>
    Private Sub cbContractMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbContractMonth.SelectedIndexChanged
        Try
            m_SelectedContract = cbContractMonth.SelectedItem
            RefreshData(m_SelectedContract)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both buy/sell handlers write BS, so either event alone leaves the correct side for a
    ''' two-button group.
    ''' </summary>
    Private Sub rbSell_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSell.CheckedChanged
        If rbSell.Checked Then
            m_Order.BS = "S"
        Else
            m_Order.BS = "B"
        End If
    End Sub

    Private Sub rbBuy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBuy.CheckedChanged
        If rbBuy.Checked Then
            m_Order.BS = "B"
        Else
            m_Order.BS = "S"
        End If
    End Sub

    ''' <summary>
    ''' Clearing Contract and SAFEXName lets RefreshContractName rebuild the name for the new option
    ''' type before repricing at the current volatility.
    ''' </summary>
    Private Sub rbPUT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPUT.CheckedChanged
        m_Order.Contract = ""
        m_Order.SAFEXName = ""
        If rbPUT.Checked Then
            m_Order.PutCall = "P"
        Else
            m_Order.PutCall = "C"
        End If
        m_Order.Volatility = Convert.ToSingle(txtVols.Value)

        CalcOptionPrice()
    End Sub

    Private Sub rbCall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCall.CheckedChanged
        m_Order.Contract = ""
        m_Order.SAFEXName = ""

        If rbCall.Checked Then
            m_Order.PutCall = "C"
        Else
            m_Order.PutCall = "P"
        End If
        m_Order.Volatility = Convert.ToSingle(txtVols.Value)

        CalcOptionPrice()
    End Sub

    ''' <summary>
    ''' A strike change reprices while volatility is held at the shown value; a conversion failure
    ''' is reported in a message box.
    ''' </summary>
    Private Sub nudStrike_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudStrike.ValueChanged
        Try
            m_Order.Strike = Convert.ToDouble(nudStrike.Value)
            m_Order.Volatility = Convert.ToSingle(txtVols.Value)
            CalcOptionPrice()
        Catch ex As Exception
            MessageBox.Show("Strike value is not valid!", "Strike Error", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub nudStrike_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudStrike.Leave
        Try
            m_Order.Strike = Convert.ToDouble(nudStrike.Value)
            m_Order.Volatility = Convert.ToSingle(txtVols.Value)

            CalcOptionPrice()
        Catch ex As Exception
            MessageBox.Show("Strike value is not valid!", "Strike Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the account through m_Users rather than GetAccount and uses the two-argument limit
    ''' overload with the form's type; the code stored here becomes the order's Account.
    ''' </summary>
    Private Sub cbSAFEXCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSAFEXCode.SelectedIndexChanged
        m_SelectedAccount = m_Users.GetAccountForSAFEX(cbSAFEXCode.Text)
        m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount, m_Type)
        m_Order.SAFEXCode = cbSAFEXCode.Text
    End Sub

    ''' <summary>
    ''' Flattens the accounts of every user into one collection, keeping duplicates.
    ''' </summary>
    Private Function GetAccounts() As Accounts
        Dim accounts As New Accounts
        For Each user As User In m_Users
            For Each acc As Account In user.Accounts
                accounts.Add(acc)
            Next
        Next
        Return (accounts)
    End Function

    ''' <summary>
    ''' Solves volatility from m_Order.Price and shows it. It is skipped during Init or inside
    ''' another calculation, the flag is reset on both paths, and failures go to AddStrikeError
    ''' instead of a message box.
    ''' </summary>
    Private Sub CalcOptionVols()
        If Not m_Starting And Not m_Calculating Then
            Try
                Dim lTime As DateTime
                m_Calculating = True
                RefreshContractName()
                Dim vols As Single = m_Order.CalcOptionVolatility(m_Order.Price)
                txtVols.Value = Convert.ToDecimal(vols)
                m_Order.Volatility = vols
                m_Calculating = False
            Catch ex As Exception
                m_Calculating = False
                RaiseEvent AddStrikeError("CalcOptionVols : " + ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CalcOptionVols: prices the option from m_Order.Volatility, shows the premium and
    ''' stores it on the order.
    ''' </summary>
    Private Sub CalcOptionPrice()
        If Not m_Starting And Not m_Calculating Then
            Try
                Dim lTime As DateTime
                m_Calculating = True
                RefreshContractName()
                Dim price As Double = m_Order.CalcOptionPrice(m_Order.Volatility)
                txtPrice.Value = Convert.ToDecimal(price)
                m_Order.Price = price
                m_Calculating = False
            Catch ex As Exception
                m_Calculating = False
                RaiseEvent AddStrikeError("CalcOptionPrice : " + ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only with a positive strike and a selected contract does it copy the strike and put/call
    ''' choice onto the order and rebuild the name through GetSAFEXNameFromProperties.
    ''' </summary>
    Private Sub RefreshContractName()
        If nudStrike.Value > 0 And Not m_SelectedContract Is Nothing Then
            m_Order.Strike = nudStrike.Value
            If rbCall.Checked Then
                m_Order.PutCall = "C"
            Else
                m_Order.PutCall = "P"
            End If
            m_Order.GetSAFEXNameFromProperties()
        End If
    End Sub

    ''' <summary>
    ''' Shows the pricing inputs: put/call, last price, strike, premium, settlement date and
    ''' volatility. A missing depth throws, and the exception text is shown instead.
    ''' </summary>
    Private Sub btTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTest.Click
        Try
            RefreshContractName()

            Dim lMsg As String = "PC:" + m_Order.PutCall + " Last:" + m_Order.Underlying.Depth.Last.ToString

            lMsg += " Strike:" + m_Order.Strike.ToString + " OptionPrice:" + m_Order.Price.ToString

            lMsg += " Settlement:" + m_Order.SettlementDate.ToShortDateString + " Vols:" + m_Order.Underlying.Depth.Volatility.ToString

            MessageBox.Show(lMsg)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
