Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs the program itself, as its user starts it, and reads its windows off the display.
''' </summary>
Public Class ProgramStartTests

    Private Shared Function TopWindows() As List(Of String)
        Dim info As New ProcessStartInfo("xwininfo", "-root -children") With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return System.Text.RegularExpressions.Regex.Matches(output, "0x[0-9a-f]+ ""([^""]*)""").Cast(Of System.Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToList()
        End Using
    End Function

    <Fact>
    Public Sub StartsToItsMainWindowAndReportsAFailedConnect()
        ' A port with nothing listening on it.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()

        Dim exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(ProgramStartTests).Assembly.CodeBase).LocalPath), "TelnedorClient.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ Acme 127.0.0.1 " & port & " bob") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(exe)}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Windows the test host itself left on the display (its earlier tests) are not the program's.
        Dim before As List(Of String) = TopWindows()
        Using program As Process = Process.Start(info)
            Try
                Dim windows As New List(Of String)
                Dim deadline As Date = Now.AddSeconds(60)
                While Now < deadline AndAlso Not windows.Contains("Connection failed")
                    Threading.Thread.Sleep(500)
                    windows = TopWindows()
                End While
                Assert.Contains("Acme Online Trading System", windows)
                Assert.Contains("Connection failed", windows)
                ' No other box: no error while loading, the add-ins found.
                Assert.Empty(windows.Except(before).Except(New String() {"Acme Online Trading System", "Connection failed", "mono"}))
            Finally
                program.Kill()
            End Try
        End Using
    End Sub

End Class
