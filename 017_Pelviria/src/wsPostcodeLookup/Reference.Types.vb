Imports System.Xml.Serialization

Namespace wsPostcodeLookup

    ' Completion delegates and message types of the postcode lookup service's proxy (Reference.vb).

    Public Delegate Sub GetAddressesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAddressesCompletedEventArgs)

    Public Delegate Sub GetPelviriaTokenStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetPelviriaTokenStatusCompletedEventArgs)

    Public Delegate Sub GetExceptionMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetExceptionMessagesCompletedEventArgs)

    ''' <summary>The token status the service returns for a Pelviria token.</summary>
    <System.SerializableAttribute(), XmlTypeAttribute([Namespace]:="http://tempuri.org/")>
    Public Class PelviriaTokenStatus
    End Class

    ''' <summary>The fault names the service puts in a SOAP fault's detail.</summary>
    <XmlTypeAttribute([Namespace]:="http://tempuri.org/")>
    Public Enum ExceptionMessages
        PELVIRIA_INVALID_TOKEN
        POSTCODE_NOT_FOUND
        POSTCODE_NOT_IN_A_VALID_FORMAT
        PELVIRIA_INVALID_PRIVATE_KEY
        PELVIRIA_MULTIPLE_TOKEN_RECORDS
        ACCESS_DENIED_ACCOUNT_SUSPENDED
        ACCESS_DENIED_DUE_TO_ACCESS_RULES
        ACCOUNT_CREDIT_ALLOWANCE_EXCEEDED
        INVALID_ACCESS_TOKEN_FORMAT
        ACCESS_TOKEN_NOT_FOUND
        NO_ACCESS_TOKEN_PROVIDED
        INTERNAL_SERVER_ERROR
        PELVIRIA_UNCAUGHT_EXCEPTION
        DEMO_LIMIT_EXCEEDED
    End Enum

End Namespace
