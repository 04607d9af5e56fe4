' The form edits a currency future limit order. Init fills it from a SingleOrder and the users'
' accounts, and OK validates the price and quantity, stamps an ID, raises PlaceOrder and closes.
' Quotes broadcast through BroadcastQuote reach onMsgArrived, which can overwrite the price for
' the order's instrument. The account combo box sets both the quantity limit and the order's
' Account field. The quote and side handlers do nothing until Init has set m_Order.
#Region "Imports"

Imports System.ComponentModel
Imports Ralmedex.Telnedor
Imports Alvero.YieldX.Data
Imports Alvero.Broadcast
#End Region

Public Class frmPlaceCurrencyWholesaleOrder

#Region "Member Variables"

    ''' <summary>
    ''' The order being edited. It is changed in place and handed out through PlaceOrder, and it is
    ''' Nothing until Init runs.
    ''' </summary>
    Private m_Order As SingleOrder
    ''' <summary>
    ''' Quantity ceiling for non-dealers, taken from the selected account's FutureLimit. It stays 0
    ''' until an account is selected.
    ''' </summary>
    Private m_MaxOrderQty As Integer
    Private m_Starting As Boolean = True
    Private m_Calculating As Boolean = False
    Private m_Users As Users
    Private m_SelectedAccount As Ralmedex.Telnedor.Account
    Private m_StartPrice As Single
    Private m_IsDealer As Boolean
    Private _FollowPrice As Boolean = False
    ''' <summary>
    ''' Latest quote whose Name matches the order; it is only stored.
    ''' </summary>
    Private _LastQuote As CurrencyFutureQuote
    Private m_Broker As String

#End Region

#Region " Constructor "

    Public Sub New(ByVal IsDealer As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Registered before Init, so quotes can arrive while m_Order is still Nothing, which
        ' onMsgArrived checks for.
        BroadcastQuote.ClientConnect(AddressOf onMsgArrived)
        m_IsDealer = IsDealer
    End Sub

#End Region

#Region "Quotes Processing"

    ''' <summary>
    ''' When follow-price is on, a buy order tracks the quote's SellPrice and a sell order tracks
    ''' its BuyPrice. Quotes for other names are ignored.
    ''' </summary>
    Private Sub onMsgArrived(ByVal quote As CurrencyFutureQuote)
        If Not (m_Order Is Nothing) Then
            If m_Order.Name = quote.Name Then
                Me._LastQuote = quote
                If Me._FollowPrice Then
                    If m_Order.Side = Alvero.YieldX.Data.Side.Buy Then
                        Me.txtPrice.Value = quote.SellPrice
                    ElseIf m_Order.Side = Alvero.YieldX.Data.Side.Sell Then
                        Me.txtPrice.Value = quote.BuyPrice
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Public Properties && Methods"

    ''' <summary>
    ''' Sets side and title, fills the SAFEX codes, and picks an account. The default account is
    ''' upper-cased and matched by FindString, a case-insensitive prefix search, so "ab" selects the
    ''' first code starting with "AB".
    ''' </summary>
    Public Sub Init(ByVal pNewOrder As SingleOrder, ByVal pUsers As Users, ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String, ByVal broker As String)
        m_Order = pNewOrder
        Me.m_Broker = broker


        If m_Order.Side = Alvero.YieldX.Data.Side.Buy Then
            Me.Text = "Buy order for " & m_Order.Name
            rbBuy.Checked = True
        Else
            rbSell.Checked = True
            Me.Text = "Sell order for " & m_Order.Name
        End If

        m_Users = pUsers

        Dim i As Integer

        Me.m_Users = pUsers
        Dim AccountList As Accounts = GetAccounts()
        ' Keyed by SAFEX code, so the combo lists codes in sorted order. SortedList.Add rejects a
        ' repeated key, so this depends on GetAccounts giving one account per code.
        Dim SFXCodes As New SortedList
        For Each acct As Ralmedex.Telnedor.Account In AccountList
            SFXCodes.Add(acct.SAFEXCode, acct.SAFEXCode)
        Next

        For Each s As String In SFXCodes.Values
            cbSAFEXCode.Items.Add(s)
        Next

        If AccountList.Count > 0 Then
            If pDefaultAccount = "" Then
                ' Setting SelectedIndex fires cbSAFEXCode_SelectedIndexChanged, which already sets
                ' m_SelectedAccount, m_MaxOrderQty and m_Order.Account. The lookup below repeats
                ' that work.
                cbSAFEXCode.SelectedIndex = 0

                m_SelectedAccount = GetAccount(cbSAFEXCode.Text)

                If Not m_SelectedAccount Is Nothing Then
                    m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount)
                Else
                    m_MaxOrderQty = 1
                End If

            Else
                pDefaultAccount = pDefaultAccount.ToUpper()
                ' Lets select the selected account.
                i = cbSAFEXCode.FindString(pDefaultAccount)
                ' If there is no match, nothing is selected and m_MaxOrderQty keeps its previous
                ' value.
                If i <> -1 Then
                    cbSAFEXCode.SelectedIndex = i
                    Me.m_SelectedAccount = GetAccount(cbSAFEXCode.Text)
                    m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount)
                End If
            End If
        End If

        ' The price range is set before Value so the order's price, including a negative one, is
        ' accepted.
        txtPrice.Maximum = 1000000
        txtPrice.Minimum = -1000000
        txtPrice.Value = m_Order.Price
        m_StartPrice = m_Order.Price

        txtQty.Maximum = 10000000
        txtQty.Minimum = 0
        ' A positive default wins. With pDefaultOrderQty = 0, the order's own Quantity is shown.
        If (pDefaultOrderQty > 0) Then
            txtQty.Value = pDefaultOrderQty
        Else
            txtQty.Value = m_Order.Quantity
        End If

        txtPrice.Increment = 0.0001
        txtPrice.DecimalPlaces = 4

        m_Starting = False
    End Sub

    Private Function GetMaxOrderQty(ByVal acc As Ralmedex.Telnedor.Account) As Integer
        Return acc.FutureLimit

    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' The limit is checked first and skipped for dealers. On excess the quantity is
            ' clamped to the limit and the form stays open for the user to confirm.
            If m_IsDealer = False Then
                If txtQty.Value > m_MaxOrderQty Then
                    MessageBox.Show("The order quantity is larger than your maximum of " & m_MaxOrderQty.ToString(), "Order Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    txtQty.Value = m_MaxOrderQty
                    Exit Sub
                End If
            End If

            If txtPrice.Text = "" Then
                MessageBox.Show("You must give an order price!", "Order Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                Exit Sub
            End If

            If txtQty.Text = "" Then
                MessageBox.Show("You must give an order quantity!", "Order Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The fields are written into m_Order before the zero check. A zero quantity is
            ' therefore already stored when the message appears.
            m_Order.Price = CDbl(txtPrice.Text)
            m_Order.Quantity = CInt(txtQty.Text)
            m_Order.OrderType = Alvero.YieldX.Data.OrderType.Limit
            m_Order.SecurityType = Alvero.YieldX.Data.SecurityType.Future
            m_Order.TimeInForce = Alvero.YieldX.Data.TimeInForce.Day

            If m_Order.Quantity = 0 Then
                MessageBox.Show("Order quantity can not be zero!", "Order Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The ID is the account, "-", the first three characters of the broker, "/", and the
            ' local time to milliseconds. A broker shorter than three characters makes Substring
            ' throw, which the Catch turns into the generic message.
            m_Order.ID = m_Order.Account & "-" & m_Broker.Substring(0, 3) & "/" & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff")
            ' Handlers receive the same m_Order instance this form has been editing.
            RaiseEvent PlaceOrder(m_Order)

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Error in order data, please re-check!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for OK, Cancel and any other close. On OK it follows PlaceOrder.
    ''' </summary>
    Private Sub frmPlaceCurrencyWholesaleOrder_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent PlaceOrderClose()
    End Sub


    Private Sub frmPlaceCurrencyWholesaleOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtQty.Focus()
        txtQty.Select()
    End Sub

#End Region

#Region "Price Process"

    Private Sub txtPrice_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.Enter
        ' Selecting all the text lets typing replace the price instead of inserting into it.
        txtPrice.Select(0, txtPrice.Text.Length)
    End Sub

    Private Sub txtPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrice.Click
        txtPrice.Select(0, txtPrice.Text.Length)
    End Sub

    Private Sub txtQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.Click

    End Sub

    Private Sub txtQty_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.Enter

    End Sub

#End Region

#Region "SAFEX Code"

    ''' <summary>
    ''' Also fires from Init when SelectedIndex is set. The account, its limit and the order's
    ''' Account are kept in step with the chosen code.
    ''' </summary>
    Private Sub cbSAFEXCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSAFEXCode.SelectedIndexChanged
        ' Lets select the selected account.
        m_SelectedAccount = GetAccount(cbSAFEXCode.Text)
        ' Lets get the new max quantity.
        m_MaxOrderQty = GetMaxOrderQty(m_SelectedAccount)
        m_Order.Account = cbSAFEXCode.Text
    End Sub

    ''' <summary>
    ''' Merges every user's accounts. An account is skipped when iAccounts.Contains reports its
    ''' SAFEX code as already present.
    ''' </summary>
    Private Function GetAccounts() As Accounts
        Dim iAccounts As New Accounts

        For Each usr As User In m_Users
            For Each acct As Ralmedex.Telnedor.Account In usr.Accounts
                If Not iAccounts.Contains(acct.SAFEXCode) Then
                    iAccounts.Add(acct)
                End If
            Next
        Next
        Return iAccounts
    End Function

    ''' <summary>
    ''' Returns the first account across all users whose SAFEXCode equals the text exactly, or
    ''' Nothing.
    ''' </summary>
    Private Function GetAccount(ByVal pSAFEX As String) As Ralmedex.Telnedor.Account
        Dim iAccounts As New Accounts

        For Each usr As User In m_Users
            For Each acct As Ralmedex.Telnedor.Account In usr.Accounts
                If acct.SAFEXCode = pSAFEX Then
                    Return acct
                End If
            Next
        Next
        Return Nothing
    End Function

#End Region

#Region "Side"

    ''' <summary>
    ''' Each radio toggle fires both side handlers, and both write the same side and title. The
    ''' Nothing guard covers events raised before Init assigns m_Order.
    ''' </summary>
    Private Sub rbSell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSell.CheckedChanged

        If m_Order Is Nothing Then Return

        If rbSell.Checked = True Then
            m_Order.Side = Alvero.YieldX.Data.Side.Sell
            Me.Text = "Sell order for " & m_Order.Name
        Else
            m_Order.Side = Alvero.YieldX.Data.Side.Buy
            Me.Text = "Buy order for " & m_Order.Name
        End If
    End Sub

    Private Sub rbBuy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbBuy.CheckedChanged
        If m_Order Is Nothing Then Return

        If rbBuy.Checked = True Then
            m_Order.Side = Alvero.YieldX.Data.Side.Buy
            Me.Text = "Buy order for " & m_Order.Name
        Else
            m_Order.Side = Alvero.YieldX.Data.Side.Sell
            Me.Text = "Sell order for " & m_Order.Name
        End If
    End Sub

    Private Sub chkFollowPrice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFollowPrice.CheckedChanged
        ' Read by onMsgArrived on each matching quote, so the change applies from the next quote
        ' on.
        Me._FollowPrice = chkFollowPrice.Checked
    End Sub

#End Region

#Region " Events "

    Public Event PlaceOrderError(ByVal pError As String)
    ''' <summary>
    ''' Raised only from btnOK_Click, after validation and ID stamping.
    ''' </summary>
    Public Event PlaceOrder(ByVal pOrder As SingleOrder)
    Public Event PlaceOrderClose()

#End Region

End Class
