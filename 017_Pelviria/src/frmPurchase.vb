' Holds the state of a Windows Forms purchase window entirely as fields: lookup lists of statuses,
' types, tax rates and payment terms, an entity context with its purchase and supplier entities,
' two purchase-details tables of the same type, fields named Original, flags for tab
' initialisation, and the form's controls.
Imports System.ComponentModel
Imports IXTETOR
Imports AquilaControls
Imports AquilaCSharpControls
Imports IXTETOR.Paperwork.Menus

Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    Private CurrencyString As String

    ''' <summary>
    ''' Because this field is declared WithEvents, assigning a new frmDocumentBrowser detaches
    ''' Handles-clause handlers from the old instance and attaches them to the new one, and
    ''' assigning Nothing leaves no handlers attached.
    ''' </summary>
    Private WithEvents DocumentForm As frmDocumentBrowser
    Private DocumentManagementEnabled As Boolean
    Private Supplier As db.Supplier
    Private PaymentTerms As List(Of db.PaymentTerm)
    Private ReportMenuPrint As ReportsPrintMenu
    Private TasksForm As frmTasks
    Private TaskSchedulerEnabled As Boolean
    Private PurchaseStatuses As List(Of db.PurchaseStatus)
    Private PurchaseTypes As List(Of db.PurchaseType)
    Private PaymentsReceived As List(Of Payments.PaymentsReceivedListView)
    Private TaxRates As List(Of db.TaxRate)
    Private Purchase As db.Purchase
    Private PurchaseHasChanged As Boolean
    Private PurchaseContext As db.PelviriaEntities
    Private dtPurchaseDetails As Purchases.PurchaseDetailsDataTable
    Private OriginalPurchaseDetails As Purchases.PurchaseDetailsDataTable
    Private _UserChangedVAT As Boolean
    Private _Initialised As Boolean
    Private _FormShown As Boolean
    Private _OriginalTxtVatText As String
    Private _Text As String
    Private CharsLeftWarningCounter As Integer
    Private _OriginalPurchaseStatus As Integer
    Private _OriginalPaidStatus As Boolean
    Private _SelectAllChecked As Boolean
    Private _AssignedUsersChanged As Boolean
    Private _OriginalPurchaseAssignments As ArrayList
    Private _OriginalComments As String
    ''' <summary>
    ''' Unlike the other Original fields, this one is nullable, so the absence of a supplier id can
    ''' be held as Nothing rather than as zero.
    ''' </summary>
    Private _OriginalSupplierId As Integer?
    Private _CustomerFullName As String
    Private _LastModified As String
    Private _OriginalPurchaseType As Integer
    Private _QuestionCloseAction As Boolean
    Private _AskSaveChangesQuestion As Boolean

    Private components As System.ComponentModel.IContainer

    Private AccountsEnabled As Boolean

    ''' <summary>
    ''' This field stays Nothing until a Task is assigned, so any code that awaits or inspects it
    ''' must allow for Nothing.
    ''' </summary>
    Private CachePurchaseDetailsAsyncTask As Task

    ''' <summary>
    ''' Each of these five flags starts as False, the default for Boolean fields, until something
    ''' sets it.
    ''' </summary>
    Private ScheduleTabInitialised As Boolean
    Private JobAssignmentsTabInitialised As Boolean
    Private PaymentTabInitialised As Boolean
    Private DMSTabInitialised As Boolean
    Private InternalNotesInitialised As Boolean

    ''' <summary>
    ''' Friend makes these controls reachable from any code in the same assembly, and WithEvents
    ''' lets methods handle their events through Handles clauses.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnFooter As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblSubTotalTag As System.Windows.Forms.Label
    Friend WithEvents lblVATTag As System.Windows.Forms.Label
    Friend WithEvents lblTotalTag As System.Windows.Forms.Label
    Friend WithEvents lblSubTotal As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents pnItems As System.Windows.Forms.Panel
    Friend WithEvents pnOrder As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnSupplier As System.Windows.Forms.Panel
    Friend WithEvents lnkSupplierEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSupplier As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSupplier As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the controls above, this field is Private and not WithEvents, so its event handlers
    ''' cannot use Handles clauses and must be wired with AddHandler.
    ''' </summary>
    Private txtElementComments As TextBox

End Class
