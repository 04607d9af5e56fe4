''' <summary>
''' Handler signature taking the raising object and a PropertySpecEventArgs instance.
''' </summary>
Public Delegate Sub PropertySpecEventHandler(ByVal sender As Object, ByVal e As PropertySpecEventArgs)
