' Detects unsaved edits on the options form by comparing each control's current state against a
' load-time _Original snapshot field, and, for grid-backed lists, by asking the DataTable for
' pending changes. HasDataChanged ORs together the area checks; most compare controls with
' snapshots or call GetChanges, and the purchases check does both. The snapshot fields must hold
' exactly what the controls were loaded with, or an untouched form reads as changed. The
' constructor applies the saved location to DPI handling before designer setup, and Load moves the
' window there and resolves the user settings service from the container.
Imports System.ComponentModel
Imports Pelviria.Classes
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.User
Imports Microsoft.Reporting.WinForms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Unity

Partial Public Class OptionsForm
    Inherits DpiAwareForm

    ''' <summary>
    ''' Field initializers, including the ReceiptOptions form instance, have already run by the time
    ''' this body starts, so they exist before the DPI adjustment and designer setup.
    ''' </summary>
    Public Sub New()
        'Must be called before InitializeComponent!
        ForceInitialDpiChange(My.Settings.OptionsFormLocation)

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private _formShown As Boolean = False
    Private _Initialised As Boolean = False

    ''' <summary>
    ''' Position is restored before the user settings service is resolved; Unity's Resolve throws if
    ''' IUserSettings has no registration in the shared container.
    ''' </summary>
    Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        RestoreWindowPosition()
        _userSettings = IoC.Container.Resolve(Of IUserSettings)()

    End Sub

    ''' <summary>
    ''' Logs through Tracer, then assigns the saved OptionsFormLocation setting straight to
    ''' Location.
    ''' </summary>
    Private Sub RestoreWindowPosition()
        ' Restore location. 
        Tracer.Log("RestoreWindowPosition()")
        Me.Location = My.Settings.OptionsFormLocation
    End Sub

#Region "Change Checking"
    'The options form requires a 'changed' check for all selectable items. 
    Private Function HasDataChanged() As Boolean

        ' VB Or does not short-circuit, so every listed area check runs even after one has already
        ' returned True, and an exception in any of them still surfaces.
        If HasSMTPDataChanged() Or HasCustomerDataChanged() Or HasEPOSDataChanged() Or HasEPOSReceiptChanged() Or HasProductDataChanged() Or HasCustomerTypesDataChanged() Or HasPurchasesDataChanged() Or
            HasOrdersDataChanged() Or HasOrderTypesDatachanged() Or HasOrderStatusDatachanged() Or HasFinanceDataChanged() Or HasDocumentManagementChanged() Or HasLoyaltyPointsDatachanged() Or HasGeneralDatachanged() Or HasDefaultMarginDatachanged() Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function HasDefaultMarginDatachanged() As Boolean
        ' The margin table may not exist yet, so Nothing means no edits rather than an error.
        ' DataTable.GetChanges returns Nothing when no row has been added, modified or deleted
        ' since the last AcceptChanges, which is why a non-Nothing result means changed.
        If dtProductMarginDefaults Is Nothing Then
            Return False
        Else
            If dtProductMarginDefaults.GetChanges Is Nothing Then Return False Else Return True
        End If

    End Function

    Private Function HasLoyaltyPointsDatachanged() As Boolean

        If dtLoyaltyPointsDefaults Is Nothing Then
            Return False
        Else
            If dtLoyaltyPointsDefaults.GetChanges Is Nothing Then Return False Else Return True
        End If

    End Function

    Private Function HasOrderTypesDatachanged() As Boolean

        ' Unlike the margin and loyalty checks, this dereferences dtOrderTypes with no Nothing
        ' guard, so the table must be loaded before any change check runs.
        If dtOrderTypes.GetChanges Is Nothing Then Return False Else Return True

    End Function

    Private Function HasOrderStatusDatachanged() As Boolean

        If dtOrderStatuses.GetChanges Is Nothing Then Return False Else Return True

    End Function

    Private Function HasPaymentTermsDatachanged() As Boolean

        If dtPaymentTerms.GetChanges Is Nothing Then Return False Else Return True

    End Function

    Private Function HasGeneralDatachanged() As Boolean
        ' Two checkboxes against their load-time snapshots; either one differing counts as
        ' changed.
        If cbGeneralUpdatesEnabled.Checked <> _OriginalGeneralUpdatesEnabled Or cbCALDARIAEnableTaskScheduler.Checked <> _OriginalGeneralTaskShedulerEnabled Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function HasDocumentManagementChanged() As Boolean

        ' Returns at the first differing field. The path is compared as exact text, so merely
        ' adding a trailing backslash counts as an edit.
        If cbDocumentManagementEnabled.Checked <> _OriginalDocumentManagementEnabled Then Return True
        If txtDocumentPath.Text <> _OriginalDocumentManagementRootPath Then Return True
        If cbDocumentEnableOutlook.Checked <> _OriginalDocumentManagementEnableOutlook Then Return True

        Return False

    End Function

    Private Function HasOrdersDataChanged() As Boolean
        If cbShowSerialNumberColumn.Checked <> _OriginalOrdersSerialNumberColumnVisible Then Return True
        If txtSerialNumberColumnName.Text <> _OriginalOrdersSerialNumberColumnDescription Then Return True
        ' SelectedValue is an Object, so this comparison with the Integer snapshot is resolved at
        ' run time through VB conversion.
        If ddlDefaultOrderStatus.SelectedValue <> _OriginalOrderDefaultOrderStatus Then Return True

        Return False

    End Function
    Private Function HasPurchasesDataChanged() As Boolean
        ' Combines the default purchase type, the auto-purchase flag and any pending edits in the
        ' purchase types grid table.
        If ddlPurchasesDefaultPurchaseTypeID.SelectedValue <> _OriginalPurchaseDefaultPurchaseTypeID Or cbAutoPurchaseProducts.Checked <> _OriginalPurchaseAutoPurchaseEnabled Or HasPurchaseTypesDataChanged() Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function HasPurchaseTypesDataChanged() As Boolean
        If dtPurchaseTypes.GetChanges Is Nothing Then Return False Else Return True
    End Function

    Private Function HasCustomerDataChanged() As Boolean
        ' Compares URL prefix and suffix, default customer type, postcode lookup flag and PIN; the
        ' default type uses Not = rather than <>, which gives the same result.
        If _OriginalCustomerURLPrefix <> txtCustomersURLPrefix.Text Or _OriginalCustomerURLSuffix <> txtCustomersURLSuffix.Text Or Not _OriginalCustomerDefaultType = ddlDefaultCustomerType.SelectedValue Or _OriginalCustomerPostcodeLookupEnabled <> cbEnablePostcodeLookups.Checked Or _OriginalCustomerPostcodePIN <> txtPostcodeLookupPIN.Text Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function HasCustomerTypesDataChanged() As Boolean
        If dtCustomerTypes.GetChanges Is Nothing Then Return False Else Return True
    End Function

    Private Function HasSMTPDataChanged() As Boolean
        ' The port is compared as text, as it was shown on load, so a blank or non-numeric port
        ' reads as changed. "0025" therefore differs from 25.
        If _OriginalSMTPServer <> txtSMTPServer.Text Or CStr(_OriginalSMTPPort) <> txtSMTPPort.Text Or _OriginalSMTPSTARTTLS <> cbSMTPSTARTTLS.Checked Or _OriginalSMTPUsername <> txtSMTPUsername.Text Or _OriginalSMTPPassword <> txtSMTPPassword.Text Or _OriginalSMTPSender <> txtSMTPSender.Text Or _OriginalSMTPAuthentication <> cbSMTPAuthentication.Checked Then Return True

        ' Reached only when all seven SMTP fields match their snapshots.
        Return False
    End Function

    ''' <summary>
    ''' Covers receipt printer, till drawer string, pole display and till screen options. The
    ''' ESC/POS radio button is snapshotted as a Boolean, so switching driver type in either
    ''' direction registers. Pole port, character count and line count are compared with
    ''' NumericUpDown.Value, a Decimal, so the snapshot is converted at run time: a stored "3"
    ''' equals a Value of 3.
    ''' </summary>
    Private Function HasEPOSDataChanged() As Boolean
        'Printers / Receipts
        If _OriginalEPOSReceiptEnable <> cbEnableReceiptPrinter.Checked Or _OriginalEPOSReceiptPrinterName <> cbReceiptPrinter.Text Or _OriginalEPOSTillOpenString <> txtTillOpenString.Text Or _OriginalEPOSReceiptMultipleLines <> cbReceiptPrintMultipleLines.Checked Or _OriginalEPOSReceiptColWidth <> txtPrinterColumns.Text Or _OriginalEPOSReceiptCurrencyChar <> txtTillCurrencySymbol.Text Or _OriginalEPOSPoleDisplayEnable <> cbEnablePoleDisplay.Checked Or _OriginalEPOSPoleDisplayPort <> nudComPort.Value Or _OriginalEPOSPoleDisplayWelcomeMessage <> txtIdlePoleText.Text Or _OriginalEPOSPoleDisplayCurrencyChar <> txtPoleDisplayCurrencySymbol.Text Or _OriginalEPOSAdvancedPrintingEnabled <> cbEnableAdvancedPrintOptions.Checked Or _OriginalEPOSReceiptESCPOS <> rbPOSPrintDriverTypeESCPOS.Checked Or _OriginalEPOSReceiptPostPrintCode <> txtPOSPostPrintCommand.Text Or _OriginalEPOSReceiptPrintLogo <> cbPOSPrintLogoOnReceipts.Checked Or _OriginalEPOSShowClock <> cbPOSShowClock.Checked Or _OriginalEPOSShowStockLevels <> cbPOSShowStockLevels.Checked Or _OriginalEPOSShowProductButtons <> cbPOSUseProductButtons.Checked Or _OriginalEPOSReceiptShowPaymentSummary <> cbPOSPrintPaymentSummaryOnReceipts.Checked Or _OriginalEPOSReceiptShowProductSKU <> cbPOSPrintSKUOnReceipts.Checked Or _OriginalEPOSPoleAmountDueText <> txtPoleAmountDueText.Text Or _OriginalEPOSPoleChangeText <> txtPoleChangeText.Text Or _OriginalEPOSPoleCharactersPerLine <> nudPoleCharacters.Value Or _OriginalEPOSPoleInitCommand <> txtPoleInitCommand.Text Or _OriginalEPOSPoleLineCount <> nudPoleLines.Value Or _OriginalEPOSPoleTotalText <> txtPoleTotalText.Text Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Reads the header, note, footer and alignment controls on the ReceiptOptions form this form
    ''' holds, not controls on this form, so edits made in that separate window count here.
    ''' </summary>
    Private Function HasEPOSReceiptChanged() As Boolean
        If _OriginalEPOSReceiptHeader1 <> ReceiptOptions.txtReceiptHeader1.Text Or _OriginalEPOSReceiptHeader2 <> ReceiptOptions.txtReceiptHeader2.Text Or _OriginalEPOSReceiptHeader3 <> ReceiptOptions.txtReceiptHeader3.Text Or _OriginalEPOSReceiptHeader4 <> ReceiptOptions.txtReceiptHeader4.Text Or _OriginalEPOSReceiptHeader5 <> ReceiptOptions.txtReceiptHeader5.Text Or _OriginalEPOSReceiptHeader6 <> ReceiptOptions.txtReceiptHeader6.Text Or _OriginalEPOSREceiptFooterNoteLine1 <> ReceiptOptions.txtReceiptFooterNoteLine1.Text Or _OriginalEPOSREceiptFooterNoteLine2 <> ReceiptOptions.txtReceiptFooterNoteLine2.Text Or _OriginalEPOSReceiptFooter1 <> ReceiptOptions.txtReceiptFooter1.Text Or _OriginalEPOSReceiptFooter2 <> ReceiptOptions.txtReceiptFooter2.Text Or _OriginalEPOSReceiptFooter3 <> ReceiptOptions.txtReceiptFooter3.Text Or _OriginalEPOSReceiptFooter4 <> ReceiptOptions.txtReceiptFooter4.Text Or _OriginalEPOSReceiptFooter5 <> ReceiptOptions.txtReceiptFooter5.Text Or _OriginalEPOSReceiptFooter6 <> ReceiptOptions.txtReceiptFooter6.Text Or _OriginalEPOSReceiptCenterAlignFooter <> ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked Or _OriginalEPOSReceiptCenterAlignHeader <> ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked Or _OriginalEPOSReceiptCenterAlignNotes <> ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked Then Return True

        Return False
    End Function
    ''' <summary>
    ''' The snapshot _OriginalDiscountPointsEarnValue is paired with txtLoyaltyPointsRedeemValue,
    ''' and _OriginalDiscountPointsPerPoundValue with txtLoyaltyPointsEarnValue; keep those pairings
    ''' when changing how snapshots are loaded. The DoNotChangeSellPrice snapshot is compared
    ''' directly with the CostPriceAffectsSellPrice checkbox, so it has to be stored with that
    ''' checkbox's own polarity.
    ''' </summary>
    Private Function HasProductDataChanged() As Boolean
        ' The stored colour is a Win32 value with red in the low byte. For example, 255 becomes
        ' pure red and &HFFFFFF becomes white. Color comparison also checks name and known-colour
        ' state, so a named BackColor such as Color.White differs from the unnamed colour
        ' FromWin32 returns, even when the ARGB values match. The size, quality and loyalty point
        ' values are compared as text, as they were shown on load, since Cancel runs this with no
        ' validation first; a cleared box reads as changed. The loyalty point fields are compared
        ' here as well as in their own table check.
        If _OriginalProductInfoResize <> cbProductInfoResizeImages.Checked Or ColorTranslator.FromWin32(_OriginalProductInfoResizeBGColour) <> pnProductInfoBGColour.BackColor Or _OriginalProductInfoResizeMakeSquare <> rbProductInfoResizeSquare.Checked Or _OriginalProductInfoHtmlUseInlineStyles <> cbProductInfoUseInlineHtmlStyles.Checked Or _OriginalProductInfoResizeHeight <> rbResizeHeight.Checked Or CStr(_OriginalProductInfoResizeHeightSize) <> txtProductInfoHeight.Text Or _OriginalProductInfoResizeWidth <> rbResizeWidth.Checked Or CStr(_OriginalProductInfoResizeWidthSize) <> txtProductInfoWidth.Text Or CStr(_OriginalProductInfoResizeSquareSize) <> txtProductInfoSquareSize.Text Or CStr(_OriginalProductInfoResizeJPGCompression) <> txtProductInfoJPGQuality.Text Or _OriginalDiscountPointsEnabled <> cbLoyaltyPointsEnabled.Checked Or CStr(_OriginalDiscountPointsPerPoundValue) <> txtLoyaltyPointsEarnValue.Text Or CStr(_OriginalDiscountPointsExpiryDays) <> txtLoyaltyPointsExpiryDays.Text Or CStr(_OriginalDiscountPointsEarnValue) <> txtLoyaltyPointsRedeemValue.Text Or _OriginalProductsAssembliesEnabled <> cbAssembliesEnabled.Checked Or _OriginalProductsAssembliesVersionsUseSameSellPrice <> cbAssembliesAllVersionsUseSameSellPrice.Checked Or _OriginalProductsAdvancedDoNotChangeSellPrice <> cbProductsCostPriceAffectsSellPrice.Checked Or _OriginalProductsAssembliesAutoCalcCostPrice <> cbAssembliesUseCalculatedCostPrice.Checked Then Return True
        Return False
    End Function

    'Default areas of options form
    Friend _OriginalGeneralUpdatesEnabled As Boolean = False
    ''' <summary>
    ''' Friend snapshots in these blocks can be set from elsewhere in the assembly; the rest are
    ''' Private to OptionsForm.
    ''' </summary>
    Friend _OriginalGeneralTaskShedulerEnabled As Boolean = False

    ''' <summary>
    ''' Compared with the purchases default type dropdown; 0 stays until a load step sets it.
    ''' </summary>
    Private _OriginalPurchaseDefaultPurchaseTypeID As Integer = 0
    Private _OriginalPurchaseAutoPurchaseEnabled As Boolean = False

    Friend _OriginalProductInfoResize As Boolean = False
    Friend _OriginalProductInfoResizeBGColour As Integer = 0
    Friend _OriginalProductInfoResizeHeight As Boolean = False
    ''' <summary>
    ''' The size and compression snapshots are Integers but are compared as text, so a value of 0
    ''' matches only a box showing exactly "0".
    ''' </summary>
    Friend _OriginalProductInfoResizeHeightSize As Integer = 0
    Friend _OriginalProductInfoResizeWidth As Boolean = False
    Friend _OriginalProductInfoResizeWidthSize As Integer = 0
    Friend _OriginalProductInfoResizeSquareSize As Integer = 0
    Friend _OriginalProductInfoResizeJPGCompression As Integer = 0
    Friend _OriginalProductInfoResizeMakeSquare As Boolean = False
    Friend _OriginalProductInfoHtmlUseInlineStyles As Boolean = False

    Friend _OriginalDocumentManagementEnabled As Boolean = False
    ''' <summary>
    ''' Empty by default, so an empty path box reads as unchanged until the snapshot is set.
    ''' </summary>
    Friend _OriginalDocumentManagementRootPath As String = ""
    Friend _OriginalDocumentManagementEnableOutlook As Boolean = False

    Friend _OriginalOrderDefaultOrderStatus As Integer = 0
    Private _OriginalCustomerURLPrefix As String = ""
    Private _OriginalCustomerURLSuffix As String = ""
    Private _OriginalCustomerDefaultType As Integer = 0
    Private _OriginalCustomerPostcodeLookupEnabled As Boolean = False
    Private _OriginalCustomerPostcodePIN As String = ""
    Private _OriginalCustomerPostcodePassword As String = ""
    ''' <summary>
    ''' Created by a field initializer and kept for the life of this form, so HasEPOSReceiptChanged
    ''' can read its controls at any time.
    ''' </summary>
    Private ReceiptOptions As New frmEPOSReceiptOptions()

    Private _OriginalSMTPServer As String = ""
    ''' <summary>
    ''' Defaults to 25; since the port check compares CStr of this with the box text, a box showing
    ''' "25" matches even before a load step sets the snapshot.
    ''' </summary>
    Private _OriginalSMTPPort As Integer = 25
    Private _OriginalSMTPSTARTTLS As Boolean = False
    Private _OriginalSMTPUsername As String = ""
    Private _OriginalSMTPPassword As String = ""
    Private _OriginalSMTPSender As String = ""

    'Printers / Receipts
    Private _OriginalEPOSReceiptPrinterName As String = ""
    Private _OriginalEPOSTillOpenString As String = ""
    ''' <summary>
    ''' Kept as text and compared with txtPrinterColumns.Text directly, so no numeric parsing
    ''' happens for the column width.
    ''' </summary>
    Private _OriginalEPOSReceiptColWidth As String = ""
    Private _OriginalEPOSReceiptCurrencyChar As String = ""
    ''' <summary>
    ''' A String snapshot compared with nudComPort.Value, so the comparison goes through VB's
    ''' numeric conversion of this text.
    ''' </summary>
    Private _OriginalEPOSPoleDisplayPort As String = ""
    Private _OriginalEPOSPoleDisplayWelcomeMessage As String = ""
    Private _OriginalEPOSPoleAmountDueText As String = ""
    Private _OriginalEPOSPoleChangeText As String = ""
    ''' <summary>
    ''' Integer snapshots compared with NumericUpDown values; a Value of 20.0 equals a stored 20.
    ''' </summary>
    Private _OriginalEPOSPoleCharactersPerLine As Integer = 0
    Private _OriginalEPOSPoleInitCommand As String = ""
    Private _OriginalEPOSPoleLineCount As Integer = 0
    Private _OriginalEPOSPoleTotalText As String = ""
    Private _OriginalEPOSLabelPrinterName As String = ""
    Private _OriginalEPOSLabelPrinterBarcodeFont As String = ""
    Private _OriginalEPOSLabelPrinterCompanyName As String = ""
    Private _OriginalEPOSPoleDisplayCurrencyChar As String = ""
    Private _OriginalEPOSReceiptPostPrintCode As String = ""

    'Accounting Defaults
    Private _FinanceRegionTabEdited As Boolean = False
    ''' <summary>
    ''' Six header, six footer and two note-line snapshots, each matched one-to-one with a text box
    ''' on ReceiptOptions.
    ''' </summary>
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

    ''' <summary>
    ''' Matched with the three centre-align checkboxes on ReceiptOptions for header, notes and
    ''' footer.
    ''' </summary>
    Private _OriginalEPOSReceiptCenterAlignHeader As Boolean = False
    Private _OriginalEPOSReceiptCenterAlignNotes As Boolean = False
    Private _OriginalEPOSReceiptCenterAlignFooter As Boolean = False
    Private _OriginalDiscountPointsEnabled As Boolean = False
    Private _OriginalDiscountPointsProductDefault As Integer = 0
    ''' <summary>
    ''' Compared as text with txtLoyaltyPointsExpiryDays, so a stored 30 matches "30" but not "030".
    ''' </summary>
    Private _OriginalDiscountPointsExpiryDays As Integer = 0
    'Products Default Margin

    Private _OriginalOrdersSerialNumberColumnVisible As Boolean = False
    ''' <summary>
    ''' Compared exactly with txtSerialNumberColumnName.Text; added spaces count as a change.
    ''' </summary>
    Private _OriginalOrdersSerialNumberColumnDescription As String = ""


    ''' <summary>
    ''' Snapshot of finance region and card terminal values; the integer fields start at 0 and 1
    ''' until set.
    ''' </summary>
    Private _OriginalFinanceRegionCountryId As Integer = 0
    Private _OriginalFinanceRegionCurrencySymbol As String = ""
    Private _OriginalFinanceRegionISO4217Code As String = ""
    Private _OriginalFinanceRegionTaxName As String = ""
    Private _OriginalFinancePaymentSenseEnabled As Boolean = False
    Private _OriginalFinancePaymentSenseHostAddress As String = String.Empty
    Private _OriginalFinancePaymentSenseAPIKey As String = String.Empty
    Private _OriginalFinancePaymentSenseAccount As Integer = 1
    Private _OriginalFinancePaymentSenseTerminalId As String = String.Empty

    ''' <summary>
    ''' Assembly and sell price flags, each matched with a checkbox in HasProductDataChanged.
    ''' </summary>
    Private _OriginalProductsAssembliesEnabled As Boolean = False
    Private _OriginalProductsAssembliesVersionsUseSameSellPrice As Boolean = False
    Private _OriginalProductsAssembliesAutoCalcCostPrice As Boolean = False
    Private _OriginalProductsAdvancedDoNotChangeSellPrice As Boolean = False
    Private _InitPurchaseTypes As Boolean = False

    Private IgnoreNextDefaultMarginFormatEvent As Boolean = False
    Private SuppressDefaultMarginCategoryPropagationPrompts As Boolean = False

    Private IgnoreNextLoyaltyPointsFormatEvent As Boolean = False
    Private SuppressLoyaltyPointsCategoryPropagationPrompts As Boolean = False

    ''' <summary>
    ''' Credit control snapshot: an enabled flag, plus an action id and an overridable flag for each
    ''' of the no credit, insufficient, overdue and on stop cases.
    ''' </summary>
    Private _originalCreditControlEnabled As Boolean = False
    Private _originalCreditControlNoCreditActionId As Integer = 0
    Private _originalCreditControlInsufficientActionId As Integer = 0
    Private _originalCreditControlOverdueActionId As Integer = 0
    Private _originalCreditControlOnStopActionId As Integer = 0
    Private _originalCreditControlNoCreditActionOverridable As Boolean = False
    Private _originalCreditControlInsufficientCreditActionOverridable As Boolean = False
    Private _originalCreditControlOverdueActionOverridable As Boolean = False
    Private _originalCreditControlOnStopActionOverridable As Boolean = False

#End Region


End Class
