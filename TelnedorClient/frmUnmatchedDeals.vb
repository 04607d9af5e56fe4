''' <summary>
''' Holds unmatched deals in a DataTable whose primary key is Seq and shows them through the bound
''' GridControl1. The constructor must call InitData before InitGrid, because the grid binds to and
''' builds its columns from that table. The single-deal SetData updates the row with a matching Seq
''' in place or appends a new one, while the Hashtable overload clears the table and reloads it.
''' DeleteData removes one row by Seq. Failures are raised as UnmatchedDealFormError instead of
''' being thrown, and closing the form raises CloseForm.
''' </summary>
Public Class frmUnmatchedDeals
    Public Event CloseForm()
    Public Event UnmatchedDealFormError(ByVal pError As String)
    Private m_Accounts As Ralmedex.Telnedor.Accounts
    Private data As DataTable
    Private m_Row As Integer

    Sub New()
        InitializeComponent()
        InitData()
        InitGrid()
    End Sub

    Public WriteOnly Property Accounts() As Ralmedex.Telnedor.Accounts
        Set(ByVal Value As Ralmedex.Telnedor.Accounts)
            m_Accounts = Value
        End Set
    End Property

    Public Sub SetData(ByVal pDeal As Ralmedex.Telnedor.UnmatchedDeal)
        Me.SuspendLayout()
        Try
            Dim l_Row As DataRow = data.Rows.Find(pDeal.Seq)
            If Not l_Row Is Nothing Then
                l_Row.BeginEdit()
                l_Row(0) = pDeal.Contract
                l_Row(1) = pDeal.BuySell
                l_Row(2) = pDeal.Qty
                l_Row(3) = pDeal.Price
                l_Row(4) = New TimeSpan(pDeal.Time.Hour, pDeal.Time.Minute, pDeal.Time.Second).ToString
                l_Row(5) = pDeal.ReportingMember
                l_Row(6) = pDeal.CounterMember
                l_Row(7) = pDeal.Principle
                l_Row(8) = pDeal.SubAcc
                l_Row(9) = pDeal.Dealer
                l_Row(10) = pDeal.DType
                l_Row(11) = pDeal.ReferenceCode
                l_Row(12) = pDeal.Seq
                l_Row.EndEdit()
            Else
                Dim rowData(12) As String
                rowData(0) = pDeal.Contract
                rowData(1) = pDeal.BuySell
                rowData(2) = pDeal.Qty
                rowData(3) = pDeal.Price
                rowData(4) = New TimeSpan(pDeal.Time.Hour, pDeal.Time.Minute, pDeal.Time.Second).ToString
                rowData(5) = pDeal.ReportingMember
                rowData(6) = pDeal.CounterMember
                rowData(7) = pDeal.Principle
                rowData(8) = pDeal.SubAcc
                rowData(9) = pDeal.Dealer
                rowData(10) = pDeal.DType
                rowData(11) = pDeal.ReferenceCode
                rowData(12) = pDeal.Seq
                data.Rows.Add(rowData)
            End If
        Catch ex As Exception
            RaiseEvent UnmatchedDealFormError(ex.ToString)
        End Try
        Me.ResumeLayout(True)
    End Sub
    Public Sub SetData(ByVal pDeals As Hashtable)
        Me.SuspendLayout()
        data.BeginInit()
        data.Rows.Clear()
        For Each deal As Ralmedex.Telnedor.UnmatchedDeal In pDeals.Values
            Try
                Dim rowData(12) As String
                rowData(0) = deal.Contract
                rowData(1) = deal.BuySell
                rowData(2) = deal.Qty
                rowData(3) = deal.Price
                rowData(4) = New TimeSpan(deal.Time.Hour, deal.Time.Minute, deal.Time.Second).ToString
                rowData(5) = deal.ReportingMember
                rowData(6) = deal.CounterMember
                rowData(7) = deal.Principle
                rowData(8) = deal.SubAcc
                rowData(9) = deal.Dealer
                rowData(10) = deal.DType
                rowData(11) = deal.ReferenceCode
                rowData(12) = deal.Seq
                data.Rows.Add(rowData)
            Catch ex As Exception
                RaiseEvent UnmatchedDealFormError(ex.ToString)
            End Try
        Next
        data.EndInit()
        Me.ResumeLayout(True)
    End Sub
    Private Sub InitData()
        Try
            data = New DataTable("ColumnsTable")
            data.BeginInit()
            AddColumn(data, "Contract", System.Type.GetType("System.String"))
            AddColumn(data, "Buy/Sell", System.Type.GetType("System.String"))
            AddColumn(data, "Qty", System.Type.GetType("System.Int32"))
            AddColumn(data, "Price", System.Type.GetType("System.Single"))
            AddColumn(data, "Time", System.Type.GetType("System.String"))
            AddColumn(data, "Member", System.Type.GetType("System.String"))
            AddColumn(data, "Counter Party", System.Type.GetType("System.String"))
            AddColumn(data, "Principle", System.Type.GetType("System.String"))
            AddColumn(data, "Sub/Acc", System.Type.GetType("System.String"))
            AddColumn(data, "Dealer", System.Type.GetType("System.String"))
            AddColumn(data, "Reason", System.Type.GetType("System.String"))
            AddColumn(data, "Ref", System.Type.GetType("System.String"))
            AddColumn(data, "Seq", System.Type.GetType("System.Int32"))
            data.PrimaryKey = New DataColumn() {data.Columns("Seq")}
            data.EndInit()
        Catch ex As Exception
            RaiseEvent UnmatchedDealFormError(ex.ToString)
        End Try
    End Sub
    Private Sub InitGrid()
        Try
            GridControl1.SmoothDrawing = True
            GridControl1.DataSource = data
            GridControl1.DefaultView.PopulateColumns()
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView1.Columns
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.ShowEditor
                col.Options = col.Options Or DevExpress.XtraGrid.Columns.ColumnOptions.CanGrouped
                If col.Name = "Time" Then
                    col.FormatType = DevExpress.XtraGrid.Columns.FormatTypeEnum.DateTime
                    col.FormatString = "HH:mm:ss"
                End If
            Next
        Catch ex As Exception
            RaiseEvent UnmatchedDealFormError(ex.ToString)
        End Try
    End Sub

    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As System.Type) As System.Data.DataColumn
        Dim col As DataColumn = New DataColumn(name, type)
        col.Caption = name
        col.ReadOnly = False
        data.Columns.Add(col)
        Return col
    End Function
    Public Sub DeleteData(ByVal pSeq As Long)
        SyncLock Me
            Try
                Dim l_Row As DataRow = data.Rows.Find(pSeq)
                If Not l_Row Is Nothing Then
                    l_Row.Delete()
                End If
            Catch ex As Exception
                RaiseEvent UnmatchedDealFormError(ex.ToString)
            End Try
        End SyncLock
    End Sub
    Public Sub DeleteAllDeals()
        data.Rows.Clear()
    End Sub

    Private Sub frmUnmatchedDeals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CloseForm()
    End Sub

End Class
