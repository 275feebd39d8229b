' Client proxy for a remote control service, offering three SOAP operations in two forms each: a
' blocking form built on Invoke and an event-based form built on InvokeAsync. The constructor
' reads the endpoint from application settings. The shadowed Url and UseDefaultCredentials
' properties share a flag. Because of that flag, default Windows credentials that were switched on
' automatically for a localhost endpoint are switched off again if the URL later moves elsewhere,
' unless the caller set them. Each async call routes its completion through a cached callback,
' which wraps the raw results in event args and raises the matching Completed event.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsCALDARIAInternalControl
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PelviriaInternalControl1Soap", [Namespace]:="http://tempuri.org/")>  _
    Public Class PelviriaInternalControl1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for HelloWorldAsync, created on first use and then reused, so every
        ''' later InvokeAsync call receives the same delegate instance.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReloadConfigOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RestartServiceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller, or the constructor for a non-local endpoint, has taken charge of
        ''' UseDefaultCredentials; the Url setter resets credentials only while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url property rather than MyBase, so the setter's
            ' credential check runs here too; its reset branch only matters once a localhost URL
            ' has been in place.
            Me.Url = My.MySettings.Default.Pelviria_wsCALDARIAInternalControl_PelviriaInternalControl1
            ' A localhost host on port 8080 counts as local here; the same host on the default
            ' HTTP port 80 does not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The shadowed setter also sets useDefaultCredentialsSetExplicitly to True, so the
                ' next line must come after it to mark these credentials as automatic rather than
                ' chosen.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint is treated as if the caller had already decided, so later
                ' Url changes never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are reset only when moving from a local endpoint to a non-local one
                ' while they are still the automatic ones; MyBase.Url is read before it is
                ' overwritten, so these two steps cannot swap order.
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
                ' Any assignment, even of the current value, marks credentials as caller-owned and
                ' disables the automatic reset in the Url setter.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        '''<remarks/>
        Public Event ReloadConfigCompleted As ReloadConfigCompletedEventHandler
        
        '''<remarks/>
        Public Event RestartServiceCompleted As RestartServiceCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' The operation takes no parameters, so an empty argument array is sent; Invoke
            ' returns the response parts in order, and element 0 holds the string return value. A
            ' fault from the service surfaces as an exception thrown by Invoke.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            ' Convenience overload that supplies no user state to the call.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Completion arrives later at OnHelloWorldOperationCompleted, and userState comes back
            ' unchanged in the event args so callers can tell overlapping requests apart.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the backing delegate field Visual Basic creates for the
            ' event; when no handler is attached, the completion and any error it carries are
            ' dropped without notice.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is passed along untouched; the typed Result property
                ' unpacks it only when read.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReloadConfig", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ReloadConfig(ByVal PK As String)
            ' The response carries no value, so success shows only as Invoke returning without
            ' throwing.
            Me.Invoke("ReloadConfig", New Object() {PK})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReloadConfigAsync(ByVal PK As String)
            Me.ReloadConfigAsync(PK, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReloadConfigAsync(ByVal PK As String, ByVal userState As Object)
            If (Me.ReloadConfigOperationCompleted Is Nothing) Then
                Me.ReloadConfigOperationCompleted = AddressOf Me.OnReloadConfigOperationCompleted
            End If
            Me.InvokeAsync("ReloadConfig", New Object() {PK}, Me.ReloadConfigOperationCompleted, userState)
        End Sub
        
        Private Sub OnReloadConfigOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReloadConfigCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' There is no result to unpack, so plain AsyncCompletedEventArgs carries just the
                ' error, the cancellation flag and the state.
                RaiseEvent ReloadConfigCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RestartService", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RestartService(ByVal PK As String)
            ' PK is sent as the single wrapped parameter, and nothing comes back to the caller.
            Me.Invoke("RestartService", New Object() {PK})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RestartServiceAsync(ByVal PK As String)
            Me.RestartServiceAsync(PK, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RestartServiceAsync(ByVal PK As String, ByVal userState As Object)
            If (Me.RestartServiceOperationCompleted Is Nothing) Then
                Me.RestartServiceOperationCompleted = AddressOf Me.OnRestartServiceOperationCompleted
            End If
            Me.InvokeAsync("RestartService", New Object() {PK}, Me.RestartServiceOperationCompleted, userState)
        End Sub
        
        Private Sub OnRestartServiceOperationCompleted(ByVal arg As Object)
            If (Not (Me.RestartServiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RestartServiceCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base cancellation, which identifies the pending call by the same
            ' userState object given to the Async method.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Judges "local" by host and port only: the host must equal localhost, ignoring case, and
        ''' the port must be 1024 or above. Localhost on 8080 gives True, localhost on port 80 gives
        ''' False, and any other host gives False whatever its port.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw, so the
            ' constructor and the Url setter fail on such input as well.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts as received from the service, kept raw until Result is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping the error if the call failed, or an
                ' InvalidOperationException if it was cancelled, so the cast below runs only for a
                ' completed call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub ReloadConfigCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub RestartServiceCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
