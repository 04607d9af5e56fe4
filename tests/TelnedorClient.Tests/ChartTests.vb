Imports System.Threading
Imports Alvero.Telnedor.Shared
Imports Ralmedex.Telnedor

Public Class ChartTests

    Private Shared Function FindChart(ByVal parent As Control) As AxSTOCKCHARTXLib.AxStockChartX
        For Each c As Control In parent.Controls
            If TypeOf c Is AxSTOCKCHARTXLib.AxStockChartX Then Return CType(c, AxSTOCKCHARTXLib.AxStockChartX)
            Dim found As AxSTOCKCHARTXLib.AxStockChartX = FindChart(c)
            If Not found Is Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ChosenContractIsLoadedAndADepthTickAddsABar()
        Dim graphs As New Graphs
        For i As Integer = 0 To 2
            Dim g As New Graph
            g.Contract = "MAR26 ALSI"
            g.Interval = 10
            g.GraphDate = New Date(2026, 12, 14, 9, 0, 0).AddMinutes(10 * i)
            g.Open = 100 + i
            g.High = 105 + i
            g.Low = 99 + i
            g.Close = 102 + i
            g.Volume = 10
            graphs.Add(g)
        Next
        Objects.Graphs = graphs

        Dim form As New Form
        Dim chart As New Alvero.Telnedor.Controls.Chart
        Dim caption As String = ""
        AddHandler chart.CaptionChange, Sub(c) caption = c
        chart.Dock = DockStyle.Fill
        form.Controls.Add(chart)
        form.Show()
        Try
            chart.LoadSettings(Nothing)
            Dim sx As AxSTOCKCHARTXLib.AxStockChartX = FindChart(chart)
            ' The first contract is chosen, but nothing is drawn until an interval is.
            Assert.Equal(0, sx.RecordCount)
            StandInServer.Field(chart, "UltraToolbarsManager1").Tools("Interval").SelectedIndex = 2
            Assert.Equal("Chart MAR26 ALSI 10", caption)
            Assert.Equal(3, sx.RecordCount)
            Assert.Equal(104.0, sx.GetValue("MAR26 ALSI.close", 3))

            Dim d As New Depth
            d.Contract = "MAR26 ALSI"
            d.Last = 110
            d.LastTime = "10:00"
            BroadcastObject.SendMsg(d, BroadcastID.Depth)
            Dim deadline As Date = Now.AddSeconds(10)
            While sx.RecordCount < 4 AndAlso Now < deadline
                Application.DoEvents()
                Thread.Sleep(50)
            End While
            Assert.Equal(4, sx.RecordCount)
            Assert.Equal(110.0, sx.GetValue("MAR26 ALSI.close", 4))
        Finally
            form.Close()
        End Try
    End Sub

End Class
