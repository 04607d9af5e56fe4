' Client proxy for a SOAP service with two operations, one returning a version string and one
' returning a zip as bytes. Each operation has a blocking method that calls Invoke and reads
' element 0 of the results. Each also has an async method that calls InvokeAsync with a lazily
' created callback, which wraps the outcome in a completed-event-args object and raises the
' matching event. The constructor takes the endpoint from application settings. The shadowed Url
' and UseDefaultCredentials properties share a flag that records whether default credentials were
' switched on automatically for a local endpoint and may be switched off again.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace seltevan
    
    ''' <summary>
    ''' SOAP client for the SeltevanSoftwareSoap binding. Each operation has a blocking call plus an
    ''' event-based async pair.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SeltevanSoftwareSoap", [Namespace]:="http://www.updates.example/webservices")>  _
    Public Class SeltevanSoftware
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first async call and reused afterwards; the sibling field below works the
        ''' same way for the zip operation.
        ''' </summary>
        Private GetVersionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetNewVersionsZipOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the caller set UseDefaultCredentials or the configured endpoint was not local.
        ''' While it is false, moving Url to a non-local address turns default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below.
            Me.Url = My.MySettings.Default.TelnedorClient_seltevan_SeltevanSoftware
            ' Setting UseDefaultCredentials through the shadowed property also sets the flag, so
            ' the next line must run after it to mark the choice as automatic.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Undoes only the automatic choice: the old URL was local, the caller never set
                ' credentials, and the new URL is not local. Writing to MyBase leaves the flag
                ' unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks an explicit choice, so later Url changes leave credentials as they were
                ' set.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '<remarks/>
        Public Event GetVersionsCompleted As GetVersionsCompletedEventHandler
        
        '<remarks/>
        Public Event GetNewVersionsZipCompleted As GetNewVersionsZipCompletedEventHandler
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.updates.example/webservices/GetVersions", RequestNamespace:="http://www.updates.example/webservices", ResponseNamespace:="http://www.updates.example/webservices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVersions(ByVal ProductID As Integer, ByVal Client As String) As String
            ' Arguments go in declaration order to form the wrapped request element; results(0)
            ' holds the returned string.
            Dim results() As Object = Me.Invoke("GetVersions", New Object() {ProductID, Client})
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub GetVersionsAsync(ByVal ProductID As Integer, ByVal Client As String)
            Me.GetVersionsAsync(ProductID, Client, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub GetVersionsAsync(ByVal ProductID As Integer, ByVal Client As String, ByVal userState As Object)
            If (Me.GetVersionsOperationCompleted Is Nothing) Then
                Me.GetVersionsOperationCompleted = AddressOf Me.OnGetVersionsOperationCompleted
            End If
            ' Returns at once; the callback receives InvokeCompletedEventArgs carrying the
            ' results, error, cancel flag and userState.
            Me.InvokeAsync("GetVersions", New Object() {ProductID, Client}, Me.GetVersionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVersionsOperationCompleted(ByVal arg As Object)
            ' GetVersionsCompletedEvent is the backing delegate VB generates for the event; with
            ' no handler attached the outcome is dropped.
            If (Not (Me.GetVersionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVersionsCompleted(Me, New GetVersionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.updates.example/webservices/GetNewVersionsZip", RequestNamespace:="http://www.updates.example/webservices", ResponseNamespace:="http://www.updates.example/webservices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNewVersionsZip(ByVal ProductID As Integer, ByVal Client As String, ByVal SendFiles As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The return is marked base64Binary, so the bytes travel as base64 text and are
            ' decoded back into a Byte array.
            Dim results() As Object = Me.Invoke("GetNewVersionsZip", New Object() {ProductID, Client, SendFiles})
            Return CType(results(0),Byte())
        End Function
        
        '<remarks/>
        Public Overloads Sub GetNewVersionsZipAsync(ByVal ProductID As Integer, ByVal Client As String, ByVal SendFiles As String)
            Me.GetNewVersionsZipAsync(ProductID, Client, SendFiles, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub GetNewVersionsZipAsync(ByVal ProductID As Integer, ByVal Client As String, ByVal SendFiles As String, ByVal userState As Object)
            If (Me.GetNewVersionsZipOperationCompleted Is Nothing) Then
                Me.GetNewVersionsZipOperationCompleted = AddressOf Me.OnGetNewVersionsZipOperationCompleted
            End If
            Me.InvokeAsync("GetNewVersionsZip", New Object() {ProductID, Client, SendFiles}, Me.GetNewVersionsZipOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetNewVersionsZipOperationCompleted(ByVal arg As Object)
            ' Same pattern as the GetVersions callback, using the zip event and its args type.
            If (Not (Me.GetNewVersionsZipCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetNewVersionsZipCompleted(Me, New GetNewVersionsZipCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call started with this same userState object; its completed
            ' event then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Local means the host is localhost, matched ignoring case, with a port of 1024 or more.
        ''' For example, localhost on port 8080 is local, while localhost on the default HTTP port
        ''' 80 is not. Nothing, or String.Empty itself, gives False.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not a valid absolute URI makes this constructor throw.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results from the async call; element 0 is the operation's return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so Result yields a value only for a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetNewVersionsZipCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Cast to a Byte array; the base64 decoding already happened during
                ' deserialization.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
End Namespace
