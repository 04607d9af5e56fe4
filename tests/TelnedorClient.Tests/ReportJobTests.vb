Imports TelnedorClient

''' <summary>Graphs, reports and deal selection against the stand-in server.</summary>
Public Class ReportJobTests

    <Fact>
    Public Sub TheChartShowsTheServersBarsOfTheIntervalChosenAndKeepsItsSettings()
        Using server As New StandInServer()
            Dim main As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuNewGraphs").PerformClick()
            Dim window As Form = TradingJobTests.Screen(main, "Chart")
            Dim chart As Object = StandInServer.Field(window, "Chart1")
            Dim sx As AxSTOCKCHARTXLib.AxStockChartX = CType(StandInServer.Field(chart, "StockChartX1"), AxSTOCKCHARTXLib.AxStockChartX)
            Dim interval As Object = StandInServer.Field(chart, "UltraToolbarsManager1").Tools("Interval")
            ' The one 60 minute bar of MAR27 ALSI in the server's data, then its three 10 minute bars.
            interval.SelectedIndex = 5
            Assert.Equal({"MAR27 ALSI", "1"}, {sx.Symbol, sx.RecordCount.ToString()})
            interval.SelectedIndex = 2
            Assert.Equal({"3", "71220"}, {sx.RecordCount.ToString(), sx.GetValue("MAR27 ALSI.close", 3).ToString()})

            ' Select More Data asks the server for the bars of the last month, which now hold one more.
            server.Type("graph|MAR27 ALSI|10|" & Date.Today.AddDays(-2).ToString("yyyy-MM-dd") & " 09:00|70800|71000|70700|70900|20")
            ' Its OK button sits in a popup of the chart's menu that is not open here.
            Dim ok As Button = CType(StandInServer.Field(StandInServer.Field(chart, "SelectData1"), "btnOK"), Button)
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ok, New Object() {EventArgs.Empty})
            Assert.True(StandInServer.WaitFor(Function() sx.RecordCount = 4))

            ' The interval is saved on close, and the next chart window opens with it.
            window.Close()
            StandInServer.Menu(main, "mnuNewGraphs").PerformClick()
            Dim again As Object = StandInServer.Field(TradingJobTests.Screen(main, "Chart"), "Chart1")
            Assert.Equal(4, CType(StandInServer.Field(again, "StockChartX1"), AxSTOCKCHARTXLib.AxStockChartX).RecordCount)
        End Using
    End Sub

End Class
