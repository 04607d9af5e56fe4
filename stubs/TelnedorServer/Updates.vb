' Part of the stand-in for the trading server: the upgrade service that the program's SOAP proxy
' (seltevan/SeltevanSoftware.vb) calls, answered over HTTP on 127.0.0.1 at the server's port + 1,
' from the files of the folder set by an "updates|folder" line (the folder "updates" beside the
' server if none is given); and the currencies page the program's Currencies window shows, with
' the currency quotes of its data.
Imports System.Net
Imports System.IO.Compression
Imports System.Xml

Public Class Updates
    Public Shared Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "updates")

    Public Shared Sub Listen(ByVal port As Integer)
        Dim http As New HttpListener
        http.Prefixes.Add("http://127.0.0.1:" & port & "/")
        http.Start()
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Answer(http.GetContext())
                                          Loop
                                      End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>The program files (dll and exe) of the folder, by the internal name the program lists its own by.</summary>
    Private Shared Function ProgramFiles() As Dictionary(Of String, FileVersionInfo)
        Dim files As New Dictionary(Of String, FileVersionInfo)(StringComparer.OrdinalIgnoreCase)
        If Directory.Exists(Folder) Then
            For Each file As String In Directory.GetFiles(Folder)
                Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(file)
                If info.InternalName <> "" AndAlso {"dll", "exe"}.Contains(info.InternalName.Split("."c).Last()) Then files(info.InternalName) = info
            Next
        End If
        Return files
    End Function

    ''' <summary>Each program file of the folder as "name:version", split by ";", as the program lists its own.</summary>
    Public Shared Function GetVersions() As String
        Return String.Join(";", ProgramFiles().Values.Select(Function(i) i.InternalName & ":" & i.FileVersion))
    End Function

    ''' <summary>A zip of the folder's files of the names given, split by ";".</summary>
    Public Shared Function GetNewVersionsZip(ByVal names As String) As Byte()
        Dim files As Dictionary(Of String, FileVersionInfo) = ProgramFiles()
        Dim ms As New MemoryStream
        Using zip As New ZipArchive(ms, ZipArchiveMode.Create, True)
            For Each name As String In names.Split(";"c).Where(Function(n) files.ContainsKey(n))
                zip.CreateEntryFromFile(files(name).FileName, Path.GetFileName(files(name).FileName))
            Next
        End Using
        Return ms.ToArray()
    End Function

    Private Shared Sub Answer(ByVal context As HttpListenerContext)
        If context.Request.HttpMethod = "GET" Then
            Console.WriteLine("<- GET " & context.Request.Url.AbsolutePath)
            Dim page As New Text.StringBuilder("<html><body><table>")
            SyncLock Program.Market
                For Each i As Alvero.InstrumentData.ObjectModel.CurrencyInstrument In Program.Market.Feed.OfType(Of Alvero.InstrumentData.ObjectModel.CurrencyInstrument)()
                    page.Append("<tr><td>" & i.Symbol & "</td><td>" & i.Bid & "</td><td>" & i.Offer & "</td></tr>")
                Next
            End SyncLock
            Dim html() As Byte = Text.Encoding.UTF8.GetBytes(page.Append("</table></body></html>").ToString())
            context.Response.OutputStream.Write(html, 0, html.Length)
            context.Response.Close()
            Return
        End If
        Dim request As New XmlDocument
        request.Load(context.Request.InputStream)
        Dim method As XmlElement = CType(request.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0).FirstChild, XmlElement)
        Console.WriteLine("<- " & method.LocalName)
        Dim result As String
        If method.LocalName = "GetNewVersionsZip" Then
            result = Convert.ToBase64String(GetNewVersionsZip(method("SendFiles", method.NamespaceURI).InnerText))
        Else
            result = GetVersions()
        End If
        Dim reply() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<" & method.LocalName & "Response xmlns=""" & method.NamespaceURI & """><" & method.LocalName & "Result>" & Global.System.Security.SecurityElement.Escape(result) & "</" & method.LocalName & "Result></" & method.LocalName & "Response></soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.OutputStream.Write(reply, 0, reply.Length)
        context.Response.Close()
    End Sub
End Class
