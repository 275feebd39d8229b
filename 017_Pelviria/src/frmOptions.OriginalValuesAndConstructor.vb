' Declares the options form's fields, named as original values, for general, purchase, product
' image resize, document management, order, customer, SMTP, EPOS receipt, pole display and label
' printer, stock control, discount points and finance settings, plus a few state flags, a
' constructor and a Dispose override. Every one of these fields starts at False, zero or an empty
' string, except the PaymentSense account, which starts at 1. The form also owns one receipt
' options instance, created when the form is built. Construction runs the field initialisers and
' then InitializeComponent, and disposal releases the components container before the base form
' cleans up.
Imports IXTETOR.Form
Imports IXTETOR.db
Imports IXTETOR.Config
Imports IXTETOR.Config.Options
Imports IXTETOR.Config.Options.ExtendedOptions
Imports IXTETOR.Config.Products
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    Private _Initialised As Boolean = False

    Private _OriginalGeneralUpdatesEnabled As Boolean = False
    Private _OriginalGeneralTaskShedulerEnabled As Boolean = False

    Private _OriginalPurchaseDefaultPurchaseTypeID As Integer = 0

    Private _OriginalProductInfoResize As Boolean = False
    Private _OriginalProductInfoResizeBGColour As Integer = 0
    Private _OriginalProductInfoResizeHeight As Boolean = False
    Private _OriginalProductInfoResizeHeightSize As Integer = 0
    Private _OriginalProductInfoResizeWidth As Boolean = False
    Private _OriginalProductInfoResizeWidthSize As Integer = 0
    Private _OriginalProductInfoResizeSquareSize As Integer = 0
    Private _OriginalProductInfoResizeJPGCompression As Integer = 0
    Private _OriginalProductInfoResizeMakeSquare As Boolean = False
    Private _OriginalProductInfoResizeSaveJPG As Boolean = False

    Private _OriginalDocumentManagementEnabled As Boolean = False
    Private _OriginalDocumentManagementRootPath As String = ""
    Private _OriginalDocumentManagementEnableOutlook As Boolean = False

    Private _OriginalOrderDefaultOrderStatus As Integer = 0

    Private _OriginalCustomerURLPrefix As String = ""
    Private _OriginalCustomerURLSuffix As String = ""

    Private _OriginalCustomerDefaultType As Integer = 0

    Private _OriginalCustomerPostcodeLookupEnabled As Boolean = False
    Private _OriginalCustomerPostcodePIN As String = ""
    Private _OriginalCustomerPostcodePassword As String = ""

    ''' <summary>
    ''' Created by a field initialiser, so each frmOptions gets its own instance, and it already
    ''' exists before the constructor body calls InitializeComponent. It is built eagerly even if it
    ''' is never shown.
    ''' </summary>
    Private ReceiptOptions As New frmEPOSReceiptOptions

    Private _OriginalSMTPServer As String = ""
    Private _OriginalSMTPUsername As String = ""
    Private _OriginalSMTPPassword As String = ""
    Private _OriginalSMTPSender As String = ""

    Private _OriginalEPOSReceiptPrinterName As String = ""
    Private _OriginalEPOSTillOpenString As String = ""
    Private _OriginalEPOSReceiptColWidth As String = ""
    Private _OriginalEPOSReceiptCurrencyChar As String = ""
    Private _OriginalEPOSPoleDisplayPort As String = ""
    Private _OriginalEPOSPoleDisplayWelcomeMessage As String = ""
    Private _OriginalEPOSPoleAmountDueText As String = ""
    Private _OriginalEPOSPoleChangeText As String = ""
    Private _OriginalEPOSPoleCharactersPerLine As Integer = 0
    Private _OriginalEPOSPoleInitCommand As String = ""
    Private _OriginalEPOSPoleLineCount As Integer = 0
    Private _OriginalEPOSPoleTotalText As String = ""

    Private _OriginalEPOSLabelPrinterName As String = ""
    Private _OriginalEPOSLabelPrinterBarcodeFont As String = ""
    Private _OriginalEPOSLabelPrinterCompanyName As String = ""

    Private _OriginalEPOSPoleDisplayCurrencyChar As String = ""

    Private _OriginalEPOSReceiptPostPrintCode As String = ""

    ''' <summary>
    ''' Unlike its neighbours this is not an original value but a flag for the finance region tab,
    ''' and it starts False for every new form.
    ''' </summary>
    Private _FinanceRegionTabEdited As Boolean = False

    Private _OriginalEPOSReceiptHeader1 As String = ""
    Private _OriginalEPOSReceiptHeader2 As String = ""
    Private _OriginalEPOSReceiptHeader3 As String = ""
    Private _OriginalEPOSReceiptHeader4 As String = ""
    Private _OriginalEPOSReceiptHeader5 As String = ""
    Private _OriginalEPOSReceiptHeader6 As String = ""

    Private _OriginalEPOSReceiptFooter1 As String = ""
    Private _OriginalEPOSReceiptFooter2 As String = ""
    Private _OriginalEPOSReceiptFooter3 As String = ""
    Private _OriginalEPOSReceiptFooter4 As String = ""
    Private _OriginalEPOSReceiptFooter5 As String = ""
    Private _OriginalEPOSReceiptFooter6 As String = ""
    Private _OriginalEPOSREceiptFooterNoteLine1 As String = ""
    Private _OriginalEPOSREceiptFooterNoteLine2 As String = ""

    Private _OriginalEPOSReceiptCenterAlignHeader As Boolean = False
    Private _OriginalEPOSReceiptCenterAlignNotes As Boolean = False
    Private _OriginalEPOSReceiptCenterAlignFooter As Boolean = False

    Private _OriginalProductsStockControlMode As Integer = 0

    Private _OriginalDiscountPointsEnabled As Boolean = False
    Private _OriginalDiscountPointsProductDefault As Integer = 0
    ''' <summary>
    ''' Both Decimal fields start at zero, so a per-pound value or an earn value of 0 cannot be told
    ''' apart from a value that was never loaded.
    ''' </summary>
    Private _OriginalDiscountPointsPerPoundValue As Decimal = 0.0
    Private _OriginalDiscountPointsExpiryDays As Integer = 0
    Private _OriginalDiscountPointsEarnValue As Decimal = 0.0

    Private _OriginalOrdersSerialNumberColumnVisible As Boolean = False
    Private _OriginalOrdersSerialNumberColumnDescription As String = ""

    Private _OriginalOrdersPrintSpareField As Boolean = False

    Private _OriginalFinanceRegionCountryId As Integer = 0
    Private _OriginalFinanceRegionCurrencySymbol As String = ""
    Private _OriginalFinanceRegionISO4217Code As String = ""
    Private _OriginalFinanceRegionTaxName As String = ""

    Private _OriginalFinancePaymentSenseEnabled As Boolean = False
    Private _OriginalFinancePaymentSenseHostAddress As String = String.Empty
    Private _OriginalFinancePaymentSenseAPIKey As String = String.Empty
    ''' <summary>
    ''' This is the only stored original value with a non-zero default: the account number starts at
    ''' 1, while the host address, API key and terminal id start empty.
    ''' </summary>
    Private _OriginalFinancePaymentSenseAccount As Integer = 1
    Private _OriginalFinancePaymentSenseTerminalId As String = String.Empty

    Private _InitPurchaseTypes As Boolean = False

    Private IgnoreNextDefaultMarginFormatEvent As Boolean = False
    Private SuppressDefaultMarginCategoryPropagationPrompts As Boolean = False

    Private IgnoreNextLoyaltyPointsFormatEvent As Boolean = False
    Private SuppressLoyaltyPointsCategoryPropagationPrompts As Boolean = False

    ''' <summary>
    ''' In Visual Basic the field initialisers above run first, and then InitializeComponent runs,
    ''' so every control exists once New returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger treats this method as non-user code, so under Just My Code it steps over
    ''' Dispose instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components is disposed only on an explicit Dispose call, when disposing is True. On
            ' a finalizer call, disposing is False and the managed container must not be touched,
            ' and a Nothing container is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form always releases its own resources, even if
            ' disposing the components container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
