' Collects a basket of orders in an editable grid and hands them on as a batch. The constructor
' builds an empty five-column table and binds it to the grid. When the button is clicked, each
' table row becomes one PlaceOrder, and the whole list is raised through NewBasketOrder before the
' form closes.
Option Explicit On 


Public Class frmBasketOrder

    Public Sub New(ByVal dps As Ralmedex.Telnedor.Depths, ByVal accs As Ralmedex.Telnedor.Accounts)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitData()
        ' InitData must run first, because InitGrid binds the table that InitData creates.
        InitGrid(dps, accs)
    End Sub

#Region " new basket order event "
    ''' <summary>
    ''' The list holds one Ralmedex.Telnedor.PlaceOrder per table row, in row order.
    ''' </summary>
    Public Event NewBasketOrder(ByVal list As ArrayList)
#End Region

#Region " initialize data "
    Private Sub InitData()
        Try
            data = New System.Data.DataTable("Basket Order")
            data.BeginInit()

            AddColumn(data, "Contract", Type.GetType("System.String"))
            AddColumn(data, "Buy/Sell", Type.GetType("System.String"))
            AddColumn(data, "Qty", Type.GetType("System.Int32"))
            AddColumn(data, "Price", Type.GetType("System.Single"))
            AddColumn(data, "Account", Type.GetType("System.String"))
            data.EndInit()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This table is shared by the grid, which edits it, and the button handler, which reads it.
    ''' </summary>
    Private data As DataTable
    Private m_Row As Integer
#End Region

#Region " initialize grid "
    Private Sub InitGrid(ByVal dps As Ralmedex.Telnedor.Depths, ByVal accs As Ralmedex.Telnedor.Accounts)
        UltraGrid3.DataSource = data
    End Sub
#End Region

#Region " add column "
    ''' <summary>
    ''' Each column is editable and captioned with its name, so the grid header shows that name.
    ''' </summary>
    Private Function AddColumn(ByVal data As DataTable, ByVal name As String, ByVal type As Type) As DataColumn
        Dim column As DataColumn = New DataColumn(name, type)
        column.Caption = name
        column.ReadOnly = False
        data.Columns.Add(column)

        Return column
    End Function
#End Region

#Region " place basket order "
    ''' <summary>
    ''' Any failed conversion, such as a blank Qty cell, ends in the message box; then no event is
    ''' raised and the form stays open for correction.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim list As New ArrayList
        Try
            Dim i As Integer
            Dim rows As Integer = Me.data.Rows.Count
            For i = 0 To rows - 1
                Dim dr As DataRow = Me.data.Rows(i)
                Dim porder As New Ralmedex.Telnedor.PlaceOrder
                With porder
                    .SAFEXName = CType(dr.Item("Contract"), String)
                    .Qty = CType(dr.Item("Qty"), Int32)
                    .BidType = "N"c
                    ' A string converted to Char keeps its first character, so "Sell" yields "S".
                    .BS = CType(dr.Item("Buy/Sell"), Char)
                    .Price = CType(dr.Item("Price"), Single)
                    .SAFEXCode = CType(dr.Item("Account"), String)
                    .ReferenceCode = "GYL"
                End With
                list.Add(porder)
            Next

            ' An empty table still raises the event, with an empty list.
            RaiseEvent NewBasketOrder(list)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Error in order data, please re-check!", _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region


End Class
