Imports TelnedorClient

''' <summary>Graphs, reports and deal selection against the stand-in server.</summary>
Public Class ReportJobTests

    <Fact>
    Public Sub TheChartShowsTheServersBarsOfTheIntervalChosenAndKeepsItsSettings()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            StandInServer.Menu(main, "mnuNewGraphs").PerformClick()
            Dim window As Form = TradingJobTests.Screen(main, "Chart")
            Dim chart As Object = StandInServer.Field(window, "Chart1")
            Dim sx As AxSTOCKCHARTXLib.AxStockChartX = CType(StandInServer.Field(chart, "StockChartX1"), AxSTOCKCHARTXLib.AxStockChartX)
            Dim interval As Object = StandInServer.Field(chart, "UltraToolbarsManager1").Tools("Interval")
            ' The one 60 minute bar of MAR27 ALSI in the server's data, then its three 10 minute bars.
            interval.SelectedIndex = 5
            Assert.Equal({"MAR27 ALSI", "1"}, {sx.Symbol, sx.RecordCount.ToString()})
            ' A Safe Zone is computed again from its own input when the bars are loaded again, with no error box.
            Dim manager As Object = StandInServer.Field(chart, "UltraToolbarsManager1")
            chart.GetType().GetMethod("UltraToolbarsManager1_ToolClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart, New Object() {manager, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(manager.Tools("SafeZone"))})
            Dim boxes As Integer = answers.Titles.Count
            ' An error box has no title.
            answers.Add("", Sub(f) f.Close())
            interval.SelectedIndex = 2
            Assert.Equal(boxes, answers.Titles.Count)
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

    <Fact>
    Public Sub SelectedDealsOfADateRangeAreShownInADealsWindow()
        Using server As New StandInServer()
            Dim main As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers())
            StandInServer.Menu(main, "mnuSelectDeals").PerformClick()
            Dim report As Form = TradingJobTests.Screen(main, "Deals Report")
            ' Bob's deals of 1 and 8 December; the first week holds only the first.
            TestDialogs.Find(Of TextBox)(report, "tbStartDate").Text = New Date(2026, 12, 1).ToShortDateString()
            TestDialogs.Find(Of TextBox)(report, "tbEndDate").Text = New Date(2026, 12, 7).ToShortDateString()
            TestDialogs.Find(Of Button)(report, "btnOK").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() main.MdiChildren.Any(Function(f) f.Text = "Deals")))
            Dim shown As List(Of String) = StandInServer.Shown(TradingJobTests.Screen(main, "Deals"))
            Assert.Single(shown, Function(l) l.StartsWith("MAR27 ALSI|"))
            Assert.Contains(shown, Function(l) l.StartsWith("MAR27 ALSI|B|2|70900|"))
        End Using
    End Sub

    <Fact>
    Public Sub TheDealsReportPreviewHasALinePerDealOfTheDay()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            answers.Add("Acme Information", Sub(f) f.Close())
            answers.Add("Acme Information", Sub(f) f.Close())
            server.Type("order|MAR27 ALSI|B|BOB01|1|71300")
            server.Type("order|MAR27 ALSI|B|BOB01|1|71300")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Account(main, "BOB01").TodaysDeals.Count = 2))

            Dim lines As New List(Of String)
            answers.Add("Deals Report Preview", Sub(f)
                                                    ' The report the preview's pages are printed from.
                                                    Dim document As Drawing.Printing.PrintDocument = CType(f, PrintPreviewDialog).Document
                                                    Dim report As Object = GetType(Drawing.Printing.PrintDocument).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                                        .Select(Function(x) TryCast(x.GetValue(document), [Delegate])).Where(Function(d) d IsNot Nothing) _
                                                        .SelectMany(Function(d) d.GetInvocationList()).Select(Function(d) d.Target).First(Function(t) TypeName(t) = "Report")
                                                    For Each item As Object In report.Items
                                                        If TypeName(item) = "ReportGroup" Then lines.Add(String.Join("|", CType(item.Items, IEnumerable).Cast(Of Object)().Where(Function(t) TypeName(t) = "ReportText").Select(Function(t) CStr(t.Text))))
                                                    Next
                                                    f.Close()
                                                End Sub)
            ' Without a printer the program reports that it can show no report (CI sets up a PDF printer).
            answers.Add("Report Error", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuViewDeals").PerformClick()
            ' Mono leaves the preview's hidden "Printing" status window behind; it goes with the test.
            For Each leftover As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Printing").ToList()
                leftover.Dispose()
            Next
            Assert.Equal(2, lines.Where(Function(l) l.StartsWith("MAR27 ALSI|B|1|71300")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub MaintenanceWritesTheDealSavesFromTheDateAskedFor()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            ' c:\Deals is, under Mono, the folder c: / Deals of the current folder.
            Dim folder As String = IO.Path.Combine(Environment.CurrentDirectory, "c:", "Deals")
            IO.Directory.CreateDirectory(folder)
            Dim before() As String = IO.Directory.GetFiles(folder)
            answers.Add("Maintenance", Sub(f)
                                           TestDialogs.Find(Of TextBox)(f, "UserName").Text = "jdoe68"
                                           TestDialogs.Find(Of TextBox)(f, "tbStartDate").Text = New Date(2026, 12, 5).ToShortDateString()
                                           TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                       End Sub)
            StandInServer.Menu(main, "mnuMaintenance").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() IO.Directory.GetFiles(folder).Length > before.Length))
            Dim written As String = IO.Directory.GetFiles(folder).Except(before).Single()
            ' Bob's deal of 8 December; that of 1 December is before the date.
            Assert.True(StandInServer.WaitFor(Function() IO.File.ReadAllText(written).Length > 0))
            Assert.Equal({"BRK,MAR27 ALSI,2026/12/8,1,71050"}, IO.File.ReadAllLines(written))
            IO.File.Delete(written)
        End Using
    End Sub

End Class
