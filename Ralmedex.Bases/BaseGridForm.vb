Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' A form around one grid. Its column layout (order, width, grouping, sorting and filters) and
''' its grid style are kept in the form's settings, like BaseListViewForm's columns.
''' </summary>
Public Class BaseGridForm
    Inherits BaseForm

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Save Layout "

    Overloads Sub LoadLayoutAndSettings(Optional ByVal filename As String = "")

        MyBase.LoadLayoutAndSettings(filename)

        GridControl1.BeginUpdate()
        For Each col As GridColumn In GridView1.Columns
            Dim cs As TelnedorColumnSettings = TryCast(Me.GetSetting(col.FieldName), TelnedorColumnSettings)
            If Not cs Is Nothing Then
                col.VisibleIndex = cs.VisibleIndex
                col.Width = cs.Width
                col.GroupIndex = cs.GroupIndex
                col.SortOrder = CType(cs.SortOrder, DevExpress.XtraGrid.ColumnSortOrder)
                If cs.FilterString <> "" Then
                    col.FilterInfo = New ColumnFilterInfo(CType(cs.FilterType, ColumnFilterType), Nothing, cs.FilterString)
                End If
            End If
        Next
        Dim style As String = TryCast(Me.GetSetting("GridStyle"), String)
        If Not style Is Nothing Then GridView1.ViewStyles("Row") = style
        GridControl1.EndUpdate()
    End Sub

    Private Sub BaseGridForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        For Each col As GridColumn In GridView1.Columns
            Dim cs As New TelnedorColumnSettings
            With cs
                .FieldName = col.FieldName
                .VisibleIndex = col.VisibleIndex
                .Width = col.Width
                .GroupIndex = col.GroupIndex
                .SortOrder = col.SortOrder
                .FilterType = col.FilterInfo.Type
                .FilterString = col.FilterInfo.FilterString
            End With
            Me.SaveSetting(col.FieldName, cs)
        Next
    End Sub

#End Region

#Region " Grid Style "

    ''' <summary>
    ''' Lets the user pick one of the grid's styles for its rows.
    ''' </summary>
    Sub ShowChangeStyle()
        Dim frm As New frmSelectGridStyle(GridControl1.Styles.Names)
        AddHandler frm.StyleSelected, AddressOf StyleSelected
        frm.ShowDialog(Me)
    End Sub

    Private Sub StyleSelected(ByVal style As String)
        GridControl1.BeginUpdate()
        GridView1.ViewStyles("Row") = style
        GridControl1.EndUpdate()
        Me.SaveSetting("GridStyle", style)
    End Sub

#End Region

End Class
