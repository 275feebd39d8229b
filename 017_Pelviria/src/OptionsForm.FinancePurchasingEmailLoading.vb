' Loads the finance, customer, purchasing and SMTP sections of the options form. Each loader
' starts background tasks that read configuration values and lists into shared form fields (the
' _Original* values, PaymentSenseAccounts, Countries, Computers, PurchaseTypes, dtPurchaseTypes).
' It awaits all of them and only then copies those fields into controls, so binding must always
' follow the await. The computer list is the one exception: it resets ctx first and then fills its
' own ListView once its data has arrived.
Imports IXTETOR

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

#Region " Load Routines "

    ''' <summary>
    ''' Starts five loads at once: computers, accounts, tax rates, receipt currency character and
    ''' credit control. Every control assignment below waits until all five have finished, because
    ''' the Display subs fill the fields they read on thread-pool threads.
    ''' </summary>
    Private Async Function LoadSettingsFinance() As Task

        ' The lambda added below assigns this, and it is only read after the await, so by then it
        ' holds the configured value.
        Dim receiptCurrencyChar As String = String.Empty

        'wait for all completed
        Dim tasks As New List(Of Task)
        With tasks
            ' This async function is called here rather than wrapped in Task.Run, so the ListView
            ' work after its own await resumes on the calling context.
            .Add(PopulateFinanceComputerListView)
            .Add(Task.Run(Sub() DisplayAccounts()))
            .Add(Task.Run(Sub() DisplayTaxRates()))
            .Add(Task.Run(Sub() receiptCurrencyChar = IXTETOR.Config.EPOS.ReceiptCurrencyChar))
            .Add(LoadSettingsFinanceCreditControl())
        End With

        ' If any task faults, this await rethrows and none of the controls below are set.
        Await Task.WhenAll(tasks)

        'get data tables
        Dim dt = ToDataTable(PaymentSenseAccounts)

        ddlFinancePaymentSenseAccount.DataSource = dt
        ' The lambda names the bound property through PropName rather than a string literal,
        ' unlike the purchase-type bindings further down.
        ddlFinancePaymentSenseAccount.ValueMember = PropName(Of Integer)(Function() PaymentSenseAccounts(0).PaymentAccountId)
        ddlFinancePaymentSenseAccount.DisplayMember = PropName(Of String)(Function() PaymentSenseAccounts(0).Description)
        ' SelectedValue is set after DataSource and ValueMember so the saved account id is matched
        ' against the bound rows' PaymentAccountId values.
        ddlFinancePaymentSenseAccount.SelectedValue = _OriginalFinancePaymentSenseAccount
        ddlPaymentSenseTerminalId.Text = _OriginalFinancePaymentSenseTerminalId
        txtFinancePaymentSenseHostAddress.Text = _OriginalFinancePaymentSenseHostAddress
        txtFinancePaymentSenseAPIKey.Text = _OriginalFinancePaymentSenseAPIKey
        cbFinanceEnablePaymentSense.Checked = _OriginalFinancePaymentSenseEnabled

        'load regions
        Dim dt2 = ToDataTable(Countries)

        'set values
        ddlFinanceRegionalCountries.DataSource = dt2
        ddlFinanceRegionalCountries.ValueMember = PropName(Of Integer)(Function() Countries(0).CountryId)
        ddlFinanceRegionalCountries.DisplayMember = PropName(Of String)(Function() Countries(0).CountryName)
        ddlFinanceRegionalCountries.SelectedValue = _OriginalFinanceRegionCountryId
        txtFinanceRegionCurrencySymbol.Text = _OriginalFinanceRegionCurrencySymbol
        txtFinanceRegionISO4217Code.Text = _OriginalFinanceRegionISO4217Code
        txtFinanceRegionTaxName.Text = _OriginalFinanceRegionTaxName

        'load receipt printer
        txtFinanceRegionReceiptPrinterCode.Text = receiptCurrencyChar

    End Function

    ''' <summary>
    ''' Recreates ctx before listing computers with it, then rebuilds the three-column routing list
    ''' with one row per computer and the computer kept in Tag.
    ''' </summary>
    Private Async Function PopulateFinanceComputerListView() As Task
        'refresh context
        ctx = RenvaTraConnector.ContextWithTracking()

        ' GetComputersAsync runs synchronously inside Task.Run, so Computers is fully assigned
        ' before any rows are built.
        Await Task.Run(Sub() GetComputersAsync())

        'table
        Dim ColumnHeader1 As System.Windows.Forms.ColumnHeader
        Dim ColumnHeader2 As System.Windows.Forms.ColumnHeader

        ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        ColumnHeader2 = New System.Windows.Forms.ColumnHeader()

        ' ColumnHeader1
        ColumnHeader1.Text = ""
        ' This narrow first column carries only the row's image, which shows whether the computer
        ' is a till.
        ColumnHeader1.Width = 24

        ' ColumnHeader2
        ColumnHeader2.Text = "Computer Name"
        ColumnHeader2.Width = 170

        Dim ColumnHeader3 = New ColumnHeader With {.Text = "Description", .Width = 169}

        ' Columns and items are cleared first so that loading again replaces the list instead of
        ' appending to it.
        lvPaymentRouting.Columns.Clear()
        lvPaymentRouting.Columns.Add(ColumnHeader1)
        lvPaymentRouting.Columns.Add(ColumnHeader2)
        lvPaymentRouting.Columns.Add(ColumnHeader3)
        lvPaymentRouting.Items.Clear()

        For Each item In Computers
            'add listview details
            Dim NewItem As New ListViewItem
            NewItem.Tag = item
            ' A null IsTill counts as not a till and gets image 0.
            If item.IsTill.GetValueOrDefault Then
                NewItem.ImageIndex = 1
            Else
                NewItem.ImageIndex = 0
            End If


            NewItem.SubItems.Add(item.ComputerName)
            NewItem.SubItems.Add(item.Description)
            lvPaymentRouting.Items.Add(NewItem)
            ' Index is valid only after the Add, so rows 0, 2, 4 get the grey background and the
            ' list alternates.
            If NewItem.Index Mod 2 = 0 Then NewItem.BackColor = Color.FromArgb(0, 230, 230, 230)

        Next

    End Function

    ''' <summary>
    ''' Reads the customer settings and loads customer types at the same time, then shows the URL
    ''' prefix and suffix and the postcode lookup settings.
    ''' </summary>
    Private Async Function LoadSettingsCustomersAsync() As Task
        'populate customer id urls
        Dim Tasks As New List(Of Task)
        Tasks.Add(Task.Run(Sub() DisplayCustomerGroups()))
        Tasks.Add(LoadsettingsCustomerTypesAsync())

        Await Task.WhenAll(Tasks)

        txtCustomersURLPrefix.Text = _OriginalCustomerURLPrefix
        txtCustomersURLSuffix.Text = _OriginalCustomerURLSuffix
        cbEnablePostcodeLookups.Checked = _OriginalCustomerPostcodeLookupEnabled
        txtPostcodeLookupPIN.Text = _OriginalCustomerPostcodePIN
    End Function

    Private Async Function LoadsettingsPurchasing() As Task

        Try
            ' Stays False for the whole load and becomes True only after every step succeeds, so a
            ' failure caught below leaves it False.
            _InitPurchaseTypes = False

            'show
            Await Task.Run(Sub() DisplayPurchaseTypes())


            'set columns
            Dim col_pid As New DataGridViewTextBoxColumn
            With col_pid
                .DataPropertyName = "PurchaseTypeId"
                .HeaderText = "PurchaseTypeId"
                .Name = "PurchaseTypeId"
                .ReadOnly = True
                .Visible = False
            End With

            Dim col_pt_desc As New DataGridViewTextBoxColumn
            With col_pt_desc
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .DataPropertyName = "Description"
                .HeaderText = "Purchase Type Description"
                .MaxInputLength = 50
                .Name = "Description"
            End With

            Dim col_pt_code As New DataGridViewTextBoxColumn
            With col_pt_code
                .DataPropertyName = "PurchaseTypeCode"
                .HeaderText = "Purchase Type Code"
                .Name = "PurchaseTypeCode"
                .Width = 75
            End With

            Dim col_pt_isvatable As New DataGridViewCheckBoxColumn
            With col_pt_isvatable
                .DataPropertyName = "IsVatable"
                .HeaderText = "VATable"
                .Name = "IsVatable"
                .Width = 75
                ' ThreeState lets the cell show an indeterminate state as well as checked and
                ' unchecked.
                .ThreeState = True
            End With

            dgvPurchaseTypes.Columns.Clear()
            dgvPurchaseTypes.Columns.Add(col_pid)
            dgvPurchaseTypes.Columns.Add(col_pt_desc)
            dgvPurchaseTypes.Columns.Add(col_pt_code)
            dgvPurchaseTypes.Columns.Add(col_pt_isvatable)
            ' The columns are added before DataSource is set, so the bound DataTable's fields map
            ' onto them by DataPropertyName.
            dgvPurchaseTypes.DataSource = dtPurchaseTypes

            'get options for a default purchase types in orders options
            ddlPurchasesDefaultPurchaseTypeID.DataSource = PurchaseTypes
            ddlPurchasesDefaultPurchaseTypeID.ValueMember = "PurchaseTypeId"
            ddlPurchasesDefaultPurchaseTypeID.DisplayMember = "Description"

            'load purchasing settings
            _OriginalPurchaseAutoPurchaseEnabled = Config.PurchasesAutoPurchaseEnabled
            cbAutoPurchaseProducts.Checked = _OriginalPurchaseAutoPurchaseEnabled

            _OriginalPurchaseDefaultPurchaseTypeID = Config.PurchasesDefaultPurchaseTypeID
            Try
                ' If the configured id is not among the purchase types, FirstOrDefault gives 0,
                ' and nothing matches. For example, a saved id of 7 with types 1 to 3 yields 0.
                ddlPurchasesDefaultPurchaseTypeID.SelectedValue =
                    PurchaseTypes.Where(Function(pt) pt.PurchaseTypeId.Equals(_OriginalPurchaseDefaultPurchaseTypeID)) _
                        .Select(Function(pt) pt.PurchaseTypeId) _
                        .FirstOrDefault
                ' Reads back what the combo actually holds, so the stored original matches the
                ' displayed selection.
                _OriginalPurchaseDefaultPurchaseTypeID = CType(ddlPurchasesDefaultPurchaseTypeID.SelectedValue, Integer)
            Catch ex As Exception
                ' Any failure while selecting falls back to the first entry instead of aborting
                ' the whole purchasing load.
                ddlPurchasesDefaultPurchaseTypeID.SelectedIndex = 0
            End Try


            'hide column id
            dgvPurchaseTypes.Columns("PurchaseTypeId").Visible = False

            _InitPurchaseTypes = True

        Catch ex As Exception
            MessageBox.Show("Could not load purchase types." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function


    ''' <summary>
    ''' Seven tasks each read one SMTP setting into its own field. The text boxes and check boxes
    ''' are filled only after all of them complete.
    ''' </summary>
    Private Async Function LoadSettingsSMTP() As Task
        Dim Tasks As New List(Of Task)
        Tasks.Add(Task.Run(Sub() DisplaySMTPServer()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPPort()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPSTARTTLS()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPUsername()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPPassword()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPAuthentication()))
        Tasks.Add(Task.Run(Sub() DisplaySMTPSender()))

        Await Task.WhenAll(Tasks)

        'load smtp settings
        txtSMTPServer.Text = _OriginalSMTPServer
        ' The port is held as a value and shown as text.
        txtSMTPPort.Text = CStr(_OriginalSMTPPort)
        cbSMTPSTARTTLS.Checked = _OriginalSMTPSTARTTLS
        txtSMTPUsername.Text = _OriginalSMTPUsername
        txtSMTPPassword.Text = _OriginalSMTPPassword
        cbSMTPAuthentication.Checked = _OriginalSMTPAuthentication
        txtSMTPSender.Text = _OriginalSMTPSender
    End Function


#End Region

    ''' <summary>The accounts the card terminal's cashback can go to, and the terminal's settings.</summary>
    Private Sub DisplayAccounts()
        ' Fills the account list and the saved card terminal values that LoadSettingsFinance binds
        ' after its await.
        PaymentSenseAccounts = IXTETOR.Payments.Accounts.List(True, Nothing)
        _OriginalFinancePaymentSenseAccount = IXTETOR.Config.Finance.PaymentSenseCashBackDestinationAccount
        _OriginalFinancePaymentSenseTerminalId = IXTETOR.Config.Finance.PaymentSenseTerminalId
        _OriginalFinancePaymentSenseHostAddress = IXTETOR.Config.Finance.PaymentSenseHostAddress
        _OriginalFinancePaymentSenseAPIKey = IXTETOR.Config.Finance.PaymentSenseAPIKey
        _OriginalFinancePaymentSenseEnabled = IXTETOR.Config.Finance.PaymentSenseEnabled
    End Sub

    ''' <summary>The countries and the region's currency and tax naming.</summary>
    Private Sub DisplayTaxRates()
        Countries = IXTETOR.Countries.List(Nothing)
        _OriginalFinanceRegionCountryId = IXTETOR.Config.Finance.RegionCountryId
        _OriginalFinanceRegionCurrencySymbol = IXTETOR.Config.Finance.RegionCurrencySymbol
        _OriginalFinanceRegionISO4217Code = IXTETOR.Config.Finance.RegionISO4217Code
        _OriginalFinanceRegionTaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName
    End Sub

    ''' <summary>
    ''' Reads through ctx, so ctx must already be assigned, as PopulateFinanceComputerListView does
    ''' just before calling this.
    ''' </summary>
    Private Sub GetComputersAsync()
        Computers = IXTETOR.Computers.List(ctx)
    End Sub

    ''' <summary>The customer settings CommitCustomerData writes.</summary>
    Private Sub DisplayCustomerGroups()
        _OriginalCustomerURLPrefix = IXTETOR.Config.Customers.URLPrefix
        _OriginalCustomerURLSuffix = IXTETOR.Config.Customers.URLSuffix
        _OriginalCustomerPostcodeLookupEnabled = IXTETOR.Config.Customers.PostcodeLookupEnabled
        _OriginalCustomerPostcodePIN = IXTETOR.Config.Customers.PostcodePin
    End Sub

    Private Sub DisplayPurchaseTypes()
        PurchaseTypes = IXTETOR.Purchases.Types.List(Nothing)
        ' Builds the grid's DataTable from the same list the default-type combo binds, so both
        ' show the same purchase types.
        dtPurchaseTypes = ToDataTable(Of IXTETOR.db.PurchaseType)(PurchaseTypes)
    End Sub

    Private Sub DisplaySMTPServer()
        _OriginalSMTPServer = IXTETOR.Config.SmtpServerName
    End Sub

    Private Sub DisplaySMTPPort()
        _OriginalSMTPPort = IXTETOR.Config.SmtpPort
    End Sub

    Private Sub DisplaySMTPSTARTTLS()
        _OriginalSMTPSTARTTLS = IXTETOR.Config.SmtpSTARTTLS
    End Sub

    Private Sub DisplaySMTPUsername()
        _OriginalSMTPUsername = IXTETOR.Config.SmtpUsername
    End Sub

    Private Sub DisplaySMTPPassword()
        _OriginalSMTPPassword = IXTETOR.Config.SmtpPassword
    End Sub

    Private Sub DisplaySMTPAuthentication()
        _OriginalSMTPAuthentication = IXTETOR.Config.SmtpAuthentication
    End Sub

    Private Sub DisplaySMTPSender()
        ' The sender address comes from the EmailSenderDatabot setting.
        _OriginalSMTPSender = IXTETOR.Config.EmailSenderDatabot
    End Sub

End Class
