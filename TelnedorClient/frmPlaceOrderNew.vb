''' <summary>
''' Order ticket form: Init fills it from the caller's contract, side, price, accounts and default
''' quantity, and the Place button turns the inputs into a TelnedorOrder handed out through the
''' PlaceOrder event before the form closes. Init must run before the form is shown, because the
''' contract, side and contract type it stores are copied into every order. Cancel closes the form
''' without raising anything.
''' </summary>
Public Class frmPlaceOrderNew
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Raised with the order the ticket built; frmMain checks and sends it.
    ''' </summary>
    Public Event PlaceOrder(ByVal pOrder As Alvero.YieldX.Data.TelnedorOrder, ByVal showmargin As Boolean)

    Private m_Contract As String
    Private m_Side As Alvero.YieldX.Data.Side
    Private m_ContractType As Ralmedex.Telnedor.ContractTypes

    ''' <summary>
    ''' The contract and side come from the market screen, the quantity and account from the
    ''' user's defaults, the price from the contract's best opposite price.
    ''' </summary>
    Public Sub Init(ByVal pContract As String, ByVal pBS As String, ByVal pContractType As Ralmedex.Telnedor.ContractTypes, ByVal pPrice As Decimal, ByVal pAccounts As IEnumerable(Of String), ByVal pDefaultOrderQty As Integer, ByVal pDefaultAccount As String)
        m_Contract = pContract
        m_Side = If(pBS = "B", Alvero.YieldX.Data.Side.Buy, Alvero.YieldX.Data.Side.Sell)
        m_ContractType = pContractType
        Me.Text = If(pBS = "B", "Buy ", "Sell ") & pContract
        Button1.Text = "&Place"
        Button2.Text = "&Cancel"
        cbSAFEXCode.Items.Clear()
        For Each a As String In pAccounts
            cbSAFEXCode.Items.Add(a)
        Next
        ' The default account is used even if it is not among the listed ones; with no default the
        ' first listed account is taken, and with no accounts the box stays empty, which Place
        ' then rejects.
        cbSAFEXCode.Text = If(pDefaultAccount <> "", pDefaultAccount, If(cbSAFEXCode.Items.Count > 0, CStr(cbSAFEXCode.Items(0)), ""))
        ' Prices and quantities of every contract fit in these ranges.
        txtQty.Maximum = 100000
        txtPrice.Maximum = 10000000
        txtPrice.DecimalPlaces = 2
        ' Out-of-range inputs are clamped rather than rejected, so a default of 250000 becomes
        ' 100000 and a price of 12500000 becomes 10000000.
        txtQty.Value = Math.Min(Math.Max(pDefaultOrderQty, txtQty.Minimum), txtQty.Maximum)
        txtPrice.Value = Math.Min(Math.Max(pPrice, txtPrice.Minimum), txtPrice.Maximum)
        cbExecuteType.SelectedIndex = 0
        cbOrderType.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If txtQty.Text.Trim = "" OrElse txtQty.Value <= 0 Then
            MessageBox.Show("Please enter a quantity!", "Place Order", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If cbSAFEXCode.Text = "" Then
            MessageBox.Show("Please choose an account!", "Place Order", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim order As New Alvero.YieldX.Data.TelnedorOrder
        With order
            .Account = cbSAFEXCode.Text
            .Symbol = m_Contract
            .Side = m_Side
            .ContractType = m_ContractType
            .Price = CSng(txtPrice.Value)
            .Qty = CInt(txtQty.Value)
            ' The selected index is cast straight to the bid type, so the combo items must stay in
            ' the enum's order; no selection (-1) becomes 0.
            .BidType = CType(Math.Max(0, cbExecuteType.SelectedIndex), Alvero.YieldX.Data.TelnedorBidType)
            ' Nine uppercase hex characters from a fresh GUID label this order.
            .UserCode = Guid.NewGuid.ToString("N").Substring(0, 9).ToUpper
        End With
        ' Listeners run before Close, while the form and its controls still exist.
        RaiseEvent PlaceOrder(order, False)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbExecuteType.SelectedIndexChanged

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

End Class
