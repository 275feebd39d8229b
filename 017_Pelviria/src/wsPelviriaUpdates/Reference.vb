' Wraps four operations of a SOAP update service so callers can fetch version strings and an
' upgrade flag either by a blocking call or by an event-based asynchronous call. Each operation
' has a synchronous function that calls Invoke and casts the first result. It also has two Async
' overloads that start InvokeAsync with a callback created once, and a private handler that wraps
' the raw completion data in a typed event-args object and raises the matching event. The
' constructor reads the endpoint from application settings. The Url and UseDefaultCredentials
' properties share a flag, so credentials switched on automatically for a local endpoint are
' switched off when the address moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsPelviriaUpdates
    
    ''' <summary>
    ''' SoapHttpClientProtocol turns each call into a SOAP request over HTTP. The binding attribute
    ''' fixes the binding name and the XML namespace that every operation below must agree with.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UpdateWebServiceSoap", [Namespace]:="http://updates.example/")>  _
    Public Class UpdateWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds one completion callback per operation. It is created on the first asynchronous
        ''' call and reused afterwards, and it always points at the matching private
        ''' On…OperationCompleted handler.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLatestVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLatestV4VersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BespokeUpgradeRequiredOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor for a local
        ''' endpoint. Any assignment through the UseDefaultCredentials property makes it True, and
        ''' from then on the Url setter never changes credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter. MyBase.Url is still unset here, so the
            ' setter's check on the old address is False and only the address is stored.
            Me.Url = My.MySettings.Default.Pelviria_WSPelviriaUpdates_Update
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The property setter just marked the flag True; resetting it records that the
                ' credentials were switched on automatically and not by a caller.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local start address makes the flag True, so later Url changes leave
                ' credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any caller assignment here, True or False, counts as explicit and freezes credentials
        ''' against later Url changes.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from OnHelloWorldOperationCompleted after HelloWorldAsync finishes; handlers
        ''' read the value from e.Result.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event GetLatestVersionCompleted As GetLatestVersionCompletedEventHandler
        
        Public Event GetLatestV4VersionCompleted As GetLatestV4VersionCompletedEventHandler
        
        Public Event BespokeUpgradeRequiredCompleted As BespokeUpgradeRequiredCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and both namespaces must match the service contract. Literal use with
        ''' Wrapped style puts the request and response inside elements named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.example/HelloWorld", RequestNamespace:="http://updates.example/", ResponseNamespace:="http://updates.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Blocks until the response arrives, and the empty array means the operation takes no
            ' parameters. Invoke throws on a SOAP fault or a transport error, and on success
            ' results(0) holds the deserialized return value.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back in the completion event and is what CancelAsync uses to pick
        ''' this call. Because the callback is reused, several calls can be pending at once, and
        ''' userState is what tells them apart.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the event's implicit backing field. If no handler is
            ' attached, the result is dropped without any error.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                ' InvokeAsync always passes an InvokeCompletedEventArgs; its Results, Error,
                ' Cancelled and UserState are copied into the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.example/GetLatestVersion", RequestNamespace:="http://updates.example/", ResponseNamespace:="http://updates.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestVersion() As String
            ' Returns the version text exactly as the service sent it; nothing here parses or
            ' compares versions.
            Dim results() As Object = Me.Invoke("GetLatestVersion", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetLatestVersionAsync()
            Me.GetLatestVersionAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetLatestVersionAsync(ByVal userState As Object)
            If (Me.GetLatestVersionOperationCompleted Is Nothing) Then
                Me.GetLatestVersionOperationCompleted = AddressOf Me.OnGetLatestVersionOperationCompleted
            End If
            Me.InvokeAsync("GetLatestVersion", New Object(-1) {}, Me.GetLatestVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLatestVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLatestVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestVersionCompleted(Me, New GetLatestVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.example/GetLatestV4Version", RequestNamespace:="http://updates.example/", ResponseNamespace:="http://updates.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLatestV4Version() As String
            ' Separate operation from GetLatestVersion, with the same shape: no parameters and a
            ' single string result.
            Dim results() As Object = Me.Invoke("GetLatestV4Version", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetLatestV4VersionAsync()
            Me.GetLatestV4VersionAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetLatestV4VersionAsync(ByVal userState As Object)
            If (Me.GetLatestV4VersionOperationCompleted Is Nothing) Then
                Me.GetLatestV4VersionOperationCompleted = AddressOf Me.OnGetLatestV4VersionOperationCompleted
            End If
            Me.InvokeAsync("GetLatestV4Version", New Object(-1) {}, Me.GetLatestV4VersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLatestV4VersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLatestV4VersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLatestV4VersionCompleted(Me, New GetLatestV4VersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.example/BespokeUpgradeRequired", RequestNamespace:="http://updates.example/", ResponseNamespace:="http://updates.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BespokeUpgradeRequired() As Boolean
            ' results(0) holds the boxed Boolean from the response, unboxed by the CType below.
            Dim results() As Object = Me.Invoke("BespokeUpgradeRequired", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub BespokeUpgradeRequiredAsync()
            Me.BespokeUpgradeRequiredAsync(Nothing)
        End Sub
        
        Public Overloads Sub BespokeUpgradeRequiredAsync(ByVal userState As Object)
            If (Me.BespokeUpgradeRequiredOperationCompleted Is Nothing) Then
                Me.BespokeUpgradeRequiredOperationCompleted = AddressOf Me.OnBespokeUpgradeRequiredOperationCompleted
            End If
            Me.InvokeAsync("BespokeUpgradeRequired", New Object(-1) {}, Me.BespokeUpgradeRequiredOperationCompleted, userState)
        End Sub
        
        Private Sub OnBespokeUpgradeRequiredOperationCompleted(ByVal arg As Object)
            If (Not (Me.BespokeUpgradeRequiredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BespokeUpgradeRequiredCompleted(Me, New BespokeUpgradeRequiredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes straight to the base class, which cancels the pending asynchronous call started
        ''' with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string, so
            ' a bad address fails here, in the constructor or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Typed completion data for HelloWorldAsync; the other three event-args classes below follow
    ''' the same pattern and differ only in the result type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly's completion handlers. results is the array
        ''' from InvokeCompletedEventArgs, whose first element is the return value.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed (a TargetInvocationException wrapping the error) or
                ' was cancelled (an InvalidOperationException), so the cast below runs only after
                ' a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLatestVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLatestV4VersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BespokeUpgradeRequiredCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Unboxes the upgrade flag after the same error and cancellation check as the
                ' other Result properties.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
