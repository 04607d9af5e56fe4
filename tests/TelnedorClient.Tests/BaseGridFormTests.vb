Imports DevExpress.XtraGrid

Public Class BaseGridFormTests

    Private Class DealsGridForm
        Inherits Ralmedex.Bases.BaseGridForm

        Public Sub New()
            Dim data As New DataTable
            data.Columns.Add("Contract", GetType(String))
            data.Columns.Add("Qty", GetType(Integer))
            data.Columns.Add("Principle", GetType(String))
            data.Rows.Add("MAR26 ALSI", 2, "CLI01")
            data.Rows.Add("JUN26 ALSI", 5, "CLI02")
            GridControl1.DataSource = data
            GridControl1.DefaultView.PopulateColumns()
        End Sub

        Public ReadOnly Property View As Views.Grid.GridView
            Get
                Return GridView1
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ColumnLayoutIsSavedAndRestored()
        Dim file As String = "Grid test " & Guid.NewGuid.ToString("N") & ".dro"
        Dim first As New DealsGridForm
        first.LoadLayoutAndSettings(file)
        first.Show()
        With first.View
            .Columns("Contract").Width = 150
            .Columns("Qty").VisibleIndex = 0
            .Columns("Contract").VisibleIndex = 1
            .Columns("Qty").SortOrder = ColumnSortOrder.Descending
            .Columns("Principle").GroupIndex = 0
            .Columns("Contract").FilterInfo = New Columns.ColumnFilterInfo(Columns.ColumnFilterType.Custom, Nothing, "[Contract] like 'MAR%'")
        End With
        first.Close()

        Dim second As New DealsGridForm
        second.LoadLayoutAndSettings(file)
        With second.View
            Assert.Equal(150, .Columns("Contract").Width)
            Assert.Equal(0, .Columns("Qty").VisibleIndex)
            Assert.Equal(1, .Columns("Contract").VisibleIndex)
            Assert.Equal(ColumnSortOrder.Descending, .Columns("Qty").SortOrder)
            Assert.Equal(0, .Columns("Principle").GroupIndex)
            Assert.Equal("[Contract] like 'MAR%'", .Columns("Contract").FilterInfo.FilterString)
            ' What is shown follows the restored layout: one group (CLI01) holding the MAR26 deal.
            Assert.True(.IsGroupRow(.GetChildRowHandle(-1, 0)) = False)
            Assert.Equal("MAR26 ALSI", .GetDataRow(.GetChildRowHandle(-1, 0))("Contract"))
            Assert.Equal(2, .RowCount)
        End With
        second.ClearSettings()
        second.Dispose()
    End Sub

End Class
