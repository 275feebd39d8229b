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

''' <summary>
''' Where a product import field's value came from; stored in the field's Source column, whose
''' number frmImportProducts colours by (its ValueSources: 1 imported, 3 default, 4 error).
''' dsUserSet marks a value the user has to set because the file's value failed its check.
''' </summary>
Public Enum DefinitionSource
    dsFileImport = 1
    dsSetToZero = 3
    dsUserSet = 4
End Enum

''' <summary>
''' The source of an import field taken from the import screen's choices (Roll_Spreadsheet_UI) or
''' from Pelviria's own records (Pelviria_Import); same numbering as DefinitionSource.
''' </summary>
Public Enum CommonDataSources
    Pelviria_Import = 2
    Roll_Spreadsheet_UI = 3
End Enum
