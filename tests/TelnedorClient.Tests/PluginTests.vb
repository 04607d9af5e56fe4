Imports Alvero.NewsData.ObjectModel

Public Class PluginTests

    ''' <summary>Runs the plug-in search in a domain based at the program's folder.</summary>
    Public Class Search
        Inherits MarshalByRefObject

        Public Function Run(ByVal folder As String) As String()
            Return New Alvero.Plugins.Interfaces.PluginFinder().SearchPath(folder).Cast(Of Type)().Select(Function(t) t.AssemblyQualifiedName).ToArray()
        End Function
    End Class

    <Fact>
    Public Sub PluginFinderFindsBothAddinsInTheFolder()
        ' The folder of the program's own libraries, as FindPlugins searches it.
        Dim folder As String = IO.Path.GetDirectoryName(New Uri(GetType(PluginTests).Assembly.CodeBase).LocalPath)
        Dim domain As AppDomain = AppDomain.CreateDomain("Plugins", Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        Try
            Dim search As Search = CType(domain.CreateInstanceAndUnwrap(GetType(Search).Assembly.FullName, GetType(Search).FullName), Search)
            Dim names = search.Run(folder).Select(Function(n) n.Split(","c)(0)).OrderBy(Function(n) n).ToArray()
            Assert.Equal(New String() {"Alvero.Control.InstrumentPlugin.InstrumentViewer1", "Alvero.Control.NewsPlugin.NewsViewer"}, names)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    <Fact>
    Public Sub NewsViewerListsNewsNewestFirst()
        Dim viewer As New Alvero.Control.NewsPlugin.NewsViewer
        Dim form As New Form
        form.Controls.Add(viewer)
        form.Show()
        Dim dates() As Date = {New Date(2026, 12, 14, 9, 0, 0), New Date(2026, 12, 15, 8, 0, 0), New Date(2026, 12, 13, 17, 30, 0)}
        For i As Integer = 0 To 2
            Dim n As New BridgeNews
            n.Headline = "News " & i
            n.Date = dates(i)
            viewer.UpdateData(n)
        Next
        Dim lv As ListView = viewer.Controls.OfType(Of ListView)().Concat(viewer.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of ListView)())).First()
        Assert.Equal(New String() {"News 1", "News 0", "News 2"}, lv.Items.Cast(Of ListViewItem)().Select(Function(li) li.Text).ToArray())
        form.Close()
    End Sub

End Class
