Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports TelnedorClient

''' <summary>The stand-in server, run on a free loopback port for one test, and the program logged in to it.</summary>
Public Class StandInServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly _process As Process
    ''' <summary>The message numbers the server printed, as "&lt;- 1" (received) and "-&gt; 240" (sent).</summary>
    Public ReadOnly Log As New List(Of String)
    Private ReadOnly _programs As New List(Of frmMain)

    Public Sub New()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim exe As String = IO.Path.Combine(Folder, "TelnedorServer.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & Port) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        _process = Process.Start(info)
        _process.StandardOutput.ReadLine()
        Dim reader As New Threading.Thread(Sub()
                                               Dim line As String = _process.StandardOutput.ReadLine()
                                               While line IsNot Nothing
                                                   SyncLock Log
                                                       Log.Add(line)
                                                   End SyncLock
                                                   line = _process.StandardOutput.ReadLine()
                                               End While
                                           End Sub)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Public Shared ReadOnly Property Folder As String
        Get
            Return IO.Path.GetDirectoryName(New Uri(GetType(StandInServer).Assembly.CodeBase).LocalPath)
        End Get
    End Property

    ''' <summary>A line typed on the server's console.</summary>
    Public Sub Type(ByVal line As String)
        _process.StandardInput.WriteLine(line)
        _process.StandardInput.Flush()
    End Sub

    ''' <summary>
    ''' frmMain, shown, connected with File › Connect to this server and logged in through the login dialog.
    ''' The test host's own arguments look like a command line to frmMain_Load; the connect they give is
    ''' cancelled or fails, its box is closed, and the settings then point the program at this server.
    ''' </summary>
    Public Function Connect(ByVal user As String, ByVal password As String, ByVal answers As TestDialogs.DialogAnswers) As frmMain
        ' A first start points the upgrade check at this server, not at the address the program sets on a first run.
        Dim stored As New Ralmedex.Bases.IsolatedSettings("Main.dro")
        If stored.GetSetting("DoneUpgrade") Is Nothing Then
            stored.SaveSetting("DoneUpgrade", True)
            stored.SaveSetting("UpdateURL", "http://127.0.0.1:" & (Port + 1) & "/SeltevanSoftware.asmx")
            stored.Save()
        End If
        Dim main As New frmMain
        _programs.Add(main)
        answers.Add("Connection Closed", Sub(f) f.Close())
        answers.Add("Connection failed", Sub(f) f.Close())
        ' The test host's own arguments are no command line of this program, so the start does not connect.
        main.Show()
        GetType(frmMain).GetField("_useCommandline", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, False)
        main.SaveSetting("IP", "127.0.0.1")
        main.SaveSetting("Port", Port)
        main.SaveSetting("Company", "Acme")
        main.SaveSetting("UserName", user)
        answers.Add("Login", Sub(f)
                                 TestDialogs.Find(Of TextBox)(f, "tbPassword").Text = password
                                 TestDialogs.Find(Of Button)(f, "btnOK").PerformClick()
                             End Sub)
        Menu(main, "mnuConnect").PerformClick()
        Return main
    End Function

    Public Shared Function Menu(ByVal main As frmMain, ByVal name As String) As MenuItem
        Return CType(GetType(frmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), MenuItem)
    End Function

    ''' <summary>A private field of a form, or a control it declares WithEvents.</summary>
    Public Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Dim f As FieldInfo = form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(form)
        Return form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>The grid of a window with the DevExpress grid (GridControl1).</summary>
    Public Shared Function Grid(ByVal window As Form) As DataGridView
        Return window.Controls.Find("GridControl1", True)(0).Controls.OfType(Of DataGridView)().Single()
    End Function

    ''' <summary>An account as the program holds it, with its orders, deals and positions.</summary>
    Public Shared Function Account(ByVal main As frmMain, ByVal code As String) As Ralmedex.Telnedor.Account
        Return CType(Field(main, "m_Users"), Ralmedex.Telnedor.Users).GetAccountForSAFEX(code)
    End Function

    ''' <summary>What a window shows: its list and grid rows (cells split by |) and its labels.</summary>
    Public Shared Function Shown(ByVal c As Control) As List(Of String)
        Dim lines As New List(Of String)
        For Each x As Control In c.Controls
            If TypeOf x Is ListView Then
                lines.AddRange(CType(x, ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(q) q.Text))))
            ElseIf TypeOf x Is DataGridView Then
                lines.AddRange(CType(x, DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(q) Convert.ToString(q.Value)))))
            ElseIf TypeOf x Is Label Then
                lines.Add(x.Text)
            Else
                lines.AddRange(Shown(x))
            End If
        Next
        Return lines
    End Function

    ''' <summary>Lets the program handle what arrives until the condition holds (or 20 s pass).</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Now.AddSeconds(20)
        While Not condition() AndAlso Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>Closes the programs' windows, then stops the server.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each main As frmMain In _programs
            main.Dispose()
        Next
        Application.DoEvents()
        _process.Kill()
    End Sub

End Class
