' Completion event arguments for three asynchronous postcode-lookup calls. Each class keeps the
' raw response array and unpacks it only when Result is read. The Result getter first throws if
' the call failed or was cancelled, then casts element 0 to the operation's return type. The
' constructors are Friend, so only code in the same assembly can create these objects.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsPostcodeLookup
    
    
    ''' <summary>
    ''' Outcome of an asynchronous GetAddresses call; its Result yields an AddressDetails array
    ''' taken from the first response part.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAddressesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly; exception, cancelled and userState are
        ''' handed to the base, which exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Pelviria.wsPostcodeLookup.AddressDetails()
            Get
                ' After a failure this throws a TargetInvocationException wrapping the error, and
                ' after a cancellation an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Pelviria.wsPostcodeLookup.AddressDetails())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetPelviriaTokenStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Pelviria.wsPostcodeLookup.PelviriaTokenStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' A single object rather than an array, unlike the other two results.
                Return CType(Me.results(0),Pelviria.wsPostcodeLookup.PelviriaTokenStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetExceptionMessagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Pelviria.wsPostcodeLookup.ExceptionMessages()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast succeeds only when element 0 is an ExceptionMessages array or Nothing;
                ' any other type throws InvalidCastException.
                Return CType(Me.results(0),Pelviria.wsPostcodeLookup.ExceptionMessages())
            End Get
        End Property
    End Class
End Namespace
