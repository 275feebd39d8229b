' Fills the options form's document management, finance, customer and purchasing pages. Each
' section loader starts its own settings loaders, awaits them and only then copies the loaded
' values and lists into the page's controls. The work in the Task.Run calls happens on pool
' threads, while the control updates after each Await run on the form's context when the loader is
' called from the UI thread. Purchasing loads in two sequential steps and uses _InitPurchaseTypes
' to show whether its grid and default combo finished binding.
Imports IXTETOR.db

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Document Management"

    Private Async Function LoadSettingsDocumentManagement() As Task

        ' The three storage and printer loaders run concurrently, and the controls below are set
        ' only after all of them finish.
        Await Task.WhenAll(New List(Of Task) From { _
            Task.Run(AddressOf LoadDocumentManagementStorageSettings), _
            Task.Run(AddressOf LoadDocumentManagementEnterprisePrinterSettings), _
            Task.Run(AddressOf LoadDocumentManagementEPOSPrinterSettings) _
        })

        cbDocumentManagementEnabled.Checked = _OriginalDocumentManagementEnabled
        txtDocumentPath.Text = _OriginalDocumentManagementRootPath
        cbDocumentEnableOutlook.Checked = _OriginalDocumentManagementEnableOutlook

    End Function
#End Region

#Region "Finance"

    Private Async Function LoadSettingsFinance() As Task

        ' Each task starts as the list is built. PopulateFinanceComputerListView is called
        ' directly rather than through Task.Run because it creates list view columns and items
        ' after its own await.
        Dim tasks As New List(Of Task) From { _
            PopulateFinanceComputerListView(), _
            Task.Run(AddressOf LoadFinancePaymentSenseSettings), _
            Task.Run(AddressOf LoadFinanceRegionalSettings), _
            Task.Run(AddressOf LoadFinanceEPOSSettings), _
            Task.Run(AddressOf LoadFinanceCashCountSettings), _
            Task.Run(AddressOf LoadFinanceServicesSettings), _
            Task.Run(AddressOf LoadFinanceTradeAccountSettings), _
            Task.Run(AddressOf LoadFinanceCreditCardSettings), _
            Task.Run(AddressOf LoadFinanceGiftCardSettings), _
            Task.Run(AddressOf LoadFinanceFitnessSettings), _
            Task.Run(AddressOf LoadFinanceLayByTypesSettings), _
            Task.Run(AddressOf LoadFinanceAssetSettings) _
        }

        Dim receiptCurrencyChar = String.Empty
        ' The config value is read on a pool thread into a captured local. It is only read again
        ' after WhenAll, once the write has completed.
        tasks.Add(Task.Run(Sub() receiptCurrencyChar = IXTETOR.Config.EPOS.ReceiptCurrencyChar))

        Await Task.WhenAll(tasks)

        Dim paymentSenseAccountsTable = Globals.ToDataTable(Of IXTETOR.db.PaymentAccount)(PaymentSenseAccounts)
        ddlFinancePaymentSenseAccount.DataSource = paymentSenseAccountsTable

        ddlFinancePaymentSenseAccount.ValueMember = Globals.PropName(Of Int32)(Function() PaymentSenseAccounts(0).PaymentAccountId)
        ddlFinancePaymentSenseAccount.DisplayMember = Globals.PropName(Of String)(Function() PaymentSenseAccounts(0).Description)
        ' DataSource, ValueMember and DisplayMember are set before SelectedValue, because the
        ' combo can only match a selected value once it knows which member holds the value.
        ddlFinancePaymentSenseAccount.SelectedValue = _OriginalFinancePaymentSenseAccount

        ddlPaymentSenseTerminalId.Text = _OriginalFinancePaymentSenseTerminalId
        txtFinancePaymentSenseHostAddress.Text = _OriginalFinancePaymentSenseHostAddress
        txtFinancePaymentSenseAPIKey.Text = _OriginalFinancePaymentSenseAPIKey
        cbFinanceEnablePaymentSense.Checked = _OriginalFinancePaymentSenseEnabled

        Dim places = Globals.ToDataTable(Of Country)(Countries)

        ddlFinanceRegionalCountries.DataSource = places
        ddlFinanceRegionalCountries.ValueMember = Globals.PropName(Of Int32)(Function() Countries(0).CountryId)
        ddlFinanceRegionalCountries.DisplayMember = Globals.PropName(Of String)(Function() Countries(0).CountryName)
        ddlFinanceRegionalCountries.SelectedValue = _OriginalFinanceRegionCountryId
        txtFinanceRegionCurrencySymbol.Text = _OriginalFinanceRegionCurrencySymbol
        txtFinanceRegionISO4217Code.Text = _OriginalFinanceRegionISO4217Code
        txtFinanceRegionTaxName.Text = _OriginalFinanceRegionTaxName

        txtFinanceRegionReceiptPrinterCode.Text = receiptCurrencyChar

    End Function

    ''' <summary>
    ''' Replaces ctx with a new tracking context and runs FetchComputers off the UI thread. It then
    ''' rebuilds the payment routing columns and rows from Computers.
    ''' </summary>
    Private Async Function PopulateFinanceComputerListView() As Task
        ctx = IXTETOR.RenvaTraConnector.ContextWithTracking()

        Await Task.Run(Sub() FetchComputers())

        Dim columnHeader1 As New ColumnHeader()

        ' This narrow, untitled first column holds only the row's image.
        columnHeader1.Text = ""
        columnHeader1.Width = 24

        Dim columnHeader2 As New ColumnHeader()
        columnHeader2.Text = "Computer Name"
        columnHeader2.Width = 170

        Dim columnHeader3 As New ColumnHeader()
        columnHeader3.Text = "Description"
        columnHeader3.Width = 169

        lvPaymentRouting.Columns.Clear()
        lvPaymentRouting.Columns.Add(columnHeader1)
        lvPaymentRouting.Columns.Add(columnHeader2)
        lvPaymentRouting.Columns.Add(columnHeader3)

        lvPaymentRouting.Items.Clear()

        For Each computer In Computers

            Dim item As New ListViewItem()

            ' The Tag keeps the computer object, so code handling a selected row can get back to
            ' it.
            item.Tag = computer

            ' A null IsTill counts as False, so it gets image 0, the same as a non-till.
            If computer.IsTill.GetValueOrDefault() = True Then
                item.ImageIndex = 1
            Else
                item.ImageIndex = 0
            End If

            item.SubItems.Add(computer.ComputerName)
            item.SubItems.Add(computer.Description)

            lvPaymentRouting.Items.Add(item)

            ' Index is only meaningful after Add. Rows 0, 2, 4 and so on get the grey background,
            ' which gives alternating bands.
            If item.Index Mod 2 = 0 Then
                item.BackColor = Color.FromArgb(0, 230, 230, 230)
            End If

        Next

    End Function
#End Region

#Region "Customers"

    Private Async Function LoadSettingsCustomersAsync() As Task

        ' Customer types come from an async method that is awaited alongside the thread-pool
        ' loaders, not wrapped in Task.Run.
        Await Task.WhenAll(New List(Of Task) From { _
            Task.Run(AddressOf LoadCustomerNumberingFormatSettings), _
            Task.Run(AddressOf LoadCustomerCodeSettings), _
            Task.Run(AddressOf LoadCustomerRegionSettings), _
            Task.Run(AddressOf LoadCustomerAddressFinderSettings), _
            LoadsettingsCustomerTypesAsync() _
        })

        txtCustomersURLPrefix.Text = _OriginalCustomerURLPrefix
        txtCustomersURLSuffix.Text = _OriginalCustomerURLSuffix
        cbEnablePostcodeLookups.Checked = _OriginalCustomerPostcodeLookupEnabled
        txtPostcodeLookupPIN.Text = _OriginalCustomerPostcodePIN

    End Function
#End Region

#Region "Purchasing"
    Private Async Function LoadsettingsPurchasing() As Task

        Try

            ' Stays False while binding and is set to True only at the end. If anything throws, it
            ' remains False.
            _InitPurchaseTypes = False

            Await Task.Run(AddressOf LoadPurchaseTypes)
            ' Awaited one after the other, so LoadPurchaseSettings always starts after
            ' LoadPurchaseTypes has finished.
            Await Task.Run(AddressOf LoadPurchaseSettings)

            ' The key column stays bound to the data but is read-only and hidden.
            Dim dgvPurchaseTypeIdColumn As New DataGridViewTextBoxColumn()
            dgvPurchaseTypeIdColumn.DataPropertyName = "PurchaseTypeId"
            dgvPurchaseTypeIdColumn.HeaderText = "PurchaseTypeId"
            dgvPurchaseTypeIdColumn.Name = "PurchaseTypeId"
            dgvPurchaseTypeIdColumn.ReadOnly = True
            dgvPurchaseTypeIdColumn.Visible = False

            Dim dgvDescriptionColumn As New DataGridViewTextBoxColumn()
            dgvDescriptionColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvDescriptionColumn.DataPropertyName = "Description"
            dgvDescriptionColumn.HeaderText = "Purchase Type Description"
            dgvDescriptionColumn.MaxInputLength = 50
            dgvDescriptionColumn.Name = "Description"

            Dim dgvPurchaseTypeCodeColumn As New DataGridViewTextBoxColumn()
            dgvPurchaseTypeCodeColumn.DataPropertyName = "PurchaseTypeCode"
            dgvPurchaseTypeCodeColumn.HeaderText = "Purchase Type Code"
            dgvPurchaseTypeCodeColumn.Name = "PurchaseTypeCode"
            dgvPurchaseTypeCodeColumn.Width = 150

            dgvPurchaseTypes.Columns.Clear()
            dgvPurchaseTypes.Columns.Add(dgvPurchaseTypeIdColumn)
            dgvPurchaseTypes.Columns.Add(dgvDescriptionColumn)
            dgvPurchaseTypes.Columns.Add(dgvPurchaseTypeCodeColumn)

            dgvPurchaseTypes.DataSource = dtPurchaseTypes
            ddlPurchasesDefaultPurchaseTypeID.DataSource = PurchaseTypes
            ddlPurchasesDefaultPurchaseTypeID.ValueMember = "PurchaseTypeId"
            ddlPurchasesDefaultPurchaseTypeID.DisplayMember = "Description"

            _OriginalPurchaseDefaultPurchaseTypeID = IXTETOR.Config.PurchasesDefaultPurchaseTypeID

            Try

                ' If the configured id, for example 7, exists among PurchaseTypes, it is selected.
                ' If it does not exist, the query yields 0.
                ddlPurchasesDefaultPurchaseTypeID.SelectedValue = (From t In PurchaseTypes Where t.PurchaseTypeId = _OriginalPurchaseDefaultPurchaseTypeID Select t.PurchaseTypeId).FirstOrDefault()
                ' The original value is overwritten with what the combo actually holds, so it
                ' matches the displayed choice.
                _OriginalPurchaseDefaultPurchaseTypeID = CInt(ddlPurchasesDefaultPurchaseTypeID.SelectedValue)

            Catch ex As Exception

                ' Falls back to the first entry. If the list is empty, this line itself throws,
                ' and the outer handler catches it.
                ddlPurchasesDefaultPurchaseTypeID.SelectedIndex = 0

            End Try

            ' The id column is hidden again after binding, in case binding the data source made it
            ' visible.
            dgvPurchaseTypes.Columns.Item("PurchaseTypeId").Visible = False
            _InitPurchaseTypes = True

        Catch ex As Exception

            ' Any failure in loading or binding ends here, leaving _InitPurchaseTypes False.
            MessageBox.Show("Could not load purchase types." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function
#End Region

End Class
