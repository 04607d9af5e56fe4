' Declares the handler signatures for the GetVersions and GetNewVersionsZip completion events,
' each receiving the sender and its typed completed-event arguments.
Namespace seltevan

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>
    Public Delegate Sub GetVersionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetVersionsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>
    Public Delegate Sub GetNewVersionsZipCompletedEventHandler(ByVal sender As Object, ByVal e As GetNewVersionsZipCompletedEventArgs)

End Namespace
