' Keeps the import wizard's working state (delimiter, cancel and validation flags, current step)
' and handles construction and disposal of the form.
Imports System.Net.Mail
Imports IXTETOR.db
Imports System.Data.Entity
Imports IXTETOR.Products

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private strarray(,) As String = New String(1, 1) {}
    Private _Delimiter As String = String.Empty
    Private _Initialised As Boolean = False
    Private _UserWantsToCancel As Boolean = False
    Private _DontSaveSubCategory As Boolean = False

    Private _RowValidationResult As RowValidationResults = RowValidationResults.rvrUnknown
    ''' <summary>
    ''' Every new form starts at the browse step.
    ''' </summary>
    Private WizardState As WizardStates = WizardStates.wsBrowse

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if freeing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
