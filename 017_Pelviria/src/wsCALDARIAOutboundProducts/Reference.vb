' Client proxy for a remote product-update service. It sends product records and image transfer
' objects, each paired with a PK string, and also offers a HelloWorld call that returns a string;
' every operation comes in blocking and event-based forms. ProductDetails and ImageTransferDetails
' are the payload types, whose public properties the XmlSerializer writes as elements in the
' service namespace. The constructor takes the endpoint from application settings, and the
' shadowed Url and UseDefaultCredentials properties coordinate through a shared flag. Async calls
' share one pattern: a lazily cached callback receives InvokeCompletedEventArgs and raises the
' matching Completed event.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsCALDARIAOutboundProducts
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PelviriaOutboundProductsSoap", [Namespace]:="http://pelviria.example/")>  _
    Public Class PelviriaOutboundProducts
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached callback handed to InvokeAsync for HelloWorld; it stays Nothing until the first
        ''' async HelloWorld call.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy pattern for UpdateProduct: one delegate serves all overlapping calls, which
        ''' are told apart by their userState.
        ''' </summary>
        Private UpdateProductOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for UpdateImageAsync, built once on first use.
        ''' </summary>
        Private UpdateImageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether credentials belong to the caller; it is False only after the constructor
        ''' picked default credentials for a localhost endpoint, and while nobody has assigned them
        ''' since.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed setter; the localhost test below then decides whether
            ' Windows credentials are sent by default.
            Me.Url = My.MySettings.Default.Pelviria_wsCALDARIAOutboundProducts_PelviriaOutboundProducts
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment runs the shadowed setter, which marks the flag True; the next
                ' line clears it again, so this automatic choice can still be undone by the Url
                ' setter.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is set at once, so later URL changes leave
                ' credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Suppose the proxy was built on a localhost port 8080 endpoint and is then
                ' pointed at a remote host: default credentials switch off. If the caller had
                ' assigned UseDefaultCredentials in between, they would be left as set.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the check, because the check needs the previous URL.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Writes straight to the base so the flag update below is the only extra effect.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateProductCompleted As UpdateProductCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateImageCompleted As UpdateImageCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://pelviria.example/HelloWorld", RequestNamespace:="http://pelviria.example/", ResponseNamespace:="http://pelviria.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' An empty array is sent because HelloWorld has no parameters; element 0 of the
            ' returned array is the string result, and service faults arrive as exceptions from
            ' Invoke.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            ' Convenience overload with no user state.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns at once; the outcome is delivered through OnHelloWorldOperationCompleted and
            ' the HelloWorldCompleted event.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is subscribed, so an async failure with no
            ' listener goes unseen.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Packs the raw results together with the error, cancellation flag and caller
                ' state into the HelloWorld-specific args type.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://pelviria.example/UpdateProduct", RequestNamespace:="http://pelviria.example/", ResponseNamespace:="http://pelviria.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateProduct(ByVal Product As ProductDetails, ByVal PK As String)
            ' Arguments go out in declared order, Product then PK, matching the wrapped request
            ' element for the operation.
            Me.Invoke("UpdateProduct", New Object() {Product, PK})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateProductAsync(ByVal Product As ProductDetails, ByVal PK As String)
            ' Convenience overload that sends no user state.
            Me.UpdateProductAsync(Product, PK, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateProductAsync(ByVal Product As ProductDetails, ByVal PK As String, ByVal userState As Object)
            If (Me.UpdateProductOperationCompleted Is Nothing) Then
                Me.UpdateProductOperationCompleted = AddressOf Me.OnUpdateProductOperationCompleted
            End If
            ' The same argument order as the blocking call must be kept here; the completion comes
            ' back through OnUpdateProductOperationCompleted.
            Me.InvokeAsync("UpdateProduct", New Object() {Product, PK}, Me.UpdateProductOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateProductOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateProductCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UpdateProduct returns nothing, so plain AsyncCompletedEventArgs is enough to
                ' report errors and cancellation.
                RaiseEvent UpdateProductCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://pelviria.example/UpdateImage", RequestNamespace:="http://pelviria.example/", ResponseNamespace:="http://pelviria.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateImage(ByVal ImageTransfer As ImageTransferDetails, ByVal PK As String)
            ' The image object and PK are serialized as the two children of the wrapped request,
            ' in this order.
            Me.Invoke("UpdateImage", New Object() {ImageTransfer, PK})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateImageAsync(ByVal ImageTransfer As ImageTransferDetails, ByVal PK As String)
            Me.UpdateImageAsync(ImageTransfer, PK, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateImageAsync(ByVal ImageTransfer As ImageTransferDetails, ByVal PK As String, ByVal userState As Object)
            If (Me.UpdateImageOperationCompleted Is Nothing) Then
                Me.UpdateImageOperationCompleted = AddressOf Me.OnUpdateImageOperationCompleted
            End If
            ' Completion is reported later through the cached UpdateImage callback, with userState
            ' echoed back.
            Me.InvokeAsync("UpdateImage", New Object() {ImageTransfer, PK}, Me.UpdateImageOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As with UpdateProduct, only the error, cancellation and state reach the handler.
                RaiseEvent UpdateImageCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call that was started with this same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared ignoring case, and its
        ''' port is 1024 or higher; a remote host never qualifies, whatever its port.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws on a relative or malformed URL, which also makes the constructor and the Url
            ' setter fail for such settings.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://pelviria.example/")>  _
    Public Class ProductDetails
        
        ''' <summary>
        ''' The backing fields hold what the XmlSerializer reads and writes through the public
        ''' properties, and the Serializable attribute marks them for runtime serialization too.
        ''' </summary>
        Private stockIdField As Integer
        
        Private stockCodeField As String
        
        Private dESCRIPTIONField As String
        
        Private tYPE_IDField As Integer
        
        Private mAUN_IDField As Integer
        
        Private mANU_STOCK_CODEField As String
        
        ''' <summary>
        ''' Decimal keeps exact base-10 amounts and is written as xs:decimal text.
        ''' </summary>
        Private cOST_PRICEField As Decimal
        
        ''' <summary>
        ''' MARKUP is a whole number, unlike the Decimal margin fields further down.
        ''' </summary>
        Private mARKUPField As Integer
        
        Private cOMMENTSField As String
        
        Private sTOCK_LEVELField As Integer
        
        ''' <summary>
        ''' Booleans are always written as true or false, so an unset flag goes out as false rather
        ''' than being left out.
        ''' </summary>
        Private dISCONTINUEDField As Boolean
        
        Private mIN_STOCK_LEVELField As Integer
        
        Private wEB_INFOField As Boolean
        
        Private sUB_TYPE_IDField As Integer
        
        ''' <summary>
        ''' Nullable so that a missing date can be expressed; see the XmlElement attribute on the
        ''' property.
        ''' </summary>
        Private pRICE_CHANGE_DATEField As System.Nullable(Of Date)
        
        Private vENDOR_STOCK_CODEField As String
        
        Private eAN_CODEField As String
        
        Private wEB_INFO_PIC_CHANGEDField As Boolean
        
        Private oRDER_AMOUNTField As Integer
        
        Private reorderWhenLowField As Boolean
        
        Private vendorIdField As Integer
        
        Private vendor_NameField As String
        
        Private retail_MarginField As Decimal
        
        Private trade_MarginField As Decimal
        
        Private taxIdField As Integer
        
        Private lAST_STOCK_CHECKField As System.Nullable(Of Date)
        
        Private publishedField As Boolean
        
        Private allocatableField As Boolean
        
        '''<remarks/>
        Public Property StockId() As Integer
            Get
                ' An Integer left unset serializes as 0, which cannot be told apart from a real
                ' zero on the wire.
                Return Me.stockIdField
            End Get
            Set
                Me.stockIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StockCode() As String
            Get
                ' A String property left as Nothing is omitted from the XML, since IsNullable
                ' defaults to False for it.
                Return Me.stockCodeField
            End Get
            Set
                Me.stockCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DESCRIPTION() As String
            Get
                Return Me.dESCRIPTIONField
            End Get
            Set
                Me.dESCRIPTIONField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TYPE_ID() As Integer
            Get
                Return Me.tYPE_IDField
            End Get
            Set
                Me.tYPE_IDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MAUN_ID() As Integer
            Get
                Return Me.mAUN_IDField
            End Get
            Set
                Me.mAUN_IDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MANU_STOCK_CODE() As String
            Get
                Return Me.mANU_STOCK_CODEField
            End Get
            Set
                Me.mANU_STOCK_CODEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property COST_PRICE() As Decimal
            Get
                Return Me.cOST_PRICEField
            End Get
            Set
                ' No rounding or range check happens here; the value is sent exactly as assigned.
                Me.cOST_PRICEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MARKUP() As Integer
            Get
                Return Me.mARKUPField
            End Get
            Set
                Me.mARKUPField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property COMMENTS() As String
            Get
                Return Me.cOMMENTSField
            End Get
            Set
                Me.cOMMENTSField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property STOCK_LEVEL() As Integer
            Get
                Return Me.sTOCK_LEVELField
            End Get
            Set
                Me.sTOCK_LEVELField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DISCONTINUED() As Boolean
            Get
                Return Me.dISCONTINUEDField
            End Get
            Set
                Me.dISCONTINUEDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MIN_STOCK_LEVEL() As Integer
            Get
                Return Me.mIN_STOCK_LEVELField
            End Get
            Set
                Me.mIN_STOCK_LEVELField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WEB_INFO() As Boolean
            Get
                Return Me.wEB_INFOField
            End Get
            Set
                Me.wEB_INFOField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SUB_TYPE_ID() As Integer
            Get
                Return Me.sUB_TYPE_IDField
            End Get
            Set
                Me.sUB_TYPE_IDField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PRICE_CHANGE_DATE() As System.Nullable(Of Date)
            Get
                ' With IsNullable set to True, Nothing is written as an empty element marked
                ' xsi:nil instead of being omitted, so the element is present in both cases.
                Return Me.pRICE_CHANGE_DATEField
            End Get
            Set
                Me.pRICE_CHANGE_DATEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VENDOR_STOCK_CODE() As String
            Get
                Return Me.vENDOR_STOCK_CODEField
            End Get
            Set
                Me.vENDOR_STOCK_CODEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EAN_CODE() As String
            Get
                Return Me.eAN_CODEField
            End Get
            Set
                Me.eAN_CODEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WEB_INFO_PIC_CHANGED() As Boolean
            Get
                Return Me.wEB_INFO_PIC_CHANGEDField
            End Get
            Set
                Me.wEB_INFO_PIC_CHANGEDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ORDER_AMOUNT() As Integer
            Get
                Return Me.oRDER_AMOUNTField
            End Get
            Set
                Me.oRDER_AMOUNTField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ReorderWhenLow() As Boolean
            Get
                ' Sent as true or false like the other flags; there is no unset state for it.
                Return Me.reorderWhenLowField
            End Get
            Set
                Me.reorderWhenLowField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VendorId() As Integer
            Get
                Return Me.vendorIdField
            End Get
            Set
                Me.vendorIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Vendor_Name() As String
            Get
                Return Me.vendor_NameField
            End Get
            Set
                Me.vendor_NameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Retail_Margin() As Decimal
            Get
                Return Me.retail_MarginField
            End Get
            Set
                ' Stored as given, with no link to COST_PRICE or MARKUP enforced in this class.
                Me.retail_MarginField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Trade_Margin() As Decimal
            Get
                Return Me.trade_MarginField
            End Get
            Set
                Me.trade_MarginField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TaxId() As Integer
            Get
                Return Me.taxIdField
            End Get
            Set
                Me.taxIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property LAST_STOCK_CHECK() As System.Nullable(Of Date)
            Get
                ' Same nil handling as PRICE_CHANGE_DATE: an unknown date still produces the
                ' element, marked nil.
                Return Me.lAST_STOCK_CHECKField
            End Get
            Set
                Me.lAST_STOCK_CHECKField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Published() As Boolean
            Get
                ' Published and Allocatable are written last, because the serializer follows the
                ' declaration order of the properties.
                Return Me.publishedField
            End Get
            Set
                Me.publishedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Allocatable() As Boolean
            Get
                Return Me.allocatableField
            End Get
            Set
                Me.allocatableField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://pelviria.example/")>  _
    Public Class ImageTransferDetails
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts stored as received from the HelloWorld call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The error, cancellation flag and caller state go to the base class, which exposes
            ' them as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub UpdateProductCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub UpdateImageCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
