' Wraps a SOAP lookup service whose three operations return address records, a token status and a
' list of exception messages. Each operation can be called as a blocking call or as an event-based
' asynchronous call. Synchronous functions send their arguments through Invoke and cast the first
' result. Async overloads start InvokeAsync with a callback created once, whose handler raises a
' typed completion event. The endpoint comes from application settings, and a shared flag between
' Url and UseDefaultCredentials switches automatic local credentials off when the address leaves
' localhost. AddressDetails is the plain record type the XML serializer fills for each address
' returned.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsPostcodeLookup
    
    ''' <summary>
    ''' SOAP client class; the binding attribute's name and namespace must match the service
    ''' description for requests to be accepted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PostcodeLookupSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class PostcodeLookup
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each field is created on first use by its Async method and then reused for every later
        ''' call of that operation.
        ''' </summary>
        Private GetAddressesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPelviriaTokenStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetExceptionMessagesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same rule as in the update client: False only while the constructor switched credentials
        ''' on for a localhost endpoint with port ≥ 1024.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' MyBase.Url is still unset, so the shadowed setter only stores the address and does
            ' not touch credentials.
            Me.Url = My.MySettings.Default.Pelviria_localhost_PostcodeLookup
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Undoes the True written by the UseDefaultCredentials setter just above, marking
                ' the credentials as automatic.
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
                ' Any caller assignment here freezes credentials against later address changes.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each completion event fires only if a handler is attached when the call completes.
        ''' </summary>
        Public Event GetAddressesCompleted As GetAddressesCompletedEventHandler
        
        Public Event GetPelviriaTokenStatusCompleted As GetPelviriaTokenStatusCompletedEventHandler
        
        Public Event GetExceptionMessagesCompleted As GetExceptionMessagesCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAddresses", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAddresses(ByVal Postcode As String, ByVal EasfiyToken As String, ByVal PK As String) As AddressDetails()
            ' Invoke matches the array to this method's parameters by position, so the order
            ' Postcode, EasfiyToken, PK must follow the signature.
            Dim results() As Object = Me.Invoke("GetAddresses", New Object() {Postcode, EasfiyToken, PK})
            Return CType(results(0),AddressDetails())
        End Function
        
        Public Overloads Sub GetAddressesAsync(ByVal Postcode As String, ByVal EasfiyToken As String, ByVal PK As String)
            Me.GetAddressesAsync(Postcode, EasfiyToken, PK, Nothing)
        End Sub
        
        ''' <summary>
        ''' All arguments pass through unchanged; userState comes back in the event and lets
        ''' CancelAsync pick this call.
        ''' </summary>
        Public Overloads Sub GetAddressesAsync(ByVal Postcode As String, ByVal EasfiyToken As String, ByVal PK As String, ByVal userState As Object)
            If (Me.GetAddressesOperationCompleted Is Nothing) Then
                Me.GetAddressesOperationCompleted = AddressOf Me.OnGetAddressesOperationCompleted
            End If
            Me.InvokeAsync("GetAddresses", New Object() {Postcode, EasfiyToken, PK}, Me.GetAddressesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAddressesOperationCompleted(ByVal arg As Object)
            ' Reads the event's implicit backing field; with no handler the response is discarded.
            If (Not (Me.GetAddressesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAddressesCompleted(Me, New GetAddressesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPelviriaTokenStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPelviriaTokenStatus(ByVal PelviriaToken As String, ByVal PK As String) As PelviriaTokenStatus
            ' results(0) holds the deserialized token status, cast without further checks.
            Dim results() As Object = Me.Invoke("GetPelviriaTokenStatus", New Object() {PelviriaToken, PK})
            Return CType(results(0),PelviriaTokenStatus)
        End Function
        
        Public Overloads Sub GetPelviriaTokenStatusAsync(ByVal PelviriaToken As String, ByVal PK As String)
            Me.GetPelviriaTokenStatusAsync(PelviriaToken, PK, Nothing)
        End Sub
        
        Public Overloads Sub GetPelviriaTokenStatusAsync(ByVal PelviriaToken As String, ByVal PK As String, ByVal userState As Object)
            If (Me.GetPelviriaTokenStatusOperationCompleted Is Nothing) Then
                Me.GetPelviriaTokenStatusOperationCompleted = AddressOf Me.OnGetPelviriaTokenStatusOperationCompleted
            End If
            Me.InvokeAsync("GetPelviriaTokenStatus", New Object() {PelviriaToken, PK}, Me.GetPelviriaTokenStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPelviriaTokenStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPelviriaTokenStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPelviriaTokenStatusCompleted(Me, New GetPelviriaTokenStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetExceptionMessages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetExceptionMessages(ByVal pk As String) As ExceptionMessages()
            ' One string argument; the response is an array of ExceptionMessages taken from
            ' results(0).
            Dim results() As Object = Me.Invoke("GetExceptionMessages", New Object() {pk})
            Return CType(results(0),ExceptionMessages())
        End Function
        
        Public Overloads Sub GetExceptionMessagesAsync(ByVal pk As String)
            Me.GetExceptionMessagesAsync(pk, Nothing)
        End Sub
        
        Public Overloads Sub GetExceptionMessagesAsync(ByVal pk As String, ByVal userState As Object)
            If (Me.GetExceptionMessagesOperationCompleted Is Nothing) Then
                Me.GetExceptionMessagesOperationCompleted = AddressOf Me.OnGetExceptionMessagesOperationCompleted
            End If
            ' The single-element array matches GetExceptionMessages' one parameter.
            Me.InvokeAsync("GetExceptionMessages", New Object() {pk}, Me.GetExceptionMessagesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetExceptionMessagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetExceptionMessagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetExceptionMessagesCompleted(Me, New GetExceptionMessagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for host "localhost" (any case) with port 1024 or higher; an empty or
        ''' missing address returns False before any parsing.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A malformed or relative address makes the Uri constructor throw UriFormatException.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Plain record filled by XmlSerializer from each address element in a GetAddresses response.
    ''' Each public property maps to a child element of the same name, and Serializable lets other
    ''' serializers copy it through its fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AddressDetails
        
        ''' <summary>
        ''' Backing fields; a field stays Nothing when its element is absent from the response.
        ''' </summary>
        Private companyNameField As String
        
        Private address1Field As String
        
        Private address2Field As String
        
        Private address3Field As String
        
        Private townField As String
        
        Private countyField As String
        
        ''' <summary>
        ''' No setter validates its value: any string, including Nothing or an empty string, is
        ''' stored as given.
        ''' </summary>
        Public Property CompanyName() As String
            Get
                Return Me.companyNameField
            End Get
            Set
                Me.companyNameField = value
            End Set
        End Property
        
        Public Property Address1() As String
            Get
                Return Me.address1Field
            End Get
            Set
                Me.address1Field = value
            End Set
        End Property
        
        Public Property Address2() As String
            Get
                Return Me.address2Field
            End Get
            Set
                Me.address2Field = value
            End Set
        End Property
        
        Public Property Address3() As String
            Get
                Return Me.address3Field
            End Get
            Set
                Me.address3Field = value
            End Set
        End Property
        
        Public Property Town() As String
            Get
                Return Me.townField
            End Get
            Set
                Me.townField = value
            End Set
        End Property
        
        Public Property County() As String
            Get
                Return Me.countyField
            End Get
            Set
                Me.countyField = value
            End Set
        End Property
    End Class
End Namespace
