' Shows a cashbook: a grid of sale, purchase and transfer payments that can be filtered and
' sorted, with totals, reconciliation state, optional per-tax columns and CSV export. The Shown
' handler builds the filter combos, grid columns and date pickers, then sets mInitialised, which
' gates LoadPayments and UpdateTotalLabelPositions. The filter controls write private m*Filter
' fields and call LoadPayments, which fetches the payments into mDTPayments and binds it, derives
' the unbound Reconciled column, fills the totals and tax columns and aligns the total panels
' under their columns. Deleting a row runs guards and side effects in UserDeletingRow, then saves
' and reruns paid logic in UserDeletedRow. DPI changes rescale columns and controls and reload the
' grid.
Imports System.IO
Imports IXTETOR
Imports IXTETOR.Config
Imports Pelviria.Pro.WPF
Imports Pelviria.WPF.Framework.Views
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.Pro.WPF.Classes.Orders
Imports Pelviria.Pro.WPF.Classes.Purchases
Imports AquilaControls
Imports Unity

Namespace Accounts
''' <summary>
''' Inherits DpiAwareForm; its DoDpiScaling and AfterDpiChange are overridden near the end of this
''' class.
''' </summary>
Public Class CashbookForm : Inherits Pelviria.Classes.DpiAwareForm

    ''' <summary>
    ''' Setting FindFilter updates both the stored search text and the search box but does not
    ''' reload; call LoadPayments afterwards to apply it.
    ''' </summary>
    Public Property FindFilter As String
        Get
            Return mFindFilter
        End Get
        Set(value As String)
            mFindFilter = value
            txtSearch.Text = mFindFilter
        End Set
    End Property
    ''' <summary>
    ''' The setter writes into mDTStartDate, which is only created in the Shown handler, so this
    ''' must not be set before the form has been shown. The value is stored as given, not passed
    ''' through ConvertDateFirstThing as the toolbar buttons do, and the grid is not reloaded.
    ''' </summary>
    Public Property FromDateFilter As DateTime
        Get
            Return mFromDateFilter
        End Get
        Set(value As DateTime)
            mFromDateFilter = value
            mDTStartDate.Text = mFromDateFilter.ToShortDateString
        End Set
    End Property
    ''' <summary>
    ''' Same rule as FromDateFilter: it needs mDTEndDate to exist and does not reload the grid on
    ''' its own.
    ''' </summary>
    Public Property ToDateFilter As DateTime
        Get
            Return mToDateFilter
        End Get
        Set(value As DateTime)
            mToDateFilter = value
            mDTEndDate.Text = mToDateFilter.ToShortDateString
        End Set
    End Property

    ''' <summary>
    ''' Passed as the first argument of Payments.List; tsbResetSearch sets it to "%" while clearing
    ''' the box.
    ''' </summary>
    Private mFindFilter As String = String.Empty
    ''' <summary>
    ''' Holds the Description of the chosen payment account, not its id; empty means no account
    ''' filter.
    ''' </summary>
    Private mAccountFilter As String = String.Empty
    Private mPaymentMethodFilter As String = String.Empty
    ''' <summary>
    ''' Holds the selected ddlType text with its three-space indent trimmed, so it is either a type
    ''' description or a section header such as "SALES ".
    ''' </summary>
    Private mPurchaseTypeFilter As String = String.Empty
    Private mReconciledFilter As Integer?
    ''' <summary>
    ''' Both dates are replaced in the Shown handler by ConvertDateFirstThing and
    ''' ConvertDateLastThing of today before the first load.
    ''' </summary>
    Private mFromDateFilter As Date = Now
    Private mToDateFilter As Date = Now

    ''' <summary>
    ''' Stays False until the Shown handler has built the combos and columns. LoadPayments and
    ''' UpdateTotalLabelPositions do nothing while it is False, so any SelectedIndexChanged events
    ''' raised while the combos are being bound do not load anything.
    ''' </summary>
    Private mInitialised As Boolean = False
    ''' <summary>
    ''' Sort state for the Account header: values 0, 1 and 2 match SortOrder None, Ascending and
    ''' Descending, and the value is assigned straight to SortGlyphDirection. Starting at 1 means
    ''' the first click sorts descending.
    ''' </summary>
    Private Sort As Integer = 1
    ''' <summary>
    ''' Horizontal scroll offset in pixels, stored by the Scroll handler and subtracted when
    ''' aligning the total panels.
    ''' </summary>
    Private mScrollPos As Integer = 0

    ''' <summary>
    ''' Created in code in the Shown handler and hosted in tsDateRange, so both are Nothing until
    ''' then.
    ''' </summary>
    Private mDTStartDate As DateTimePicker
    Private mDTEndDate As DateTimePicker

#Region "Fields"

    ''' <summary>
    ''' Logical widths at 96 DPI; AfterDpiChange and the Shown handler pass the same numbers as
    ''' literals to LogicalToDeviceUnits.
    ''' </summary>
    Private Const AccountDropDownWidth As Integer = 121
    Private Const ReconciledDropDownWidth As Integer = 121
    Private Const PaymentMethodsDropDownWidth As Integer = 121
    Private Const TypeDropDownWidth As Integer = 121
    Private Const DatePickerWidth As Integer = 196
    Private Const DataGridRowHeight As Integer = 22
    Private Const SearchBoxWidth As Integer = 100
    ''' <summary>
    ''' Scaled by LogicalToDeviceUnits when the form is first shown.
    ''' </summary>
    Private Const BottomPanelHeight As Integer = 74

    ''' <summary>
    ''' Holds the per-tax columns added by tsbShowVatBreakdown, so DoVATBreakdowns can find them by
    ''' Tag and the toggle can remove exactly these columns again.
    ''' </summary>
    Private ReadOnly mVATBreakdownColumnsArray As New ArrayList
    ''' <summary>
    ''' Both lists get a blank entry at index 0 so the combos can offer "no filter".
    ''' </summary>
    Private mPaymentMethods As List(Of db.PaymentMethod) = Nothing
    Private mPaymentAccounts As List(Of db.PaymentAccount) = Nothing
    ''' <summary>
    ''' Data fetched by LoadPayments. mDTPayments is the DataTable actually bound to the grid; it is
    ''' sorted through its DefaultView and written back by Payments.Update after a row is deleted.
    ''' </summary>
    Private mPayments As List(Of Payments.PaymentsListView) = Nothing
    Private mDTPayments As DataTable = Nothing
    ''' <summary>
    ''' Section of ddlType that the current selection falls under: "SALES", "PURCHASES", "TRANSFERS"
    ''' or empty; passed to Payments.List.
    ''' </summary>
    Private mTransferType As String = String.Empty

#End Region

#Region "Setup"

    ''' <summary>
    ''' ForceInitialDpiChange is called with the saved window location before InitializeComponent
    ''' creates the controls.
    ''' </summary>
    Public Sub New()

        ForceInitialDpiChange(My.Settings.CashBookClientLocation)

        InitializeComponent()

    End Sub

    Private Sub frmCashbook_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Tracer.Log("frmCashbook_Load")

        RestoreWindowPosition()

        Tracer.Log("frmCashbook_Load End")
    End Sub

    ''' <summary>
    ''' Restores only when the saved-settings flag is set, so on a first run the designer size and
    ''' position stand. Size, location and window state all come from My.Settings.
    ''' </summary>
    Private Sub RestoreWindowPosition()

        If My.Settings.frmMainWindowSettingsSavedForFirstTime Then

            Dim sizer As New WinFormsWindowSizer
            sizer.Restore(Me, My.Settings.CashBookClientSize, My.Settings.CashBookClientLocation, My.Settings.CashBookWindowState)

        End If

    End Sub

    ''' <summary>
    ''' Order matters here: the filter dates exist before the pickers copy them, the combos and
    ''' columns exist before the first load, and mInitialised is set just before
    ''' UpdateTotalLabelPositions and LoadPayments because both return early without it. The Finally
    ''' block restores the cursor and sets _formShown even when an exception is rethrown.
    ''' </summary>
    Private Sub frmAccounts_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Try

            Tracer.Log("frmAccounts_Shown")

            Me.Cursor = Cursors.WaitCursor

            ' The cached tax name is used for the VAT total header and is substituted into the
            ' breakdown button's tooltip format string below.
            _taxName = Config.Finance.RegionCurrencyTaxName

            mFromDateFilter = ConvertDateFirstThing(Date.Now)
            mToDateFilter = ConvertDateLastThing(Date.Now)

            InitialisePaymentAccounts()
            InitialisePaymentMethods()

            InitialiseColumns()

            ' Builds one flat list of headers and indented entries: blank, "SALES ", each order
            ' type, blank, "PURCHASES ", each purchase type, blank, "TRANSFERS ".
            ' ddlType_SelectedIndexChanged finds the headers by their exact text, trailing space
            ' included, so the wording here and there must match.
            ddlType.Items.Add("")
            ddlType.Items.Add("SALES ")
            For Each Type As db.OrderType In Global.IXTETOR.Orders.Types.List(Nothing)
                ddlType.Items.Add("   " & Type.Description)
            Next
            ddlType.Items.Add("")
            ddlType.Items.Add("PURCHASES ")
            Dim purchaseTypes = Purchases.Types.List(Nothing)
            For Each Type As db.PurchaseType In purchaseTypes
                ddlType.Items.Add("   " & Type.Description)
            Next
            ddlType.Items.Add("")
            ddlType.Items.Add("TRANSFERS ")

            MonthCalendar1.BringToFront()

            ' The date pickers are created here rather than in the designer and inserted at
            ' positions 1 and 3 of tsDateRange. They are sized in device units from the 196
            ' logical width and given the search box font.
            mDTStartDate = New DateTimePicker
            mDTStartDate.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
            mDTStartDate.Width = LogicalToDeviceUnits(196)
            mDTStartDate.Text = mFromDateFilter.ToShortDateString
            tsDateRange.Items.Insert(1, New ToolStripControlHost(mDTStartDate))
            mDTEndDate = New DateTimePicker
            mDTEndDate.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
            mDTEndDate.Width = LogicalToDeviceUnits(196)
            mDTEndDate.Text = mToDateFilter.ToShortDateString
            tsDateRange.Items.Insert(3, New ToolStripControlHost(mDTEndDate))

            If Not Config.Finance.IsVATRegistered Then VATPanel.Visible = False

            VATTotalHeaderLabel.Text = "Total " & _taxName

            ' The tooltip text acts as a format string; its {0} placeholder receives the tax name.
            tsbShowVatBreakdown.ToolTipText = String.Format(tsbShowVatBreakdown.ToolTipText, _taxName)

            txtSearch.Focus()

            mInitialised = True

            ' The panel layout needs the columns from InitialiseColumns; LoadPayments aligns the
            ' panels again once data is bound.
            UpdateTotalLabelPositions()
            LoadPayments()

            ' The VAT column is hidden after LoadPayments; later loads leave it hidden because
            ' LoadPayments does not rebuild the columns.
            If Not Config.Finance.IsVATRegistered Then
                DataGridView1.Columns.Item("VAT").Visible = False
                VATTotalValueLabel.Visible = False
            End If

            Tracer.Log($"   pnBottom.Height before:{pnBottom.Height}")
            ' pnBottom height is set from the 74 logical units after the rest of the setup, so it
            ' reflects the current DPI.
            pnBottom.Height = LogicalToDeviceUnits(BottomPanelHeight)
            Tracer.Log($"   pnBottom.Height after:{pnBottom.Height}")

        Catch ex As Exception
            Throw
        Finally

            Me.UseWaitCursor = False
            Me.Cursor = Cursors.Default

            _formShown = True

            Tracer.Log("frmAccounts_Shown End")

        End Try
    End Sub


#End Region

#Region "Utility"

    ''' <summary>
    ''' Clicks on the form, the bottom panel or the toolbars all close the month calendar if it is
    ''' open.
    ''' </summary>
    Private Sub frmCashbook_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Size and location are saved only in the Normal state, so a minimised or maximised window
    ''' does not overwrite the stored normal bounds.
    ''' </summary>
    Private Sub frmCashbook_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If WindowState = FormWindowState.Normal Then
            My.Settings.CashBookClientSize = Me.Size
            My.Settings.CashBookClientLocation = Me.Location
        End If

    End Sub

    ''' <summary>
    ''' Loads the accounts, inserts a blank placeholder with id 0 at the top and binds the list.
    ''' Choosing the placeholder gives the combo empty text, which ddlAccount_SelectedIndexChanged
    ''' treats as clearing the filter. Member names come from Helpers.PropName lambdas, so they
    ''' follow property renames.
    ''' </summary>
    Private Sub InitialisePaymentAccounts()

        mPaymentAccounts = Payments.Accounts.List(True, Nothing)

        Dim paymentAccount As New db.PaymentAccount
        paymentAccount.Active = True
        paymentAccount.Description = String.Empty
        paymentAccount.PaymentAccountId = 0
        mPaymentAccounts.Insert(0, paymentAccount)

        ddlAccount.ComboBox.ValueMember = Helpers.PropName(Of Integer)(Function() mPaymentAccounts(0).PaymentAccountId)
        ddlAccount.ComboBox.DisplayMember = Helpers.PropName(Of String)(Function() mPaymentAccounts(0).Description)
        ddlAccount.ComboBox.DataSource = mPaymentAccounts

    End Sub

    ''' <summary>
    ''' Same pattern as InitialisePaymentAccounts: a blank first entry stands for all payment
    ''' methods.
    ''' </summary>
    Private Sub InitialisePaymentMethods()

        mPaymentMethods = Payments.Methods.List(Nothing)

        Dim paymentMethod As New db.PaymentMethod
        paymentMethod.Active = True
        paymentMethod.Description = String.Empty
        paymentMethod.PaymentMethodTypeId = 0
        mPaymentMethods.Insert(0, paymentMethod)

        ddlPaymentMethods.ComboBox.DisplayMember = Helpers.PropName(Of String)(Function() mPaymentMethods(0).Description)
        ddlPaymentMethods.ComboBox.ValueMember = Helpers.PropName(Of Integer)(Function() mPaymentMethods(0).PaymentMethodsId)
        ddlPaymentMethods.ComboBox.DataSource = mPaymentMethods

    End Sub

    ''' <summary>
    ''' Builds every grid column in code. Later code depends on this layout: lookups use the column
    ''' Name, not the header; UpdateTotalLabelPositions assumes MoneyIn, MoneyOut and VAT are
    ''' adjacent in that order; the export skips index 1, the image column. Widths are multiplied by
    ''' gScreenScaling.
    ''' </summary>
    Private Sub InitialiseColumns()

        Dim column7 As New DataGridViewTextBoxColumn
        Dim column18 As New DataGridViewImageColumn
        Dim contactNameColumn As New DataGridViewTextBoxColumn
        Dim column5 As New DataGridViewTextBoxColumn
        Dim commentsColumn As New DataGridViewTextBoxColumn
        Dim userLastAccessedColumn2 As New DataGridViewTextBoxColumn
        Dim column12 As New DataGridViewTextBoxColumn
        Dim column13 As New DataGridViewTextBoxColumn
        Dim column14 As New DataGridViewTextBoxColumn
        Dim column15 As New DataGridViewTextBoxColumn

        Dim column2 As New DataGridViewTextBoxColumn
        Dim column4 As New DataGridViewTextBoxColumn
        Dim column19 As New DataGridViewTextBoxColumn
        Dim column9 As New DataGridViewTextBoxColumn
        Dim column10 As New DataGridViewTextBoxColumn
        Dim column11 As New DataGridViewTextBoxColumn

        Dim column17 As New DataGridViewTextBoxColumn
        Dim column6 As New DataGridViewTextBoxColumn
        Dim column8 As New DataGridViewTextBoxColumn
        Dim InvoiceDate As New DataGridViewTextBoxColumn
        Dim ReconciledCheckBoxColumn As New DataGridViewCheckBoxColumn
        Dim ReconciledValueCheckBoxColumn As New DataGridViewCheckBoxColumn
        Dim ReconcilingValueCheckBoxColumn As New DataGridViewCheckBoxColumn
        Dim ReconcilinigIdColumn As New DataGridViewTextBoxColumn
        Dim VatReturnIdColumn As New DataGridViewTextBoxColumn

        Dim idColumnCellStyle As New DataGridViewCellStyle
        Dim dateColumnCellStyle As New DataGridViewCellStyle
        Dim moneyInColumnCellStyle As New DataGridViewCellStyle
        Dim moneyOutColumnCellStyle As New DataGridViewCellStyle
        Dim moneyVATDownColumnCellStyle As New DataGridViewCellStyle
        Dim totalDownColumnCellStyle As New DataGridViewCellStyle
        Dim VatColumnCellStyle2 As New DataGridViewCellStyle
        Dim txRefColumnCellStyle As New DataGridViewCellStyle

        ' Hidden columns such as PaymentId, PaymentTypeId, ReconciledValue, ReconcilingValue and
        ' VatReturnId carry values that formatting, totals, editing and deletion read by name.
        column7.DataPropertyName = "PaymentId"
        column7.HeaderText = "PaymentId"
        column7.Name = "PaymentId"
        column7.ReadOnly = True
        column7.Visible = False

        ' Unbound; CellFormatting supplies its image from PaymentTypeId.
        column18.HeaderText = ""
        column18.MinimumWidth = 22 * gScreenScaling
        column18.Name = "ImageColumn"
        column18.ReadOnly = True
        column18.Resizable = DataGridViewTriState.[False]
        column18.Width = 22 * gScreenScaling

        dateColumnCellStyle.Format = "d"
        dateColumnCellStyle.NullValue = Nothing
        column5.DataPropertyName = "PaymentDate"
        column5.HeaderText = "Date"
        column5.Name = "PaymentDate"
        column5.ReadOnly = True
        column5.Width = 85 * gScreenScaling
        column5.DefaultCellStyle = dateColumnCellStyle

        column17.DataPropertyName = "OurRef"
        column17.HeaderText = "Our Ref"
        column17.Name = "OurRef"
        column17.ReadOnly = True
        column17.Width = 70 * gScreenScaling
        idColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        column17.DefaultCellStyle = idColumnCellStyle

        ' Named "Comments" but bound to Description. The double-click handler opens the order or
        ' purchase when this column or OurRef is clicked. The "Comments" data field is shown by
        ' column2 further down.
        commentsColumn.DataPropertyName = "Description"
        commentsColumn.HeaderText = "Description"
        commentsColumn.Name = "Comments"
        commentsColumn.ReadOnly = True
        commentsColumn.Width = 200 * gScreenScaling

        column8.DataPropertyName = "Account"
        column8.HeaderText = "Account"
        column8.Name = "Account"
        column8.ReadOnly = True

        moneyInColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Three-section format: positives print as 1,234.50, negatives in brackets as (1,234.50),
        ' and zero goes through the "#" section, which prints nothing, so zero amounts show as
        ' blank cells.
        moneyInColumnCellStyle.Format = "#,##0.00;(#,##0.00);#"
        moneyInColumnCellStyle.NullValue = Nothing
        column12.DataPropertyName = "MoneyIn"
        column12.HeaderText = "Money In"
        column12.Name = "MoneyIn"
        column12.ReadOnly = True
        column12.Width = 85 * gScreenScaling
        column12.DefaultCellStyle = moneyInColumnCellStyle

        moneyOutColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        moneyOutColumnCellStyle.Format = "#,##0.00;(#,##0.00);#"
        moneyOutColumnCellStyle.NullValue = Nothing
        column13.DataPropertyName = "MoneyOut"
        column13.HeaderText = "Money Out"
        column13.Name = "MoneyOut"
        column13.ReadOnly = True
        column13.Width = 85 * gScreenScaling
        column13.DefaultCellStyle = moneyOutColumnCellStyle

        moneyVATDownColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        moneyVATDownColumnCellStyle.Format = "#,##0.00;(#,##0.00);#"
        moneyVATDownColumnCellStyle.NullValue = Nothing
        ' Bound to Tax but named "VAT"; CellFormatting overrides this cell format per row so
        ' purchase tax shows in brackets.
        column14.DataPropertyName = "Tax"
        column14.HeaderText = Config.Finance.RegionCurrencyTaxName
        column14.Name = "VAT"
        column14.ReadOnly = True
        column14.Width = 80 * gScreenScaling
        column14.DefaultCellStyle = moneyVATDownColumnCellStyle

        ' Total has no DataPropertyName and starts hidden; DoTotals fills it only while it is
        ' visible.
        totalDownColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        totalDownColumnCellStyle.Format = "#,##0.00;(#,##0.00);#"
        column15.HeaderText = "Total"
        column15.Name = "Total"
        column15.ReadOnly = True
        column15.Visible = False
        column15.Width = 85 * gScreenScaling
        column15.DefaultCellStyle = totalDownColumnCellStyle

        txRefColumnCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        column4.DataPropertyName = "TransactionRef"
        column4.HeaderText = "Transaction Ref"
        column4.Name = "TransactionRef"
        column4.ReadOnly = True
        column4.Width = 110 * gScreenScaling
        column4.DefaultCellStyle = txRefColumnCellStyle

        column6.DataPropertyName = "PaymentMethod"
        column6.HeaderText = "Payment Method"
        column6.Name = "PaymentMethod"
        column6.ReadOnly = True
        column6.Width = 120 * gScreenScaling

        userLastAccessedColumn2.DataPropertyName = "UserId"
        userLastAccessedColumn2.HeaderText = "UserId"
        userLastAccessedColumn2.Name = "UserId"
        userLastAccessedColumn2.ReadOnly = True
        userLastAccessedColumn2.Visible = False

        column19.DataPropertyName = "PurchaseType"
        column19.HeaderText = "Type"
        column19.Name = "PurchaseType"
        column19.ReadOnly = True
        column19.Width = 150 * gScreenScaling

        column2.DataPropertyName = "Comments"
        column2.HeaderText = "Comments"
        column2.Name = "DataGridViewTextBoxColumn1"
        column2.ReadOnly = True
        column2.Width = 150 * gScreenScaling

        column9.DataPropertyName = "PaymentTypeId"
        column9.HeaderText = "PaymentTypeId"
        column9.Name = "PaymentTypeId"
        column9.ReadOnly = True
        column9.Visible = False

        column10.DataPropertyName = "PaymentAccountId"
        column10.HeaderText = "PaymentAccountId"
        column10.Name = "PaymentAccountId"
        column10.ReadOnly = True
        column10.Resizable = DataGridViewTriState.[True]
        column10.Visible = False
        column10.Width = 120 * gScreenScaling

        column11.DataPropertyName = "PaymentMethodId"
        column11.HeaderText = "PaymentMethodId"
        column11.Name = "PaymentMethodId"
        column11.ReadOnly = True
        column11.Resizable = DataGridViewTriState.[True]
        column11.Visible = False
        column11.Width = 120 * gScreenScaling

        InvoiceDate.DataPropertyName = "InvoiceDate"
        InvoiceDate.HeaderText = "InvoiceDate"
        InvoiceDate.Name = "InvoiceDate"
        InvoiceDate.ReadOnly = True
        InvoiceDate.Visible = False
        InvoiceDate.DefaultCellStyle.NullValue = String.Empty
        VatColumnCellStyle2.Format = "d"
        InvoiceDate.DefaultCellStyle = VatColumnCellStyle2

        ' Unbound display column that CalculateReconciledColumnValues derives from the hidden
        ' ReconciledValue and ReconcilingValue columns. It is three-state so an in-progress
        ' reconciliation can be told apart from yes and no.
        ReconciledCheckBoxColumn.HeaderText = "Reconciled"
        ReconciledCheckBoxColumn.Name = "Reconciled"
        ReconciledCheckBoxColumn.Width = 75 * gScreenScaling
        ReconciledCheckBoxColumn.ThreeState = True
        ReconciledCheckBoxColumn.ReadOnly = True

        ReconciledValueCheckBoxColumn.DataPropertyName = "Reconciled"
        ReconciledValueCheckBoxColumn.HeaderText = "ReconciledValue"
        ReconciledValueCheckBoxColumn.Name = "ReconciledValue"
        ReconciledValueCheckBoxColumn.ThreeState = True
        ReconciledValueCheckBoxColumn.Visible = False

        ReconcilingValueCheckBoxColumn.DataPropertyName = "Reconciling"
        ReconcilingValueCheckBoxColumn.HeaderText = "ReconcilingValue"
        ReconcilingValueCheckBoxColumn.Name = "ReconcilingValue"
        ReconcilingValueCheckBoxColumn.ThreeState = True
        ReconcilingValueCheckBoxColumn.Visible = False

        ReconcilinigIdColumn.DataPropertyName = "ReconciliationId"
        ReconcilinigIdColumn.HeaderText = "ReconciliationId"
        ReconcilinigIdColumn.Name = "ReconciliationId"
        ReconcilinigIdColumn.Visible = False

        VatReturnIdColumn.DataPropertyName = "VatReturnId"
        VatReturnIdColumn.HeaderText = "VatReturnId"
        VatReturnIdColumn.Name = "VatReturnId"
        VatReturnIdColumn.Visible = False

        ' The add order fixes the display order and the indexes used elsewhere; inserting a column
        ' ahead of index 1 changes which column the export skips.
        DataGridView1.Columns.Clear()
        DataGridView1.Columns.Add(column7)
        DataGridView1.Columns.Add(column18)
        DataGridView1.Columns.Add(column5)
        DataGridView1.Columns.Add(column17)
        DataGridView1.Columns.Add(commentsColumn)
        DataGridView1.Columns.Add(column8)
        DataGridView1.Columns.Add(column12)
        DataGridView1.Columns.Add(column13)
        DataGridView1.Columns.Add(column14)
        DataGridView1.Columns.Add(column15)
        DataGridView1.Columns.Add(column4)
        DataGridView1.Columns.Add(column6)
        DataGridView1.Columns.Add(userLastAccessedColumn2)
        DataGridView1.Columns.Add(column19)
        DataGridView1.Columns.Add(column2)
        DataGridView1.Columns.Add(column9)
        DataGridView1.Columns.Add(column10)
        DataGridView1.Columns.Add(column11)
        DataGridView1.Columns.Add(InvoiceDate)
        DataGridView1.Columns.Add(ReconciledCheckBoxColumn)
        DataGridView1.Columns.Add(ReconciledValueCheckBoxColumn)
        DataGridView1.Columns.Add(ReconcilingValueCheckBoxColumn)
        DataGridView1.Columns.Add(ReconcilinigIdColumn)
        DataGridView1.Columns.Add(VatReturnIdColumn)

    End Sub


#End Region

#Region "Methods"

    ''' <summary>
    ''' Does nothing until the form has been shown. It clears the binding, fetches payments with all
    ''' current filters, converts them to a DataTable and binds it. It then derives the Reconciled
    ''' checkboxes, totals and tax breakdowns, which are unbound and must be recomputed after every
    ''' rebind. AutoGenerateColumns is off so only the columns from InitialiseColumns appear.
    ''' </summary>
    Public Sub LoadPayments()

        If mInitialised Then
            Try

                Me.Cursor = Cursors.WaitCursor

                DataGridView1.AutoGenerateColumns = False
                DataGridView1.DataSource = Nothing

                mPayments = Payments.List(mFindFilter, mAccountFilter, mPaymentMethodFilter, Nothing, Nothing, mPurchaseTypeFilter, mTransferType, mFromDateFilter, mToDateFilter, Nothing)

                mDTPayments = Globals.ToDataTable(mPayments)
                DataGridView1.DataSource = mDTPayments

                CalculateReconciledColumnValues()

                DoTotals()
                DoVATBreakdowns()
                UpdateTotalLabelPositions()

            Catch ex As Exception
                ' Any exception whose message contains "timeout", in any letter case, is treated
                ' as an over-large date range and gets a warning. All others are traced and shown
                ' in full. If the fetch itself fails the grid stays empty, because its DataSource
                ' was cleared first.
                If ex.Message.ToUpper.Contains("TIMEOUT") Then
                    MessageBox.Show("Your selection returned too many results. Please choose a smaller range of dates to view.", "Timeout Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Trace.TraceError("Could not load cashbook transactions. EXCEPTION: " & Exceptions.ToString(ex))
                    MessageBox.Show("Could not load cashbook transactions." & vbCrLf & vbCrLf & Exceptions.ToString(ex), "Cashbook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs for each cell as it is painted. For the image cell it picks the icon and sets the whole
    ''' row's text colour from PaymentTypeId (1 sale, 2 purchase, 3 transfer) and from whether the
    ''' row is reconciled; other type ids get neither. For the VAT cell it flips how the sign is
    ''' shown for purchases.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        Try

            ' Row header cells arrive with column index -1.
            If e.ColumnIndex < 0 Then Exit Sub

            If DataGridView1.Columns.Item(e.ColumnIndex).Name = "ImageColumn" Then

                If DataGridView1.Rows(e.RowIndex).Cells("PaymentTypeId").Value = 1 Then 'Sale
                    e.Value = _scaledImageList.Images(1)
                    If IsRowReconciled(e.RowIndex) Then
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_SALE_COLOUR
                    Else
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = SALE_COLOUR
                    End If
                ElseIf DataGridView1.Rows(e.RowIndex).Cells("PaymentTypeId").Value = 2 Then 'Purchase
                    e.Value = _scaledImageList.Images(0)
                    If IsRowReconciled(e.RowIndex) Then
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_PURCHASE_COLOUR
                    Else
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = PURCHASE_COLOUR
                    End If
                ElseIf DataGridView1.Rows(e.RowIndex).Cells("PaymentTypeId").Value = 3 Then 'Transfer
                    e.Value = _scaledImageList.Images(2)
                    If IsRowReconciled(e.RowIndex) Then
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = RECONCILED_TRANSFER_COLOUR
                    Else
                        DataGridView1.Rows(e.RowIndex).DefaultCellStyle.ForeColor = TRANSFER_COLOUR
                    End If
                End If

            End If

            If DataGridView1.Columns.Item(e.ColumnIndex).Name = "VAT" Then
                If DataGridView1.Rows(e.RowIndex).Cells("PaymentTypeId").Value = 2 Then
                    ' Purchase tax is shown in brackets when positive: 20 prints as (20.00) and
                    ' -20 as 20.00. This matches DoTotals, which subtracts purchase tax from the
                    ' VAT total.
                    DataGridView1.Rows(e.RowIndex).Cells("VAT").Style.Format = "(#,##0.00);#,##0.00"
                Else
                    DataGridView1.Rows(e.RowIndex).Cells("VAT").Style.Format = "#,##0.00;(#,##0.00)"
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the unbound Reconciled column as filled by CalculateReconciledColumnValues; DBNull or
    ''' False count as not reconciled, and a negative row index returns False.
    ''' </summary>
    Private Function IsRowReconciled(rowNum As Integer) As Boolean

        If rowNum < 0 Then Return False

        If DataGridView1.Rows(rowNum).Cells("Reconciled").Value Is DBNull.Value Then Return False
        If DataGridView1.Rows(rowNum).Cells("Reconciled").Value = False Then Return False
        Return True

    End Function


    ''' <summary>
    ''' Filters by the account Description, so accounts sharing a description are not told apart.
    ''' Empty combo text, as for the blank first entry, clears the filter. Every change reloads at
    ''' once.
    ''' </summary>
    Private Sub ddlAccount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlAccount.SelectedIndexChanged

        If ddlAccount.Text = String.Empty Then
            mAccountFilter = String.Empty
        Else

            mAccountFilter = CType(ddlAccount.SelectedItem, db.PaymentAccount).Description
        End If

        LoadPayments()
    End Sub


    ''' <summary>
    ''' Finds the three header rows to work out which section the selection belongs to, then filters
    ''' on the chosen text. Example with two order types and one purchase type: headers sit at 1, 5
    ''' and 8; index 3 gives "SALES" plus that order type's description, and index 6 gives
    ''' "PURCHASES". Blank separators clear both filters.
    ''' </summary>
    Private Sub ddlType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlType.SelectedIndexChanged

        If ddlType.Text = String.Empty Then
            mPurchaseTypeFilter = String.Empty
            mTransferType = String.Empty
        Else

            Dim currentIndex As Integer = ddlType.SelectedIndex
            Dim indexOfSaleHeader As Integer = 0
            Dim indexOfPurchaseHeader As Integer = 0
            Dim indexOfTransferHeader As Integer = 0

            Dim i As Integer = 0
            For Each item As String In ddlType.Items
                Select Case item
                    Case "SALES "
                        indexOfSaleHeader = i
                    Case "PURCHASES "
                        indexOfPurchaseHeader = i
                    Case "TRANSFERS "
                        indexOfTransferHeader = i
                End Select
                i = i + 1
            Next

            ' The tests run from the last header backwards, so the nearest header at or above the
            ' selection wins.
            If currentIndex >= indexOfTransferHeader Then
                mTransferType = "TRANSFERS"
            ElseIf currentIndex >= indexOfPurchaseHeader Then
                mTransferType = "PURCHASES"
            ElseIf currentIndex >= indexOfSaleHeader Then
                mTransferType = "SALES"
            End If

            ' TrimStart strips the three-space indent; a header chosen directly keeps its trailing
            ' space, e.g. "PURCHASES ".
            mPurchaseTypeFilter = ddlType.Text.TrimStart
        End If

        LoadPayments()

    End Sub


    ''' <summary>
    ''' Sums the bound cells of every row. MoneyIn and MoneyOut are added as they stand; tax is
    ''' added for sales and transfers and subtracted for purchases (PaymentTypeId 2). DBNull cells
    ''' are skipped. The grand total is money in minus money out: 500.00 in and 200.00 out give
    ''' 300.00.
    ''' </summary>
    Private Sub DoTotals()

        Dim GrandTotalIn As Decimal = 0D
        Dim GrandTotalOut As Decimal = 0D
        Dim GrandTotalVAT As Decimal = 0D
        Dim GrandTotal As Decimal = 0D

        For Each row As DataGridViewRow In DataGridView1.Rows

            If row.Cells("MoneyIn").Value IsNot DBNull.Value Then
                GrandTotalIn += row.Cells("MoneyIn").Value
                ' Each row's Total is set only while the Total column is visible, for type ids 1
                ' to 3: MoneyIn as is, or MoneyOut negated. A row with both amounts ends up
                ' showing the negated MoneyOut.
                If DataGridView1.Columns.Item("Total").Visible Then
                    If row.Cells("PaymentTypeId").Value = 1 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    ElseIf row.Cells("PaymentTypeId").Value = 2 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    ElseIf row.Cells("PaymentTypeId").Value = 3 Then
                        row.Cells("Total").Value = row.Cells("MoneyIn").Value
                    End If
                End If
            End If

            If row.Cells("MoneyOut").Value IsNot DBNull.Value Then
                GrandTotalOut += row.Cells("MoneyOut").Value
                If DataGridView1.Columns.Item("Total").Visible Then
                    If row.Cells("PaymentTypeId").Value = 1 Then
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    ElseIf row.Cells("PaymentTypeId").Value = 2 Then
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    ElseIf row.Cells("PaymentTypeId").Value = 3 Then
                        row.Cells("Total").Value = row.Cells("MoneyOut").Value * -1
                    End If
                End If
            End If

            If row.Cells("VAT").Value IsNot DBNull.Value Then
                If row.Cells("PaymentTypeId").Value = 2 Then
                    GrandTotalVAT -= row.Cells("VAT").Value
                Else
                    GrandTotalVAT += row.Cells("VAT").Value
                End If
            End If

        Next

        GrandTotal = GrandTotalIn + GrandTotalOut * -1

        ' Two-section format: zero prints as 0.00 and negatives in brackets, unlike the grid
        ' cells, where zero is blank.
        MoneyInTotalValueLabel.Text = GrandTotalIn.ToString("#,##0.00;(#,##0.00)")
        MoneyOutTotalValueLabel.Text = GrandTotalOut.ToString("#,##0.00;(#,##0.00)")
        VATTotalValueLabel.Text = GrandTotalVAT.ToString("#,##0.00;(#,##0.00)")
        GrandTotalValueLabel.Text = GrandTotal.ToString("#,##0.00;(#,##0.00)")
    End Sub

    Private Sub DataGridView1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        UpdateTotalLabelPositions()
    End Sub

    ''' <summary>
    ''' Aligns the MoneyIn, MoneyOut and VAT total panels under their columns. The running x starts
    ''' at the row header width minus the scroll offset, then adds the width and divider of each
    ''' visible column up to MoneyIn, giving MoneyIn's right edge. At scaling 1, no scroll and a row
    ''' header of 41: 41+22+85+70+200+100+85 = 603, so the 85-wide panel sits at 603-85+3 = 521.
    ''' </summary>
    Private Sub UpdateTotalLabelPositions()

        If mInitialised Then

            Dim moneyInColumnIndex As Integer = DataGridView1.Columns.Item("MoneyIn").Index


            Dim xPos As Integer = mScrollPos * -1
            Dim columnCounter As Integer = 0

            xPos += DataGridView1.RowHeadersWidth

            For i As Integer = 0 To moneyInColumnIndex
                If DataGridView1.Columns.Item(i).Visible Then
                    xPos += DataGridView1.Columns.Item(i).Width + DataGridView1.Columns.Item(i).DividerWidth
                    columnCounter = i
                End If
            Next

            MoneyInPanel.Width = DataGridView1.Columns.Item(columnCounter).Width
            MoneyInPanel.Left = xPos - MoneyInPanel.Width + 3

            ' From here only column widths are added, without dividers. The +1 and +2 offsets
            ' assume MoneyOut and VAT directly follow MoneyIn, as InitialiseColumns adds them; tax
            ' breakdown columns are inserted after VAT, so they do not move these.
            xPos += DataGridView1.Columns.Item(columnCounter + 1).Width

            MoneyOutPanel.Width = DataGridView1.Columns.Item(columnCounter + 1).Width
            MoneyOutPanel.Left = xPos - MoneyOutPanel.Width + 3

            xPos += DataGridView1.Columns.Item(columnCounter + 2).Width

            VATPanel.Width = DataGridView1.Columns.Item(columnCounter + 2).Width
            VATPanel.Left = xPos - VATPanel.Width + 3

        End If
    End Sub


    ''' <summary>
    ''' Chooses what to open from the clicked column and PaymentTypeId. OurRef or Comments on a sale
    ''' or purchase opens that order or purchase, reusing a window already open. Any other column,
    ''' or any transfer, opens a modal edit dialog and reloads if it returns OK.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try

            'Exit if user has clicked on row heading
            If e.RowIndex = -1 Then Exit Sub

            'Exit if user has clicked on reconcilied column
            If DataGridView1.SelectedCells(0).OwningColumn.Name = "Reconciled" Then Exit Sub 'Hiding details if clicked on check box column

            Dim SelectedRowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex

            'Open Sale Form
            If (DataGridView1.SelectedCells(0).OwningColumn.Name = "OurRef" Or DataGridView1.SelectedCells(0).OwningColumn.Name = "Comments") And CInt(DataGridView1.Rows(SelectedRowIndex).Cells("PaymentTypeId").Value) <> 3 Then

                If DataGridView1.Rows(SelectedRowIndex).Cells("PaymentTypeId").Value = 1 Then

                    For Each frm As Form In gMainForm.OwnedForms
                        ' Order windows owned by the main form are matched by caption: the order
                        ' number must appear with no digit directly before or after it, so order
                        ' 12 matches "Order 12" but not "Order 123". Escape keeps the number text
                        ' literal inside the pattern.
                        If frm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(frm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(DataGridView1.Rows(SelectedRowIndex).Cells("OurRef").Value)) & "(?!\d)") Then
                            If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                            frm.BringToFront()
                            Exit Sub
                        End If
                    Next
                    Try
                        Me.Cursor = Cursors.WaitCursor
                        ' The new window is owned by gMainForm, not by this form, so later
                        ' double-clicks find it in gMainForm.OwnedForms.
                        Dim SaleForm As New OrderForm
                        SaleForm.OrderNo = DataGridView1.Rows(SelectedRowIndex).Cells("OurRef").Value
                        SaleForm.FormCreateReason = FormCreateReasons.fcrEdit
                        SaleForm.Owner = gMainForm
                        SaleForm.Show()


                    Catch ex As Exception
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try

                    'Open Purchase Form
                ElseIf DataGridView1.Rows(SelectedRowIndex).Cells("PaymentTypeId").Value = 2 Then

                    For Each frm As Form In gMainForm.OwnedForms
                        ' Purchase windows are matched by a plain substring test on the reference.
                        If frm.Text.Contains("Purchase") And frm.Text.Contains(DataGridView1.Rows(SelectedRowIndex).Cells("OurRef").Value) Then
                            If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                            frm.BringToFront()
                            Exit Sub
                        End If
                    Next

                    Try
                        Me.Cursor = Cursors.WaitCursor
                        Dim PurchasesForm As New PurchaseForm
                        PurchasesForm.PurchaseNo = DataGridView1.Rows(SelectedRowIndex).Cells("OurRef").Value
                        PurchasesForm.Reason = FormCreateReasons.fcrEdit
                        PurchasesForm.Owner = gMainForm
                        PurchasesForm.Show()
                    Catch ex As Exception
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try

                End If
            Else

                ' Sale and purchase payments open the same payment editor, keyed by PaymentId. A
                ' transfer opens the transfer dialog keyed by the OurRef value. Each dialog is
                ' disposed after it closes.
                Select Case CInt(DataGridView1.Rows.Item(SelectedRowIndex).Cells("PaymentTypeId").Value)
                    Case 2
                        Dim PaymentEdit As New frmPaymentEdit
                        PaymentEdit.PaymentId = DataGridView1.Rows(SelectedRowIndex).Cells("PaymentId").Value
                        If PaymentEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            LoadPayments()
                        End If
                        PaymentEdit.Dispose()
                        Exit Sub
                    Case 1
                        Dim PaymentEdit As New frmPaymentEdit
                        PaymentEdit.PaymentId = DataGridView1.Rows(SelectedRowIndex).Cells("PaymentId").Value
                        If PaymentEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            LoadPayments()
                        End If
                        PaymentEdit.Dispose()
                        Exit Sub
                    Case 3

                        Dim Transfer As New frmTransfer

                        Transfer.CreateReason = FormCreateReasons.fcrEdit

                        Transfer.TransferId = DataGridView1.Rows(SelectedRowIndex).Cells("OurRef").Value
                        If Transfer.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            LoadPayments()
                        End If
                        Transfer.Dispose()
                        Exit Sub
                End Select
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The preset buttons set both filter dates, copy them into the pickers so a later search reads
    ''' back the same range, and reload. The week, month and year buttons start one week, month or
    ''' year before today and end today.
    ''' </summary>
    Private Sub tsbSetDay_Click(sender As Object, e As EventArgs) Handles tsbSetDay.Click
        mFromDateFilter = ConvertDateFirstThing(Date.Now)
        mToDateFilter = ConvertDateLastThing(Date.Now)
        mDTStartDate.Text = mFromDateFilter.ToShortDateString
        mDTEndDate.Text = mToDateFilter.ToShortDateString
        LoadPayments()
    End Sub

    Private Sub tsbSetWeek_Click(sender As Object, e As EventArgs) Handles tsbSetWeek.Click
        mFromDateFilter = ConvertDateFirstThing(Date.Now.AddDays(-7))
        mToDateFilter = ConvertDateLastThing(Date.Now)
        mDTStartDate.Text = mFromDateFilter.ToShortDateString
        mDTEndDate.Text = mToDateFilter.ToShortDateString
        LoadPayments()
    End Sub

    Private Sub tsbSetMonth_Click(sender As Object, e As EventArgs) Handles tsbSetMonth.Click
        mFromDateFilter = ConvertDateFirstThing(Date.Now.AddMonths(-1))
        mToDateFilter = ConvertDateLastThing(Date.Now)
        mDTStartDate.Text = mFromDateFilter.ToShortDateString
        mDTEndDate.Text = mToDateFilter.ToShortDateString
        LoadPayments()
    End Sub

    Private Sub tsbSetYear_Click(sender As Object, e As EventArgs) Handles tsbSetYear.Click
        mFromDateFilter = ConvertDateFirstThing(Date.Now.AddYears(-1))
        mToDateFilter = ConvertDateLastThing(Date.Now)
        mDTStartDate.Text = mFromDateFilter.ToShortDateString
        mDTEndDate.Text = mToDateFilter.ToShortDateString
        LoadPayments()
    End Sub

    ''' <summary>
    ''' Writes the grid's current rows, in displayed order, to a UTF-8 CSV file, overwriting any
    ''' existing file. The header loop and the row loop use the same skip test, so fields line up.
    ''' The image column at index 1 and the UserId, ReconciledValue, ReconcilingValue and
    ''' ReconciliationId columns are left out; other hidden columns are written.
    ''' </summary>
    Private Sub tsbExport_Click(sender As Object, e As EventArgs) Handles tsbExport.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            DataGridView1.EndEdit()

            SaveFileDialog1.Title = "Export Current View to CSV"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim strExport As String = String.Empty

                'Write out headers
                For Each col As DataGridViewColumn In DataGridView1.Columns

                    'Skip image and hidden columns
                    If (col.Index <> 1) AndAlso (col.HeaderText <> "UserId") AndAlso (col.HeaderText <> "ReconciledValue") AndAlso (col.HeaderText <> "ReconcilingValue") AndAlso (col.HeaderText <> "ReconciliationId") Then

                        Dim colHeadingToWrite As String = col.HeaderText

                        ' Only the heading is renamed here; the values below are turned into Sale,
                        ' Purchase or Transfer.
                        If col.HeaderText = "PaymentTypeId" Then
                            colHeadingToWrite = "Transaction Type"
                        End If

                        strExport &= colHeadingToWrite & ","

                    End If

                Next

                ' Drops the trailing separator left by the loop.
                strExport = strExport.TrimEnd(CChar(","))

                strExport &= vbCrLf

                'Write out table records
                For Each row As DataGridViewRow In DataGridView1.Rows

                    ' Lets the window repaint during a long export, since the whole file is built
                    ' in memory before anything is written.
                    Application.DoEvents()

                    Dim cellValue As String = String.Empty

                    For Each cell As DataGridViewCell In row.Cells

                        If DataGridView1.Columns(cell.ColumnIndex).HeaderText = "Account" Or DataGridView1.Columns(cell.ColumnIndex).HeaderText = "Payment Method" Then
                            If cell.FormattedValue Is Nothing Then
                                Console.WriteLine("Got NULL cell!!!")
                            End If
                        End If
                        'Skip image and hidden columns
                        If (cell.ColumnIndex <> 1) AndAlso (DataGridView1.Columns(cell.ColumnIndex).HeaderText <> "UserId") AndAlso (DataGridView1.Columns(cell.ColumnIndex).HeaderText <> "ReconciledValue") AndAlso (DataGridView1.Columns(cell.ColumnIndex).HeaderText <> "ReconcilingValue") AndAlso (DataGridView1.Columns(cell.ColumnIndex).HeaderText <> "ReconciliationId") Then

                            If (cell.Value Is DBNull.Value) OrElse (cell.Value Is Nothing) Then

                                ' An empty Reconciled cell, as set for an in-progress
                                ' reconciliation, is exported as "No".
                                If DataGridView1.Columns(cell.ColumnIndex).HeaderText = "Reconciled" Then
                                    cellValue = "No"
                                Else
                                    cellValue = String.Empty
                                End If

                            Else

                                If DataGridView1.Columns(cell.ColumnIndex).HeaderText = "PaymentTypeId" Then
                                    Select Case CInt(cell.FormattedValue)
                                        Case 1
                                            cellValue = "Sale"
                                        Case 2
                                            cellValue = "Purchase"
                                        Case 3
                                            cellValue = "Transfer"
                                    End Select

                                    GoTo SkipFormatting
                                End If

                                If DataGridView1.Columns(cell.ColumnIndex).HeaderText = "Reconciled" Then

                                    ' The checkbox formatted value is read as a number, with 1
                                    ' meaning checked.
                                    If CInt(cell.FormattedValue) = 1 Then
                                        cellValue = "Yes"
                                    Else
                                        cellValue = "No"
                                    End If

                                    GoTo SkipFormatting
                                End If

                                If DataGridView1.Columns(cell.ColumnIndex).HeaderText = "InvoiceDate" Then

                                    ' Date.MinValue and values that are not dates export as empty;
                                    ' real dates use a fixed day/month/year pattern with 24-hour
                                    ' time, whatever the grid's display format.
                                    If Date.MinValue = cell.Value Then
                                        cellValue = String.Empty
                                    Else
                                        cellValue = String.Empty
                                        If IsDate(cell.Value) Then
                                            cellValue = CDate(cell.Value).ToString("dd/MM/yyyy HH:mm:ss")
                                        End If
                                    End If

                                    GoTo SkipFormatting
                                End If

                                'Need to remove comas from all other cell values
                                cellValue = cell.FormattedValue.ToString.Replace(",", "")

                                ' Fields are not quoted, so commas are removed first, e.g.
                                ' 1,234.50 becomes 1234.50. Carriage returns become full stops,
                                ' line feeds are dropped and tabs become spaces, keeping each
                                ' record on one line.
                                cellValue = cellValue.Replace(vbCr, ".")
                                cellValue = cellValue.Replace(vbLf, "")
                                cellValue = cellValue.Replace(vbTab, " ")
                                cellValue = cellValue.Replace(vbCrLf, ".")

                            End If
SkipFormatting:

                            strExport &= cellValue & ","

                        End If

                    Next

                    strExport = strExport.TrimEnd(CChar(","))

                    strExport &= vbCrLf

                Next

                strExport.TrimEnd(Chr(13))

                ' The file is opened only after the whole text is built, so a failure while
                ' building leaves an existing file untouched.
                Dim myWriter As New StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.UTF8)

                myWriter.Write(strExport)
                myWriter.Close()

                MessageBox.Show("Export to CSV Completed", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            ' Errors from the dialog, the building or the writing are traced and shown; the cursor
            ' is reset in Finally.
            Trace.WriteLine(String.Format("CashBookForm.tsbExport_Click - EXCEPTION: {0}", Exceptions.ToString(ex)))
            MessageBox.Show("Could not save cashbook to CSV file." & vbCrLf & vbCrLf & Exceptions.ToString(ex))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the search box copies its text into the filter and reloads; marking the key handled
    ''' stops further processing of it.
    ''' </summary>
    Private Sub txtSearch_KeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            mFindFilter = txtSearch.Text
            LoadPayments()
        End If
    End Sub

    ''' <summary>
    ''' Reads all three inputs before loading: the search text and both picker dates, passed through
    ''' ConvertDateFirstThing and ConvertDateLastThing. CDate parses the picker text, which holds a
    ''' short date.
    ''' </summary>
    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click
        mFindFilter = txtSearch.Text
        mFromDateFilter = ConvertDateFirstThing(CDate(mDTStartDate.Text))
        mToDateFilter = ConvertDateLastThing(CDate(mDTEndDate.Text))
        LoadPayments()
    End Sub

    ''' <summary>
    ''' Clears the box but sets the filter to "%", which Payments.List then receives; the dates are
    ''' not re-read.
    ''' </summary>
    Private Sub tsbResetSearch_Click(sender As Object, e As EventArgs) Handles tsbResetSearch.Click
        mFindFilter = "%"
        txtSearch.Text = ""
        LoadPayments()
    End Sub


    ''' <summary>
    ''' Enter runs the full search, so dates chosen in the pickers are applied as well.
    ''' </summary>
    Private Sub txtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyUp
        If e.KeyCode = Keys.Enter Then
            tsbSearch_Click(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' State handed from UserDeletingRow to UserDeletedRow: the grid raises the Deleting event
    ''' before removing the row and Deleted after it, when the row's cells are no longer there to
    ''' read.
    ''' </summary>
    Private RowToBeDeleted As Integer = -1
    Private mDeletedRowOurRef As Integer?
    Private mDeletedRowIsSale As Boolean
    Private mDeletedRowIsTransfer As Boolean
    ''' <summary>
    ''' Guards run in order. Rows tied to a VAT return cannot be deleted. Completed reconciliations,
    ''' including either leg of a transfer, cannot be deleted. In-progress reconciliations need an
    ''' extra confirmation. A general confirmation comes last. Any refusal cancels the delete and
    ''' resets RowToBeDeleted to -1.
    ''' </summary>
    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow

        ' DBNull becomes Nothing; any VatReturnId value blocks the delete.
        Dim vatReturnId As Integer? = IIf(e.Row.Cells("VatReturnId").Value Is DBNull.Value, Nothing, e.Row.Cells("VatReturnId").Value)
        If vatReturnId IsNot Nothing Then
            MessageBox.Show("This transaction is part of a completed VAT Return and cannot be deleted.", "Delete Transaction", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            RowToBeDeleted = -1
            Exit Sub
        End If

        Dim reconciled As Boolean? = IIf(e.Row.Cells("ReconciledValue").Value Is DBNull.Value, Nothing, e.Row.Cells("ReconciledValue").Value)
        Dim inProgressReconciling As Boolean? = IIf(e.Row.Cells("ReconcilingValue").Value Is DBNull.Value, Nothing, e.Row.Cells("ReconcilingValue").Value)

        ' Or, unlike OrElse, evaluates both sides, so the transfer check runs on every delete
        ' attempt; for transfers it queries the payments.
        If reconciled AndAlso inProgressReconciling = False Or IsTransferWholeOrPartReconciled(e.Row) Then
            MessageBox.Show("This transaction is part of a completed reconciliation and cannot be deleted.", "Delete Transaction", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            RowToBeDeleted = -1
            Exit Sub
        End If

        If reconciled AndAlso inProgressReconciling Or IsTransferWholeOrPartInProgressReconciling(e.Row) Then
            If MessageBox.Show("This transaction is part of an in-progress reconciliation." & vbNewLine & vbNewLine &
                               "If you delete this transaction it will no longer show in the 'in-progress' reconciliation." & vbNewLine & vbNewLine &
                               "Are you sure you want to delete the selected transaction?",
                           "Confirm Delete Transaction", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                RowToBeDeleted = -1
                Exit Sub
            End If

        End If

        ' Once this is confirmed the row will be deleted, so the values needed afterwards are
        ' captured now.
        If MessageBox.Show("Are you sure you want to delete the selected transaction?" & vbCrLf & vbCrLf &
                       "Please note that if you are deleting a Transfer, then both the related transactions (the 'From' and 'To' transactions) will be deleted for the Transfer.",
                       "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            RowToBeDeleted = -1
        Else
            If DataGridView1.SelectedCells.Count <> 0 Then
                RowToBeDeleted = DataGridView1.SelectedCells(0).RowIndex
                If RowToBeDeleted <> -1 Then

                    Dim row As DataGridViewRow = DataGridView1.Rows(RowToBeDeleted)
                    Dim ourRef As Integer = 0
                    ' A reference that does not parse as an integer leaves ourRef at 0.
                    Int32.TryParse(row.Cells("OurRef").Value.ToString, ourRef)
                    mDeletedRowOurRef = ourRef
                    mDeletedRowIsSale = False
                    mDeletedRowIsTransfer = False

                    If row.Cells("PaymentTypeId").Value = Payments.PaymentType.Transfer Then

                        mDeletedRowIsTransfer = True

                    Else

                        ' Any row that is neither a transfer nor a purchase is treated as a sale.
                        If Not row.Cells("PaymentTypeId").Value = Payments.PaymentType.Purchase Then
                            'Sale payment
                            mDeletedRowIsSale = True

                            'Need to deduct any loyalty points
                            Dim moneyIn As Decimal = 0D
                            ' Loyalty points are removed here, before the deletion is saved: the
                            ' amount paid times the points-per-pound setting. Example: MoneyIn
                            ' 40.00, MoneyOut 0 and 2 points per pound deduct 80 points from the
                            ' customer found for that order number.
                            Dim moneyOut As Decimal = 0D
                            Decimal.TryParse(CStr(row.Cells("MoneyIn").Value), moneyIn)
                            Decimal.TryParse(CStr(row.Cells("MoneyOut").Value), moneyOut)
                            Dim customerNumber As Integer = Global.IXTETOR.Orders.CustomerNo(ourRef, Nothing)
                            Dim pointsPerPound As Decimal = Config.DiscountLoyaltyPointsPerPoundValue
                            Dim pointsToDeduct As Decimal = (moneyIn + moneyOut) * pointsPerPound
                            Discount.LoyaltyPoints.DeductPoints(customerNumber, pointsToDeduct, Nothing)
                        End If

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A transfer is held as two payments found by its OurRef. Returns True if either one is
    ''' reconciled and no longer reconciling. Non-transfer rows return False without a lookup. Both
    ''' payments are expected in the list, since indexes 0 and 1 are read directly.
    ''' </summary>
    Private Function IsTransferWholeOrPartReconciled(row As DataGridViewRow) As Boolean
        If row.Cells("PaymentTypeId").Value <> Payments.PaymentType.Transfer Then Return False

        Dim dbPayments As List(Of db.Payment) = Payments.List(row.Cells("OurRef").Value, Payments.PaymentType.Transfer)

        If (dbPayments(0).Reconciled AndAlso Not dbPayments(0).Reconciling) Then
            Return True
        Else

            If (dbPayments(1).Reconciled AndAlso Not dbPayments(1).Reconciling) Then
                Return True
            End If

        End If

        Return False
    End Function

    ''' <summary>
    ''' Same lookup as IsTransferWholeOrPartReconciled, but returns True when either payment is
    ''' reconciled and still reconciling, i.e. part of an in-progress reconciliation.
    ''' </summary>
    Private Function IsTransferWholeOrPartInProgressReconciling(row As DataGridViewRow) As Boolean
        If row.Cells("PaymentTypeId").Value <> Payments.PaymentType.Transfer Then Return False

        Dim dbPayments As List(Of db.Payment) = Payments.List(row.Cells("OurRef").Value, Payments.PaymentType.Transfer)

        If (dbPayments(0).Reconciled AndAlso dbPayments(0).Reconciling) Then
            Return True
        Else

            If (dbPayments(1).Reconciled AndAlso dbPayments(1).Reconciling) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Runs after the grid has removed the row from mDTPayments. Payments.Update writes the table's
    ''' pending deletion to the database and LoadPayments rebinds. The paid status of the affected
    ''' order or purchase is then recomputed from the captured reference; transfers skip this step.
    ''' On failure the error is shown and the captured reference is left set.
    ''' </summary>
    Private Sub DataGridView1_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow

        Try

            DataGridView1.EndEdit()

            'Update record in database
            Payments.Update(mDTPayments, Nothing)

            LoadPayments()

            If Not mDeletedRowIsTransfer Then
                If mDeletedRowIsSale Then
                    ' A sale reloads its order, lets the resolved IOrderPaidLogicHandler update it
                    ' and saves it; the purchase handler takes only the number.
                    Dim order As db.Order = Global.IXTETOR.Orders.Order(mDeletedRowOurRef.Value, Nothing)
                    IoC.Container.Resolve(Of IOrderPaidLogicHandler)().DoPaidLogic(order)
                    Global.IXTETOR.Orders.Update(order, Nothing)
                Else
                    IoC.Container.Resolve(Of IPurchasePaidLogicHandler)().DoPaidLogic(mDeletedRowOurRef.Value)
                End If
            End If

            mDeletedRowOurRef = Nothing

        Catch ex As Exception
            MessageBox.Show("Could not delete transactions." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Only horizontal scrolling moves the columns sideways, so only that offset is stored for the
    ''' total panels.
    ''' </summary>
    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            mScrollPos = e.NewValue
            UpdateTotalLabelPositions()
        End If
    End Sub

    ''' <summary>
    ''' DoEvents processes pending messages so the hidden calendar is repainted at once.
    ''' </summary>
    Private Sub MonthCalendar1_LostFocus(sender As Object, e As EventArgs) Handles MonthCalendar1.LostFocus
        MonthCalendar1.Visible = False
        Application.DoEvents()
    End Sub

    Private Sub pnBottom_Click(sender As Object, e As EventArgs) Handles pnBottom.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStrip1_Click(sender As Object, e As EventArgs) Handles tsSearch.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStrip2_Click(sender As Object, e As EventArgs) Handles tsDateRange.Click
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    Private Sub ToolStripContainer1_Click(sender As Object, e As EventArgs)
        If MonthCalendar1.Visible Then MonthCalendar1.Visible = False
    End Sub

    ''' <summary>
    ''' Reads both pickers back into the filter dates and reloads.
    ''' </summary>
    Private Sub RefreshCashbookDataGridView()
        mFromDateFilter = ConvertDateFirstThing(CDate(mDTStartDate.Text))
        mToDateFilter = ConvertDateLastThing(CDate(mDTEndDate.Text))
        LoadPayments()
    End Sub

    ''' <summary>
    ''' Takes a ToolStripTextBox sender. Enter with a valid date reloads through
    ''' RefreshCashbookDataGridView; otherwise a message is shown and the box is reset to today's
    ''' date. The refresh reads the pickers, not this box.
    ''' </summary>
    Private Sub txtFromdate_KeyUp(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.Enter Then

            Dim fromDateTextBox As ToolStripTextBox = CType(sender, ToolStripTextBox)

            If IsDate(fromDateTextBox.Text) Then
                RefreshCashbookDataGridView()
            Else
                MessageBox.Show("Please provide a valid date", "From Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                fromDateTextBox.Text = CStr(ConvertDateFirstThing(Date.Now).Date)
            End If

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Same check when focus leaves the box.
    ''' </summary>
    Private Sub txtFromdate_Leave(sender As Object, e As EventArgs)

        Dim fromDateTextBox As ToolStripTextBox = CType(sender, ToolStripTextBox)

        If IsDate(fromDateTextBox.Text) Then
            RefreshCashbookDataGridView()
        Else
            MessageBox.Show("Please provide a valid date", "From Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            fromDateTextBox.Text = CStr(ConvertDateFirstThing(Date.Now).Date)
        End If
    End Sub

    ''' <summary>
    ''' To-date counterpart of txtFromdate_KeyUp; an invalid entry is reset to the date part of
    ''' ConvertDateLastThing(Now).
    ''' </summary>
    Private Sub txtToDate_KeyUp(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.Enter Then

            Dim toDateTextBox As ToolStripTextBox = CType(sender, ToolStripTextBox)

            If IsDate(toDateTextBox.Text) Then
                RefreshCashbookDataGridView()
            Else
                MessageBox.Show("Please provide a valid date", "To Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                toDateTextBox.Text = CStr(ConvertDateLastThing(Date.Now).Date)
            End If

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Same check as txtToDate_KeyUp, run when focus leaves the box.
    ''' </summary>
    Private Sub txtToDate_Leave(sender As Object, e As EventArgs)

        Dim toDateTextBox As ToolStripTextBox = CType(sender, ToolStripTextBox)

        If IsDate(toDateTextBox.Text) Then
            RefreshCashbookDataGridView()
        Else
            MessageBox.Show("Please provide a valid date", "To Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            toDateTextBox.Text = CStr(ConvertDateLastThing(Date.Now).Date)
        End If
    End Sub

    ''' <summary>
    ''' Only the Account header gets a custom sort: by account id, then by date, alternating
    ''' descending and ascending and starting descending. DoTotals and DoVATBreakdowns then run for
    ''' a click on any header, refilling the unbound Total and tax cells.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick

        If mDTPayments IsNot Nothing Then

            If DataGridView1.Columns.Item(e.ColumnIndex).Name = "Account" Then
                Select Case Sort
                    Case 0
                        mDTPayments.DefaultView.Sort = "PaymentAccountId, PaymentDate"
                        Sort = 1
                    Case 1
                        mDTPayments.DefaultView.Sort = "PaymentAccountId DESC, PaymentDate"
                        Sort = 2
                    Case 2
                        mDTPayments.DefaultView.Sort = "PaymentAccountId, PaymentDate"
                        Sort = 1
                End Select

                DataGridView1.DataSource = mDTPayments
                ' Sort values 1 and 2 map to SortOrder Ascending and Descending for the header
                ' arrow.
                DataGridView1.Columns.Item(e.ColumnIndex).HeaderCell.SortGlyphDirection = Sort
            End If

            DoTotals()

            DoVATBreakdowns()

        End If

    End Sub

#End Region

#Region "VAT Breakdown"

    ''' <summary>
    ''' Reads Checked after the click. Unchecked removes exactly the columns this form added.
    ''' Checked adds one text column per tax, with its Name from the formatted description and its
    ''' Tag holding the TaxId, then fills them.
    ''' </summary>
    Private Sub tsbShowVatBreakdown_Click(sender As Object, e As EventArgs) Handles tsbShowVatBreakdown.Click

        If tsbShowVatBreakdown.Checked = False Then
            For Each col As DataGridViewColumn In mVATBreakdownColumnsArray
                DataGridView1.Columns.Remove(col)
            Next
            mVATBreakdownColumnsArray.Clear()
        Else
            Dim vatTypes As List(Of Tax.FormattedTax) = Tax.FormattedList(Nothing)
            Dim dt As DataTable = Globals.ToDataTable(vatTypes)

            For Each row As DataRow In dt.Rows

                ' The position is re-read from VAT on each pass, so each new column lands directly
                ' after VAT and earlier ones move right: taxes listed A, B, C end up in the order
                ' VAT, C, B, A.
                Dim ColumnPosition As Integer = DataGridView1.Columns.Item("VAT").Index
                Dim newCol As New DataGridViewColumn
                newCol.Name = row.Item(Globals.PropName(Of String)(Function() vatTypes(0).FormattedDescription))
                Dim catCell As New DataGridViewTextBoxCell
                newCol.CellTemplate = catCell
                newCol.Tag = row.Item(Globals.PropName(Of Integer)(Function() vatTypes(0).TaxId))
                newCol.DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
                newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                DataGridView1.Columns.Insert(ColumnPosition + 1, newCol)

                ColumnPosition += 1

                mVATBreakdownColumnsArray.Add(newCol)

            Next
            DoVATBreakdowns()
        End If

    End Sub

    ''' <summary>
    ''' Does nothing while the breakdown is off. For each row it asks Maths.TaxBreakdown for the
    ''' per-tax amounts of the row's PaymentId and writes each non-zero amount into the column whose
    ''' Tag equals that TaxId. Failures for a row or a column are written to the console and the
    ''' loop continues.
    ''' </summary>
    Private Sub DoVATBreakdowns()

        If tsbShowVatBreakdown.Checked Then

            Try
                Me.Cursor = Cursors.WaitCursor

                Dim taxRates As List(Of db.TaxRate) = Tax.List(Nothing)

                Dim SaleID As Integer
                For Each row As DataGridViewRow In DataGridView1.Rows

                    SaleID = row.Cells("PaymentId").FormattedValue
                    Try
                        Dim taxBreakdown As List(Of Tax.ListTaxBreakdown) = Maths.TaxBreakdown(SaleID, taxRates, Nothing)
                        ' Nothing means there is no breakdown for this payment; its tax cells stay
                        ' empty.
                        If taxBreakdown Is Nothing Then Continue For

                        For Each taxItem As Tax.ListTaxBreakdown In taxBreakdown
                            If taxItem.TaxAmount <> 0 Then
                                Try
                                    For Each col As DataGridViewColumn In mVATBreakdownColumnsArray
                                        If col.Tag = taxItem.TaxId Then
                                            row.Cells(col.Index).Value = taxItem.TaxAmount
                                        End If
                                    Next
                                Catch ex As Exception
                                    Console.WriteLine("Column Error: " & ex.Message)
                                End Try
                            End If
                        Next

                    Catch ex As Exception
                        Console.WriteLine("Reader Error: " & SaleID & " - " & ex.Message)
                    End Try

                Next

            Catch ex As Exception
                Console.WriteLine("Datagridview row error: " & ex.Message)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Runs the same search as tsbSearch; any exception is discarded.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Try
            tsbSearch_Click(Me, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like the account combo: filters by payment method Description and clears the filter on
    ''' blank text.
    ''' </summary>
    Private Sub ddlPaymentMethods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlPaymentMethods.SelectedIndexChanged
        If ddlPaymentMethods.Text = String.Empty Then
            mPaymentMethodFilter = String.Empty
        Else
            mPaymentMethodFilter = CType(ddlPaymentMethods.SelectedItem, db.PaymentMethod).Description
        End If

        LoadPayments()
    End Sub

    ''' <summary>
    ''' Opens the cashbook help page through the shared help launcher.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Const CASHBOOK_HELP_LINK As String = "https://www.vendor.example/Help/finance_cashbook"
        PelviriaHelpButton.LaunchHelp(CASHBOOK_HELP_LINK)
    End Sub

    ''' <summary>
    ''' Sets each row's visible Reconciled checkbox from the hidden values. Reconciled and not
    ''' reconciling gives True, "Reconciled". Reconciled and reconciling gives Nothing,
    ''' "Reconciliation in progress...". Not reconciled or null, with reconciling false or null,
    ''' gives False, "Not reconciled". The cells are unbound, so this must rerun after every load
    ''' and sort.
    ''' </summary>
    Private Sub CalculateReconciledColumnValues()

        Try

            For Each row As DataGridViewRow In DataGridView1.Rows

                Dim Reconciled As Boolean? = IIf(row.Cells("ReconciledValue").Value Is DBNull.Value, Nothing, row.Cells("ReconciledValue").Value)
                Dim Reconciling As Boolean? = IIf(row.Cells("ReconcilingValue").Value Is DBNull.Value, Nothing, row.Cells("ReconcilingValue").Value)

                If Reconciled.HasValue AndAlso Reconciled AndAlso Reconciling.HasValue AndAlso Not Reconciling Then
                    row.Cells("Reconciled").Value = True
                    row.Cells("Reconciled").ToolTipText = "Reconciled"
                End If

                If Reconciled.HasValue AndAlso Reconciled AndAlso (Reconciling.HasValue AndAlso Reconciling) Then
                    row.Cells("Reconciled").Value = Nothing
                    row.Cells("Reconciled").ToolTipText = "Reconciliation in progress..."
                End If

                If (Reconciled.HasValue AndAlso Not Reconciled OrElse Not Reconciled.HasValue) AndAlso (Reconciling.HasValue AndAlso Not Reconciling OrElse Not Reconciling.HasValue) Then
                    row.Cells("Reconciled").Value = False
                    row.Cells("Reconciled").ToolTipText = "Not reconciled"
                End If

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A sort rebuilds the rows from the data source, so the unbound Reconciled cells are derived
    ''' again.
    ''' </summary>
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        CalculateReconciledColumnValues()
    End Sub


#Region "DPI Change"

    ''' <summary>
    ''' Scaling starts only once _formShown is set, after the Shown handler has built the date
    ''' pickers and columns.
    ''' </summary>
    Private Sub CashbookForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Tracer.Log("CashbookForm_DpiChanged()")
        Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

        If _formShown Then
            Tracer.Log("   _formShown is true - DoDpiScaling()")
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If

    End Sub

    ''' <summary>
    ''' Scales from the old DPI to the new one; 96 to 144 gives a factor of 1.5. Column widths and
    ''' the type drop-down width are multiplied, the image list is chosen from the new DPI over 96,
    ''' and layout runs. AfterDpiChange is queued with BeginInvoke so it runs after the current DPI
    ''' message has been handled.
    ''' </summary>
    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log("DoDpiScaling()")

        Tracer.Log($"   Old DPI:{oldDpiScaling}, New DPI:{newDpiScaling}")

        Dim scalingFactor As Single = CSng(newDpiScaling / oldDpiScaling)
        Tracer.Log($"   scalingFactor:{scalingFactor}")

        DoOrdersListViewDpi(scalingFactor, newDpiScaling / 96)
        DoTotalsDpi(scalingFactor)

        ddlType.DropDownWidth *= scalingFactor

        Me.PerformLayout()

        Me.BeginInvoke(New Action(AddressOf AfterDpiChange))

    End Sub

    ''' <summary>
    ''' Computes each size afresh from stored logical 96-DPI values with LogicalToDeviceUnits, not
    ''' from the current size. The grid is reloaded so its rows are recreated with the new template
    ''' height and font. The date pickers are resized only after the form is shown, since the Shown
    ''' handler creates them. The total panels are aligned last.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")

        DataGridView1.RowTemplate.Height = LogicalToDeviceUnits(22)
        DataGridView1.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)

        If mInitialised Then
            LoadPayments()
        End If

        ddlAccount.Width = LogicalToDeviceUnits(121)
        ddlReconciled.Width = LogicalToDeviceUnits(121)
        ddlPaymentMethods.Width = LogicalToDeviceUnits(121)
        ddlType.Width = LogicalToDeviceUnits(121)

        If _formShown Then
            mDTStartDate.Width = LogicalToDeviceUnits(196)
            mDTStartDate.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
            mDTEndDate.Width = LogicalToDeviceUnits(196)
            mDTEndDate.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
        End If
        txtSearch.Width = LogicalToDeviceUnits(100)
        ddlAccount.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
        ddlReconciled.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
        ddlPaymentMethods.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)
        ddlType.Font = New Font(txtSearch.Font.FontFamily, txtSearch.Font.Size, FontStyle.Regular)

        btnHelp.Size = New Size(LogicalToDeviceUnits(HelpButtonSize.Width), LogicalToDeviceUnits(HelpButtonSize.Height))
        ' The *Size and *Location fields at the end of the class hold the 96-DPI layout of the
        ' totals area.
        TotalPanel.Size = New Size(LogicalToDeviceUnits(GrandTotalPanelSize.Width), LogicalToDeviceUnits(GrandTotalPanelSize.Height))
        GrandTotalHeaderLabel.Size = New Size(LogicalToDeviceUnits(GrandTotalHeaderLabelSize.Width), LogicalToDeviceUnits(GrandTotalHeaderLabelSize.Height))
        GrandTotalHeaderLabel.Location = New Point(LogicalToDeviceUnits(GrandTotalHeaderLabelLocation.X), LogicalToDeviceUnits(GrandTotalHeaderLabelLocation.Y))
        GrandTotalValueLabel.Size = New Size(LogicalToDeviceUnits(GrandTotalValueLabelSize.Width), LogicalToDeviceUnits(GrandTotalValueLabelSize.Height))
        GrandTotalValueLabel.Location = New Point(LogicalToDeviceUnits(GrandTotalValueLabelLocation.X), LogicalToDeviceUnits(GrandTotalValueLabelLocation.Y))
        MoneyInPanel.Size = New Size(LogicalToDeviceUnits(MoneyInPanelSize.Width), LogicalToDeviceUnits(MoneyInPanelSize.Height))
        MoneyInTotalHeaderLabel.Size = New Size(LogicalToDeviceUnits(MoneyInTotalHeaderLabelSize.Width), LogicalToDeviceUnits(MoneyInTotalHeaderLabelSize.Height))
        MoneyInTotalValueLabel.Size = New Size(LogicalToDeviceUnits(MoneyInTotalValueLabelSize.Width), LogicalToDeviceUnits(MoneyInTotalValueLabelSize.Height))
        MoneyInTotalValueLabel.Location = New Point(LogicalToDeviceUnits(MoneyInTotalValueLabelLocation.X), LogicalToDeviceUnits(MoneyInTotalValueLabelLocation.Y))
        MoneyOutPanel.Size = New Size(LogicalToDeviceUnits(MoneyOutPanelSize.Width), LogicalToDeviceUnits(MoneyOutPanelSize.Height))
        MoneyOutTotalHeaderLabel.Size = New Size(LogicalToDeviceUnits(MoneyOutTotalHeaderLabelSize.Width), LogicalToDeviceUnits(MoneyOutTotalHeaderLabelSize.Height))
        MoneyOutTotalValueLabel.Size = New Size(LogicalToDeviceUnits(MoneyOutTotalValueLabelSize.Width), LogicalToDeviceUnits(MoneyOutTotalValueLabelSize.Height))
        MoneyOutTotalValueLabel.Location = New Point(LogicalToDeviceUnits(MoneyOutTotalValueLabelLocation.X), LogicalToDeviceUnits(MoneyOutTotalValueLabelLocation.Y))
        VATPanel.Size = New Size(LogicalToDeviceUnits(VATPanelSize.Width), LogicalToDeviceUnits(VATPanelSize.Height))
        VATTotalHeaderLabel.Size = New Size(LogicalToDeviceUnits(VATTotalHeaderLabelSize.Width), LogicalToDeviceUnits(VATTotalHeaderLabelSize.Height))
        VATTotalValueLabel.Size = New Size(LogicalToDeviceUnits(VATTotalValueLabelSize.Width), LogicalToDeviceUnits(VATTotalValueLabelSize.Height))
        VATTotalValueLabel.Location = New Point(LogicalToDeviceUnits(VATTotalValueLabelLocation.X), LogicalToDeviceUnits(VATTotalValueLabelLocation.Y))

        UpdateTotalLabelPositions()

    End Sub
    Private Sub DoTotalsDpi(scalingFactor As Double)
    End Sub
    ''' <summary>
    ''' Multiplies each column's current width, so it relies on the widths being correct for the old
    ''' DPI; each product is rounded to a whole pixel.
    ''' </summary>
    Private Sub DoOrdersListViewDpi(scalingFactor As Double, newScale As Double)

        ' ImageList32 is used once the new DPI is at least double 96, as at 192 DPI. At 144 or 96
        ' DPI the scale is 1.5 or 1.0 and ImageList16 is used.
        If newScale >= 2 Then
            _scaledImageList = ImageList32
        Else
            _scaledImageList = ImageList16
        End If

        For Each col As DataGridViewColumn In DataGridView1.Columns

            With col
                .Width *= scalingFactor
            End With

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Logical sizes and positions at 96 DPI for the help button and the totals panels;
    ''' AfterDpiChange converts them to device units.
    ''' </summary>
    Private HelpButtonSize As New Size(64, 28)

    Private GrandTotalPanelSize As New Size(232, 33)
    Private GrandTotalHeaderLabelLocation As New Point(4, 9)
    Private GrandTotalHeaderLabelSize As New Size(110, 15)
    Private GrandTotalValueLabelLocation As New Point(146, 9)
    Private GrandTotalValueLabelSize As New Size(83, 15)

    Private MoneyInPanelSize As New Size(98, 33)
    Private MoneyInTotalHeaderLabelSize As New Size(61, 13)
    Private MoneyInTotalValueLabelSize As New Size(65, 14)
    Private MoneyInTotalValueLabelLocation As New Point(30, 18)

    Private MoneyOutPanelSize As New Size(99, 33)
    Private MoneyOutTotalHeaderLabelSize As New Size(61, 13)
    Private MoneyOutTotalValueLabelSize As New Size(65, 14)
    Private MoneyOutTotalValueLabelLocation As New Point(30, 18)

    Private VATPanelSize As New Size(76, 33)
    Private VATTotalHeaderLabelSize As New Size(58, 15)
    Private VATTotalValueLabelSize As New Size(66, 14)
    Private VATTotalValueLabelLocation As New Point(7, 18)

    ''' <summary>
    ''' Image list that CellFormatting uses for the type icons: index 0 is purchase, 1 is sale and 2
    ''' is transfer.
    ''' </summary>
    Private _scaledImageList As ImageList

#Region " MODULE LEVEL VARIABLES "

    ''' <summary>
    ''' Set in the Shown handler's Finally block; gates DPI rescaling and the resizing of the date
    ''' pickers.
    ''' </summary>
    Private _formShown As Boolean = False

    ''' <summary>
    ''' Filled in the Shown handler from Config.Finance.RegionCurrencyTaxName.
    ''' </summary>
    Private _taxName As String = String.Empty

    ''' <summary>
    ''' Row text colours set in CellFormatting: the RECONCILED_* shades for reconciled rows, the
    ''' others for rows that are not reconciled.
    ''' </summary>
    Private ReadOnly RECONCILED_SALE_COLOUR As Color = Color.FromArgb(0, 110, 200)
    Private ReadOnly RECONCILED_PURCHASE_COLOUR As Color = Color.FromArgb(0, 110, 0)
    Private ReadOnly RECONCILED_TRANSFER_COLOUR As Color = Color.FromArgb(83, 23, 0)

    Private ReadOnly SALE_COLOUR As Color = Color.FromArgb(40, 170, 255)
    Private ReadOnly PURCHASE_COLOUR As Color = Color.FromArgb(50, 170, 0)
    Private ReadOnly TRANSFER_COLOUR As Color = Color.FromArgb(133, 73, 10)

#End Region

End Class
End Namespace
