''' <summary>
''' The member's active spot orders. Cancel Order raises the order's sequence number for
''' frmMain to send.
''' </summary>
Public Class frmSpotOrders

    Private data As DataTable

    Public Event CloseForm()
    Public Event FormError(ByVal pError As String)
    Public Event CancelOrder(ByVal pObj As Alvero.Safex.API.SpotSuspendActiveOrder)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        data = New DataTable("Spot Orders")
        data.Columns.Add("SequenceNumber", GetType(Integer))
        data.Columns.Add("Principal", GetType(String))
        data.PrimaryKey = New DataColumn() {data.Columns("SequenceNumber")}
        GridControl1.DataSource = data
        GridControl1.DefaultView.PopulateColumns()
    End Sub

    Public Sub SetData(ByVal orders As Dictionary(Of Integer, Alvero.Safex.API.SiloCertificateActiveSpotOrder))
        data.Rows.Clear()
        For Each obj As Alvero.Safex.API.SiloCertificateActiveSpotOrder In orders.Values
            SetData(obj, False)
        Next
    End Sub

    ''' <summary>
    ''' Adds the order, or updates the row of the same sequence number.
    ''' </summary>
    Public Sub SetData(ByVal obj As Alvero.Safex.API.SiloCertificateActiveSpotOrder, ByVal pRemove As Boolean)
        Try
            Dim row As DataRow = data.Rows.Find(obj.SequenceNumber)
            If row Is Nothing Then
                data.Rows.Add(obj.SequenceNumber, obj.Principal)
            Else
                row("Principal") = obj.Principal
            End If
        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try
    End Sub

    Public Sub DeleteData(ByVal pSequenceNumber As Integer)
        Dim row As DataRow = data.Rows.Find(pSequenceNumber)
        If Not row Is Nothing Then data.Rows.Remove(row)
    End Sub

    Private m_Row As Integer

    Private Sub GridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView1.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GridView1.CalcHitInfo(New Point(e.X, e.Y))
            If hi.InRowCell Then m_Row = hi.RowHandle
            GridControl1.ContextMenu = cmOrders
        End If
    End Sub

    Private Sub mnuCancelOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancelOrder.Click
        Try
            Dim row As DataRow = GridView1.GetDataRow(m_Row)
            If row Is Nothing Then Exit Sub
            Dim msg As New Alvero.Safex.API.SpotSuspendActiveOrder
            msg.SequenceNumber = CInt(row("SequenceNumber"))
            RaiseEvent CancelOrder(msg)
        Catch ex As Exception
            RaiseEvent FormError(ex.ToString)
        End Try
    End Sub

    Private Sub mnuChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeStyle.Click
        ShowChangeStyle()
    End Sub

    Private Sub frmSpotOrders_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        RaiseEvent CloseForm()
    End Sub

    Public Sub LoadLayoutAndSettings()
        MyBase.LoadLayoutAndSettings("")
    End Sub

End Class
