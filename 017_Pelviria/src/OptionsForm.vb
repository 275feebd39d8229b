' Declares the state of a partial options form: designer control fields, one entity context,
' snapshot fields prefixed _Original that hold Boolean and Decimal values, and several lists of
' records, most paired with a DataTable. The declarations alone set no call order; they only fix
' which data lives for the form's lifetime.
Imports IXTETOR.db
Imports IXTETOR.Config.Products
Imports IXTETOR.Customers.Types

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

    ''' <summary>
    ''' Container the WinForms designer pattern uses to track non-visual components owned by the
    ''' form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so methods can attach to their events with Handles clauses; assigning a
    ''' new control to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents btnProductsApplyCostPriceDefaults As Button
    Friend WithEvents tpAutoPurchaser As TabPage
    Friend WithEvents btnPurchasesApplyAutoPurchaseProductsBehaviour As Button
    Friend WithEvents TextBox33 As TextBox
    Friend WithEvents cbAutoPurchaseProducts As CheckBox
    Friend WithEvents PictureBox31 As PictureBox
    Friend WithEvents Label26 As Label
    Friend WithEvents cbAssembliesUseCalculatedCostPrice As CheckBox
    Friend WithEvents txtSMTPPort As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents cbSMTPSTARTTLS As CheckBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents ResetTemporaryAllocationsButton As Button
    Friend WithEvents Label23 As Label

#Region "Form Initialisation"

    ''' <summary>
    ''' Kept at form level, so the same context instance is reachable from every member for as long
    ''' as the form lives.
    ''' </summary>
    Private ctx As PelviriaEntities

    'General

    'product info resize

    'orders

    'customers

    'epos

    'email
    Private _OriginalSMTPAuthentication As Boolean

    'pole
    Private _OriginalEPOSReceiptEnable As Boolean
    ''' <summary>
    ''' Boolean fields start as False until assigned, so a snapshot read before it is set looks the
    ''' same as a disabled option.
    ''' </summary>
    Private _OriginalEPOSReceiptMultipleLines As Boolean
    Private _OriginalEPOSPoleDisplayEnable As Boolean
    Private _OriginalEPOSLabelPrinterShowManuName As Boolean
    Private _OriginalEPOSAdvancedPrintingEnabled As Boolean
    Private _OriginalEPOSReceiptESCPOS As Boolean
    Private _OriginalEPOSReceiptPrintLogo As Boolean
    Private _OriginalEPOSReceiptShowPaymentSummary As Boolean
    Private _OriginalEPOSReceiptShowProductSKU As Boolean
    Private _OriginalEPOSShowStockLevels As Boolean
    Private _OriginalEPOSShowClock As Boolean
    Private _OriginalEPOSShowProductButtons As Boolean

#End Region

#Region "Purchasing"

#End Region

#Region "Default Margins"

    Private ProductMarginDefaults As List(Of CategoryDefaultsData)
    ''' <summary>
    ''' A List and a DataTable are separate objects, so an edit made in one does not show in the
    ''' other unless it is copied across.
    ''' </summary>
    Private dtProductMarginDefaults As DataTable

#End Region

#Region "Loyalty Points"

    Private LoyaltyPointsDefaults As List(Of LoyaltyPointsDefaultsData)
    Private dtLoyaltyPointsDefaults As DataTable
    ''' <summary>
    ''' Decimal fields start at 0 until assigned.
    ''' </summary>
    Private _OriginalDiscountPointsPerPoundValue As Decimal
    Private _OriginalDiscountPointsEarnValue As Decimal

    Private _userSettings As Pelviria.User.IUserSettings

#End Region

#Region "Orders and Quotes"

    'orders serial number

#End Region

#Region "Finance"

    'Order Statuses
    Private OrderStatusTypes As List(Of OrderStatusType)
    Private OrderStatuses As List(Of OrderStatus)
    Private dtOrderStatuses As DataTable

    'Purchases
    Private PurchaseTypes As List(Of PurchaseType)
    Private dtPurchaseTypes As DataTable

    'Credit Control
    Private _creditControlActions As List(Of CreditControlAction)

    'PaymentSense
    Private PaymentSenseAccounts As List(Of PaymentAccount)

#End Region

#Region "Orders"

    Private OrderTypes As List(Of OrderType)
    Private dtOrderTypes As DataTable

#End Region

#Region "Customers"

    Private CustomerTypes As List(Of CustomerTypesList)
    Private dtCustomerTypes As DataTable
    ''' <summary>
    ''' Has the same element type as CustomerTypes but is a separate field, so the two can hold
    ''' different list instances.
    ''' </summary>
    Private CustomerTypes2 As List(Of CustomerTypesList)

    Private CustomerRelationships As List(Of CustomerRelationship)
    Private dtCustomerRelationships As DataTable

#End Region

    Private PaymentTerms As List(Of PaymentTerm)
    Private dtPaymentTerms As DataTable

#Region "Countries"

    Private Countries As List(Of Country)

#End Region

#Region "Assemblies"

#End Region

    ''' <summary>
    ''' Holds a list of Computer records with no DataTable beside it, unlike most of the lists
    ''' above.
    ''' </summary>
    Private Computers As List(Of Computer)

End Class
