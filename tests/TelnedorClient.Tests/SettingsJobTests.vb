Imports TelnedorClient

''' <summary>Settings, templates, add-ins and upgrades, through frmMain logged in to the stand-in server.</summary>
Public Class SettingsJobTests

    ''' <summary>Closes the program, which saves its settings as it closes, then deletes them, so that later tests start from none.</summary>
    Private Shared Sub Forget(ByVal main As frmMain)
        main.Dispose()
        Call New Ralmedex.Bases.IsolatedSettings("Main.dro").DeleteAllSettings()
    End Sub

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
            Forget(again)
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
            ' A file that is no template is refused, and the settings that were there stay.
            Dim kept As Integer = New Ralmedex.Bases.IsolatedSettings().LoadCurrentFiles().Count
            IO.File.WriteAllText(file, "not a template")
            ' The open dialog shows the form that it showed before, which the first answers have seen.
            answers = New TestDialogs.DialogAnswers()
            answers.Add(Nothing, Sub(f) ChooseFile(f, file))
            answers.Add("Template file error", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuLoadTemplate").PerformClick()
            Assert.Equal(kept, New Ralmedex.Bases.IsolatedSettings().LoadCurrentFiles().Count)
            Forget(main)
        End Using
    End Sub

    ''' <summary>
    ''' The add-ins found beside the program, put on the Addins menu as frmMain_Load puts them. The test host's
    ''' command line stops frmMain_Load before its own search, and the host runs from another folder.
    ''' </summary>
    Private Shared Sub AddAddins(ByVal main As frmMain)
        Dim domain As AppDomain = AppDomain.CreateDomain("Plugins", Nothing, New AppDomainSetup With {.ApplicationBase = StandInServer.Folder})
        Dim found() As String = CType(domain.CreateInstanceAndUnwrap(GetType(PluginTests.Search).Assembly.FullName, GetType(PluginTests.Search).FullName), PluginTests.Search).Run(StandInServer.Folder)
        AppDomain.Unload(domain)
        For Each name As String In found
            Dim type As Type = Type.GetType(name)
            Dim pm As Object = Activator.CreateInstance(GetType(frmMain).GetNestedType("PluginMenu", Reflection.BindingFlags.NonPublic))
            pm.Asm = type.Assembly : pm.FullName = type.FullName
            pm.Menu = StandInServer.Menu(main, "mnuPlugins").MenuItems.Add(CType(Activator.CreateInstance(type), Alvero.Plugins.Interfaces.Plugin).PluginName)
            AddHandler CType(pm.Menu, MenuItem).Click, CType([Delegate].CreateDelegate(GetType(EventHandler), main, "PluginSelected"), EventHandler)
            CType(StandInServer.Field(main, "_plugins"), ArrayList).Add(pm)
        Next
    End Sub

    <Fact>
    Public Sub TheAddinsListTheServersNewsAndQuotesAndTakeNewNews()
        Using server As New StandInServer()
            Dim main As frmMain = TradingJobTests.Logged(server, New TestDialogs.DialogAnswers())
            AddAddins(main)
            StandInServer.Menu(main, "mnuPlugins").MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "News").PerformClick()
            Dim news As Form = TradingJobTests.Screen(main, "News")
            Assert.Equal({"Maize crop estimate up", "Rand firms"}, StandInServer.Shown(news).Select(Function(l) l.Split("|"c)(0)))
            server.Type("news|Gold steady|Gold held its level|Gold was steady at 2,650 dollars.|2026-12-14 11:00")
            Assert.True(StandInServer.WaitFor(Function() StandInServer.Shown(news).Count = 3))
            Assert.StartsWith("Gold steady", StandInServer.Shown(news)(0))
            ' The Instruments add-in lists the currency and CBOT quotes.
            StandInServer.Menu(main, "mnuPlugins").MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Text = "Instruments").PerformClick()
            Dim quotes As List(Of String) = StandInServer.Shown(TradingJobTests.Screen(main, "Instruments"))
            Assert.Equal({"USDZAR", "ZCH27"}, quotes.Select(Function(l) l.Split("|"c)(1)))
        End Using
    End Sub

    <Fact>
    Public Sub TheUpgradeCheckAsksTheUpdateServiceAndFindsTheVersionsEqual()
        Using server As New StandInServer()
            Dim answers As New TestDialogs.DialogAnswers()
            Dim main As frmMain = TradingJobTests.Logged(server, answers)
            ' A failed check at start is only logged; the check at start comes first.
            Dim failures = Function() CType(StandInServer.Field(main, "m_ErrorList"), ArrayList).Cast(Of String)().Count(Function(e) e.StartsWith("CheckMustUpgrade"))
            Assert.True(StandInServer.WaitFor(Function() failures() > 0 OrElse server.Log.Contains("<- GetVersions")))
            Dim before As Integer = failures()
            main.SaveSetting("UpdateURL", "http://127.0.0.1:" & (server.Port + 1) & "/SeltevanSoftware.asmx")
            ' The service offers the files of the program's own folder.
            server.Type("updates|" & Application.StartupPath)
            answers.Add("Version Check", Sub(f) f.Close())
            StandInServer.Menu(main, "mnuCheckForUpgrades").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() answers.Titles.Contains("Version Check")))
            Assert.Equal(before, failures())
        End Using
    End Sub

End Class
