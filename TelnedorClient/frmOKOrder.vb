''' <summary>
''' A routed order for the dealer to approve, with the client's margin before and after it.
''' OK passes the order on; Fail asks for the reason and returns it as a FailedOrder.
''' </summary>
Public Class frmOKOrder

    Public Event OrderOK(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder)
    Public Event OrderFailed(ByVal pFailedOrder As Ralmedex.Telnedor.FailedOrder)

    Private m_Order As Ralmedex.Telnedor.PlaceOrder

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Init(ByVal pOrder As Ralmedex.Telnedor.PlaceOrder, ByVal pStartMargin As Integer, ByVal pEndMargin As Integer, ByVal pCash As Double, ByVal pMarginPercentage As Single)
        m_Order = pOrder
        lblOrder.Text = pOrder.SAFEXCode & " wants to " & If(pOrder.BS = "B"c, "buy ", "sell ") & pOrder.Qty & " " & pOrder.Contract & " at " & pOrder.Price & vbCrLf & vbCrLf & _
            "Margin before: " & pStartMargin & vbCrLf & "Margin after: " & pEndMargin & vbCrLf & _
            "Cash: " & pCash.ToString("N2") & vbCrLf & "Margin limit: " & pMarginPercentage & "%"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent OrderOK(m_Order)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnFail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFail.Click
        Dim fo As New Ralmedex.Telnedor.FailedOrder
        fo.BS = m_Order.BS
        fo.Contract = m_Order.Contract
        fo.SAFEXCode = m_Order.SAFEXCode
        fo.Qty = m_Order.Qty
        fo.FailReason = InputBox("Why is the order failed?", "Fail Order")
        RaiseEvent OrderFailed(fo)
        Me.DialogResult = DialogResult.Abort
    End Sub

End Class
