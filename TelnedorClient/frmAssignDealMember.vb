''' <summary>
''' A dialog for reassigning an existing deal to another member, possibly for a smaller quantity or
''' at a different price. The constructor stores the deal and fills the reference, quantity and
''' price boxes from it. OK checks the edited values against the stored deal, builds an assignment
''' that copies the deal's other fields, raises AssignDealMember for the owner to handle, and
''' closes. The text-change handlers reset a box to 0 whenever its text will not convert to a
''' number. Cancel closes without raising anything.
''' </summary>
Public Class frmAssignDealMember

    Public Sub New(ByVal pDeal As Ralmedex.Telnedor.Deal)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _Deal = pDeal

        tbExchangeRef.Text = pDeal.ExchangeRef
        tbQty.Text = pDeal.Qty.ToString
        tbPrice.Text = pDeal.Price.ToString
    End Sub

    ''' <summary>
    ''' Set by the constructor; the OK handler reads its limits from it and copies its fields into
    ''' the assignment.
    ''' </summary>
    Private _Deal As Ralmedex.Telnedor.Deal

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Raised at most once per OK click, and only after every check passes, so handlers must be
    ''' attached before the user clicks OK.
    ''' </summary>
    Public Event AssignDealMember(ByVal pAssDeal As Ralmedex.Telnedor.AssignDealMember)
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim AssignDeal As New Ralmedex.Telnedor.AssignDealMember

            Dim intQty As Integer = CType(tbQty.Text, Integer)
            Dim dblPrice As Double = CType(tbPrice.Text, Double)

            ' A quantity above the deal's is rejected; for example, with a deal quantity of 10,
            ' entering 12 resets the box to 10 and keeps the form open.
            If intQty > _Deal.Qty Then
                MessageBox.Show("You can not assign more than the deal qty of " & _Deal.Qty.ToString, "Assign Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                tbQty.Text = _Deal.Qty.ToString
                Exit Sub
            End If

            ' A zero or negative quantity is rejected and the full deal quantity is restored.
            If intQty <= 0 Then
                MessageBox.Show("Quantity must be greater than zero!", "Assign Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                tbQty.Text = _Deal.Qty.ToString
                Exit Sub
            End If

            ' A changed price needs confirmation; answering No keeps the form open and raises
            ' nothing.
            If dblPrice <> _Deal.Price Then
                Dim dialRes As DialogResult = MessageBox.Show("Are you sure you want to assign this deal at a price of " & dblPrice.ToString, "Assign Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If dialRes = DialogResult.No Then Exit Sub
            End If

            With AssignDeal
                .BuySell = _Deal.BuySell
                .Contract = _Deal.SAFEXName
                .Dealer = _Deal.Dealer
                .DealSeq = _Deal.DealSeq
                .Dtype = _Deal.DFType
                .FaxNum = ""
                .Member = _Deal.Member
                .NewMember = tbMember.Text
                .Price = dblPrice
                .Principle = _Deal.Principle
                .Qty = intQty
                .RefCode = _Deal.ReferenceCode
                .ShtLine = 0
                .SubAccount = _Deal.SubAcc
                .Time = _Deal.Time
                .Volatility = 0
            End With
            RaiseEvent AssignDealMember(AssignDeal)

            Me.Close()
        Catch ex As Exception
            ' Conversion failures from the boxes, such as an empty one, end up here and keep the
            ' form open.
            MessageBox.Show("Error in assign : " & ex.ToString(), "Assign Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tbQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbQty.TextChanged
        Try
            Dim nValue As Integer = tbQty.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            ' Setting the text fires this handler again, but "0" converts, so the reset does not
            ' repeat.
            tbQty.Text = 0
            tbQty.Focus()
        End Try
    End Sub

    Private Sub tbPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPrice.TextChanged
        Try
            Dim nValue As Double = tbPrice.Text
        Catch ex As Exception
            MessageBox.Show("Value must be a number")
            tbPrice.Text = 0
            tbPrice.Focus()
        End Try
    End Sub
End Class
