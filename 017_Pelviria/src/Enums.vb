Option Strict On
Option Explicit On 

''' <summary>
''' Unvalidated is the first value, so it is the default of an unset field.
''' </summary>
Friend Enum AuthenticatedLicenseStatus
    Unvalidated
    Unauthenticated
    Valid
    InvalidComputer
    InvalidProduct
    InvalidKey
    InvalidSignature
End Enum

Friend Enum TextEncoding
    Hex = 0
    Base32 = 1
End Enum

Friend Enum EvaluationDialogResult
    [Exit]
    [Continue]
    InstallLicense
End Enum
