Imports TelnedorClient

''' <summary>Settings, templates, add-ins and upgrades, through frmMain logged in to the stand-in server.</summary>
Public Class SettingsJobTests

    <Fact>
    Public Sub SettingsChangedInTheSettingsWindowHoldAfterARestart()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            StandInServer.Menu(main, "mnuIP").PerformClick()
            Dim settings As Form = TradingJobTests.Screen(main, "Settings")
            TestDialogs.Find(Of TextBox)(settings, "tbDefaultOrderQty").Text = "7"
            TestDialogs.Find(Of ComboBox)(settings, "cbDefaultAccount").Text = "BOB01"
            TestDialogs.Find(Of TextBox)(settings, "tbUpdateURL").Text = "http://127.0.0.1:1/updates"
            TestDialogs.Find(Of CheckBox)(settings, "chkShowConfirmPlaceOrder").Checked = True
            TestDialogs.Find(Of Button)(settings, "btnOK").PerformClick()
            main.Dispose()

            Dim again As frmMain = TradingJobTests.Logged(server, answers)
            Assert.Equal({"7", "BOB01", "http://127.0.0.1:1/updates", "True"}, {CStr(again.GetSetting("DefaultOrderQty")), CStr(again.GetSetting("DefaultAccount")), CStr(again.GetSetting("UpdateURL")), CStr(again.GetSetting("ShowConfirmPlaceOrder"))})
        End Using
    End Sub

    ''' <summary>Mono's file dialog: the file name typed and its Save or Open button pressed.</summary>
    Private Shared Sub ChooseFile(ByVal dialog As Form, ByVal path As String)
        Dim controls As New List(Of Control)
        Dim stack As New Stack(Of Control)({dialog})
        While stack.Count > 0
            Dim c As Control = stack.Pop()
            controls.Add(c)
            For Each x As Control In c.Controls
                stack.Push(x)
            Next
        End While
        controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    <Fact>
    Public Sub ASavedTemplateLoadedFromItsFileBringsBackItsWindows()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            StandInServer.Menu(main, "mnuFutures").PerformClick()
            StandInServer.Menu(main, "mnuPositions").PerformClick()
            StandInServer.Menu(main, "mnuSaveSettings").PerformClick()
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "settings-test.dtp")
            IO.File.Delete(file)
            answers.Add(Nothing, Sub(f) ChooseFile(f, file))
            answers.Add("Template Saved", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuSaveTemplate").PerformClick()
            Assert.True(IO.File.Exists(file))
            For Each f As Form In main.MdiChildren
                f.Close()
            Next
            StandInServer.Menu(main, "mnuDeleteAllSettings").PerformClick()
            answers.Add(Nothing, Sub(f) ChooseFile(f, file))
            StandInServer.Menu(main, "mnuLoadTemplate").PerformClick()
            Assert.Equal({"Futures", "Positions"}, main.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t))
        End Using
    End Sub

End Class
