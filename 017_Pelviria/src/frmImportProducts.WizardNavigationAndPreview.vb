' Runs a product import wizard that moves through four steps: browse for a file, map columns,
' preview rows, then process the import and show the result. WizardState records the current step.
' btnNext_Click and btnBack_Click branch on it to validate the step and to show the right panel.
' Entering the preview step rebuilds dtProductsToImport and fills it from the source file, one row
' at a time, through a chain of helpers; rows appear in the grid because it is bound to that
' table. The checked grid and the auto-create options then go to a modal progress form, and its
' DialogResult decides whether the success panel, the failure panel or the preview is shown next.
Imports IXTETOR.Products.Import
Imports IXTETOR.Products
Imports IXTETOR.db
Imports IXTETOR.Products.Import.ProductImportDataTable
Imports Pelviria.Pro.WPF.ViewModels.Importer.Products

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the saved importer settings into ddlImportSettings and puts an extra entry with id 0
    ''' and an empty description at index 0, so the list always has a first item and asc(0) in the
    ''' PropName lambdas always exists; the display and value member names come from those property
    ''' expressions rather than from literal strings; if loading fails, a message is shown and the
    ''' combo stays unbound.
    ''' </summary>
    Private Sub PopulateSettingsDDL()
        Try
            Dim asc = Importer.ListSettings()
            Dim emptysetting As ProductImporterSetting = ProductImporterSetting.CreateProductImporterSetting(0, "")
            asc.Insert(0, emptysetting)

            ddlImportSettings.DataSource = asc
            ddlImportSettings.DisplayMember = PropName(Function() asc(0).Description)
            ddlImportSettings.ValueMember = PropName(Function() asc(0).ProductImporterSettingsId)

        Catch ex As Exception
            MessageBox.Show("Could not load list of saved import settings" & vbNewLine & vbNewLine & ex.Message, "Load Settings Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the location list in Locations and binds ddlLocation only when the list has at least
    ''' one item, so Locations(0) in the PropName lambdas always refers to a real element; with an
    ''' empty list the combo is left unbound.
    ''' </summary>
    Private Sub PopulateLocationsDDL()
        Try
            Locations = IXTETOR.Products.Locations.List()
            If Locations.Count > 0 Then
                ddlLocation.DataSource = Locations
                ddlLocation.ValueMember = PropName(Function() Locations(0).LocationId)
                ddlLocation.DisplayMember = PropName(Function() Locations(0).Description)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load list of suppliers" & vbNewLine & vbNewLine & ex.Message, "Load Suppliers Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Back moves one step and works only from the map and preview steps; in any other state the
    ''' click does nothing, and when the wizard returns to browse, Back is disabled because there is
    ''' no earlier step.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Select Case WizardState
            Case WizardStates.wsMap
                pnBrowseForFile.BringToFront()
                btnBack.Enabled = False
                WizardState = WizardStates.wsBrowse
            ' Leaving the preview restores the Next caption and hides the controls that only the
            ' preview uses; the preview table is rebuilt from scratch the next time the preview is
            ' entered.
            Case WizardStates.wsPreviewing
                pnMapColumns.BringToFront()
                WizardState = WizardStates.wsMap
                btnNext.Text = "&Next >>"
                cbSelectAll.Visible = False
                lblPreviewProgress.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Each branch validates the current step before it calls the Bring...ToFront helper that
    ''' changes WizardState; an Exit Sub on a validation failure leaves the state unchanged, and
    ''' Finally still restores the cursor.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Try
            Cursor = Cursors.WaitCursor
            Select Case WizardState
                Case WizardStates.wsBrowse
                    BringMapColumnsToFront()
                Case WizardStates.wsMap
                    ' Every Pelviria column may be the target of only one source column, except
                    ' Description and Notes, which may receive several; sl holds the names seen so
                    ' far, and unmapped entries with empty names are ignored.
                    Dim anyAdded = False
                    Dim sl As New SortedList ' Pelviria column names
                    Dim stopImport = False
                    Dim mapStopError = String.Empty
                    For Each importMap In ImportMapping
                        If importMap.PelviriaColumnName <> String.Empty Then
                            anyAdded = True
                            If (importMap.PelviriaColumnName <> "Description") And (importMap.PelviriaColumnName <> "Notes") Then
                                ' Example: if two source columns both map to "EAN", the second
                                ' finds the key already in sl, sets stopImport and stops the loop,
                                ' and the message names EAN; two mappings to "Notes" pass, because
                                ' that name is never added to sl.
                                If sl.ContainsKey(importMap.PelviriaColumnName) = False Then
                                    sl.Add(importMap.PelviriaColumnName, importMap.PelviriaColumnName)
                                Else
                                    stopImport = True
                                    mapStopError = importMap.PelviriaColumnName
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If stopImport Then
                        MessageBox.Show("The column " & mapStopError & " has been mapped twice." & vbNewLine & vbNewLine & _
                                      "Multiple mappings are only allowed for the description and/or notes columns.", _
                                      "Duplicate Mapping Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    ' This check runs only after the duplicate check, and it fails only when every
                    ' mapping entry has an empty Pelviria column name.
                    If Not anyAdded Then
                        MessageBox.Show("No columns have been mapped for import. Please select at least one column to import.", _
                                           "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    BringPreviewToFront()
                Case WizardStates.wsPreviewing
                    Dim anyToImport As Boolean = False
                    ' At least one grid row must have its Import cell ticked before the import can
                    ' start.
                    For Each row As DataGridViewRow In dgvPreviewProducts.Rows
                        If row.Cells("Import").Value = True Then
                            anyToImport = True
                        End If
                    Next

                    If anyToImport = False Then
                        MessageBox.Show("No rows have been selected for import. Please select at least one row to import.", _
                                           "Nothing Selected for Import", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    BringProcessingToFront()
                ' The processing step is reached only after the progress form closes; Next then
                ' reads Finish and closes the wizard.
                Case WizardStates.wsProcessing
                    Close()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hands the live preview grid and the auto-create and overwrite-stock choices to the progress
    ''' form, then reads its modal result to choose the outcome.
    ''' </summary>
    Private Sub BringProcessingToFront()
        Try
            Dim ipFrm As New frmImportProductsProgress
            ipFrm.ImportDataGridView = dgvPreviewProducts

            ' new functionality - 3.6
            ipFrm.OverwriteStockLevels = cbOverwriteStock.Checked
            ipFrm.AutoCreateSuppliers = cbAutoImportSupplier.Checked
            ipFrm.AutoCreateCategories = cbAutoImportCategory.Checked
            ipFrm.AutoCreateSubCategories = cbAutoImportSubCategory.Checked
            ipFrm.AutoCreateManufacturers = cbAutoImportManufacturer.Checked
            ipFrm.AutoCreateLocations = cbAutoImportLocation.Checked

            ' ShowDialog replaces this initial value; the form is disposed explicitly because a
            ' form shown with ShowDialog is not disposed when it closes.
            Dim ret As DialogResult = DialogResult.Abort
            ret = ipFrm.ShowDialog()
            ipFrm.Dispose()

            ' Cancel returns to the preview and leaves its buttons unchanged; Abort, OK, any other
            ' result and any exception all fall through to the done-panel setup below, and after
            ' an exception neither tlpFail nor tlpSuccess is made visible here.
            Select Case ret
                Case Windows.Forms.DialogResult.Abort
                    tlpFail.Visible = True
                    txtDoneFailed.Text = "Could not import products."
                    tlpFail.Dock = DockStyle.Fill
                Case Windows.Forms.DialogResult.OK
                    tlpSuccess.Visible = True
                    tlpSuccess.Dock = DockStyle.Fill
                Case Windows.Forms.DialogResult.Cancel
                    pnPreviewing.BringToFront()
                    WizardState = WizardStates.wsPreviewing
                    Exit Sub
            End Select

        Catch ex As Exception
            MessageBox.Show("Could not import products." & vbNewLine & vbNewLine & ex.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The finished state leaves only Next (now Finish) enabled, so the wizard cannot go back
        ' or change settings after an import; DoEvents lets the done panel repaint at once.
        Me.pnDone.BringToFront()
        btnBack.Enabled = False
        btnNext.Text = "&Finish"
        btnNext.Enabled = True
        WizardState = WizardStates.wsProcessing
        cbSelectAll.Visible = False
        lblPreviewProgress.Visible = False
        btnDelete.Enabled = False
        btnSave.Enabled = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Next is disabled while PreviewImportData runs, because that method pumps messages with
    ''' DoEvents and a second click could otherwise re-enter the wizard; Next is enabled again
    ''' afterwards, even if the preview was cancelled or failed.
    ''' </summary>
    Private Sub BringPreviewToFront()
        Me.pnPreviewing.BringToFront()
        btnBack.Enabled = True
        btnNext.Text = "&Import!"
        btnNext.Enabled = False
        cbSelectAll.Visible = True
        lblPreviewProgress.Visible = True
        WizardState = WizardStates.wsPreviewing
        ' BindControls inside PreviewImportData creates a new table again, so the table actually
        ' shown is the one made there.
        dtProductsToImport = New IXTETOR.Products.Import.ProductImportDataTable
        PreviewImportData()
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Creates a fresh ProductImportDataTable and binds it to the grid with AutoGenerateColumns
    ''' off. Each designer column from index 4 onwards is then tied by position to a table column
    ''' name, so these indexes must follow the designer column order; columns 0 to 3 get no
    ''' DataPropertyName here, and most values are paired with a matching ...Source column.
    ''' </summary>
    Private Sub BindControls()
        dtProductsToImport = New IXTETOR.Products.Import.ProductImportDataTable
        dgvPreviewProducts.AutoGenerateColumns = False
        dgvPreviewProducts.DataSource = dtProductsToImport

        Dim drGrid As ProductImportDataRow = dtProductsToImport.NewRow()

        ' the following code is NOT dumb - the datasource needs to be bind on load
        dgvPreviewProducts.Columns(4).DataPropertyName = "Description"
        dgvPreviewProducts.Columns(5).DataPropertyName = "CostPrice"
        dgvPreviewProducts.Columns(6).DataPropertyName = "StockLevel"
        dgvPreviewProducts.Columns(7).DataPropertyName = "Category"
        dgvPreviewProducts.Columns(8).DataPropertyName = "Subcategory"
        dgvPreviewProducts.Columns(9).DataPropertyName = "OurSKU"
        dgvPreviewProducts.Columns(10).DataPropertyName = "EAN"
        dgvPreviewProducts.Columns(11).DataPropertyName = "Manufacturer"
        dgvPreviewProducts.Columns(12).DataPropertyName = "ManufacturerSKU"
        dgvPreviewProducts.Columns(13).DataPropertyName = "Supplier"
        dgvPreviewProducts.Columns(14).DataPropertyName = "SupplierSKU"
        dgvPreviewProducts.Columns(15).DataPropertyName = "RetailMargin"
        dgvPreviewProducts.Columns(16).DataPropertyName = "TradeMargin"
        dgvPreviewProducts.Columns(17).DataPropertyName = "TaxCode"
        dgvPreviewProducts.Columns(18).DataPropertyName = "Notes"
        dgvPreviewProducts.Columns(19).DataPropertyName = "ImportedProductId"
        dgvPreviewProducts.Columns(20).DataPropertyName = "DescriptionSource"
        dgvPreviewProducts.Columns(21).DataPropertyName = "CostPriceSource"
        dgvPreviewProducts.Columns(22).DataPropertyName = "CategorySource"
        dgvPreviewProducts.Columns(23).DataPropertyName = "SubcategorySource"
        dgvPreviewProducts.Columns(24).DataPropertyName = "OurSKUSource"
        dgvPreviewProducts.Columns(25).DataPropertyName = "EANSource"
        dgvPreviewProducts.Columns(26).DataPropertyName = "ManufacturerSource"
        dgvPreviewProducts.Columns(27).DataPropertyName = "ManufacturerSKUSource"
        dgvPreviewProducts.Columns(28).DataPropertyName = "SupplierSource"
        dgvPreviewProducts.Columns(29).DataPropertyName = "SupplierSKUSource"
        dgvPreviewProducts.Columns(30).DataPropertyName = "RetailMarginSource"
        dgvPreviewProducts.Columns(31).DataPropertyName = "TradeMarginSource"
        dgvPreviewProducts.Columns(32).DataPropertyName = "TaxCodeSource"
        dgvPreviewProducts.Columns(33).DataPropertyName = "StockLevelSource"
        dgvPreviewProducts.Columns(34).DataPropertyName = "NotesSource"

        dgvPreviewProducts.Columns(35).DataPropertyName = "Discontinued"
        dgvPreviewProducts.Columns(36).DataPropertyName = "DiscontinuedSource"
        dgvPreviewProducts.Columns(37).DataPropertyName = "MinStockLevel"
        dgvPreviewProducts.Columns(38).DataPropertyName = "MinStockLevelSource"
        dgvPreviewProducts.Columns(39).DataPropertyName = "ReorderAmount"
        dgvPreviewProducts.Columns(40).DataPropertyName = "ReorderAmountSource"
        dgvPreviewProducts.Columns(41).DataPropertyName = "ReorderWhenLow"
        dgvPreviewProducts.Columns(42).DataPropertyName = "ReorderWhenLowSource"
        dgvPreviewProducts.Columns(43).DataPropertyName = "Published"
        dgvPreviewProducts.Columns(44).DataPropertyName = "PublishedSource"
        dgvPreviewProducts.Columns(45).DataPropertyName = "Allocatable"
        dgvPreviewProducts.Columns(46).DataPropertyName = "AllocatableSource"
        dgvPreviewProducts.Columns(47).DataPropertyName = "Location"
        dgvPreviewProducts.Columns(48).DataPropertyName = "LocationSource"
        dgvPreviewProducts.Columns(49).DataPropertyName = "Weight"
        dgvPreviewProducts.Columns(50).DataPropertyName = "WeightSource"
        dgvPreviewProducts.Columns(51).DataPropertyName = "LoyaltyPoints"
        dgvPreviewProducts.Columns(52).DataPropertyName = "LoyaltyPointsSource"

        dgvPreviewProducts.Columns(53).DataPropertyName = "DiscontinueWhenOut"
        dgvPreviewProducts.Columns(54).DataPropertyName = "DiscontinueWhenOutSource"

        dgvPreviewProducts.Columns(55).DataPropertyName = "RetailPriceIncVATSource"
        dgvPreviewProducts.Columns(56).DataPropertyName = "TradePriceIncVATSource"
        dgvPreviewProducts.Columns(57).DataPropertyName = "RetailPriceExVATSource"
        dgvPreviewProducts.Columns(58).DataPropertyName = "TradePriceExVATSource"

        dgvPreviewProducts.Columns(59).DataPropertyName = "TradePriceExVAT"
        dgvPreviewProducts.Columns(60).DataPropertyName = "TradePriceIncVAT"
        dgvPreviewProducts.Columns(61).DataPropertyName = "RetailPriceExVAT"
        dgvPreviewProducts.Columns(62).DataPropertyName = "RetailPriceIncVAT"

        ' issue 4474
        dgvPreviewProducts.Columns(63).DataPropertyName = "Condition"
        dgvPreviewProducts.Columns(64).DataPropertyName = "ConditionSource"
        dgvPreviewProducts.Columns(65).DataPropertyName = "ConditionNotes"
        dgvPreviewProducts.Columns(66).DataPropertyName = "ConditionNotesSource"

        ' issue 4675
        dgvPreviewProducts.Columns(67).DataPropertyName = "Tags"
        dgvPreviewProducts.Columns(68).DataPropertyName = "TagsSource"
    End Sub

    ''' <summary>
    ''' Rebuilds the view model and the tax-rate cache, rebinds the grid, then reads source rows 1
    ''' to num_rows - 1; row 0 is never read here. RowValidationResult is shared with the helpers:
    ''' it is reset for each row and may be set to rvrDataError during the import, which then skips
    ''' the lookup of unmapped data and the price calculation. Example: with num_rows = 101, rows 1
    ''' to 100 are read and the label updates at rows 25, 50, 75 and 100, for example "Processing
    ''' row 25 of 100".
    ''' </summary>
    Private Sub PreviewImportData()
        Me.Cursor = Cursors.WaitCursor
        Try
            ImporterViewModel = New ProductImporterViewModel
            '' Database changes needs to have load of tax codes changed too - use case - multiple apps open with this module open
            ImporterViewModel.TaxDataCache.LoadTaxRatesCache()
            BindControls()
            InvalidRows = New List(Of ProductImportRow)
            For rowNum As Int32 = 1 To num_rows - 1
                Dim dr As ProductImportDataRow = Nothing
                Dim CheckStock = String.Empty
                Dim ReorderPoint = String.Empty
                RowValidationResult = RowValidationResults.rvrUnknown

                ' A cancel stops the loop part-way; rows already added stay in the grid, the
                ' "Displaying" label text is not set, and Finally still restores the cursor.
                If UserWantsToCancel() Then
                    Exit Sub
                End If
                If rowNum Mod 25 = 0 Then           ' only refresh the row count every 25th iteration
                    lblPreviewProgress.Text = "Processing row " & rowNum & " of " & num_rows - 1
                    Application.DoEvents()
                End If

                ' Import the data from the file into the preview datatable
                ImportFileDataRowIntoPreviewDatasetRow(dr, rowNum, CheckStock)

                ' When the import helper leaves dr as Nothing, the source row produces no preview
                ' row at all.
                If dr IsNot Nothing Then
                    If RowValidationResult <> RowValidationResults.rvrDataError Then       ' if we have had a data validation error, don't bother trying to pick up any of the
                        GetUnmappedColumnDataFromPelviria(dr, CheckStock, ReorderPoint)     ' other data in the system, as we don't know that any of the data is valid
                    End If

                    ' Does this row need skipping, we do this AFTER the mapped and unmapped data
                    ' comes in
                    If RowNeedsToBeSkipped(dr) = False Then

                        ' Since we still need this row, we add to datatable
                        dtProductsToImport.Rows.Add(dr)

                        ' Apply default values (Ourselves)
                        ApplyDefaultValuesToRow(dr)

                        If RowValidationResult <> RowValidationResults.rvrDataError Then       ' we are happy with the validity of the rest of the data
                            ApplyCalculatedPrices(dr)
                        End If

                        ' as we are about to bind to the grid, update recaulated dataset columns and perform final data validation
                        DoPostRowImportValidation(dr, CheckStock, ReorderPoint)   ' this function also deals with data errors

                        ' As the grid is bound to a datasource, rows are added automatically to the grid
                        UpdatePreviewGridUnboundColumns(CheckStock, ReorderPoint)  ' stock level

                    End If
                End If
            Next

            ' The count is taken from the grid, which fills through its binding to
            ' dtProductsToImport as rows are added.
            lblPreviewProgress.Text = "Displaying " & dgvPreviewProducts.Rows.Count & " rows. "

        Catch ex As Exception
            ' Any exception ends the preview, and the rows added before it remain in the grid.
            PelviriaDlg.Show("Could not preview imported data." & vbNewLine & vbNewLine & _
                           IXTETOR.Exceptions.ToString(ex), _
                           "Data Preview Error", MessageBoxButtons.OK, MessageBoxIcon.Error, "Importer Preview Exception", False, True)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End Try
    End Sub


    ''' <summary>
    ''' Fills in the retail and trade margins and prices only when the row has a cost price. A
    ''' missing tax code is first replaced by the cache default, so the rate lookup has a code to
    ''' work with.
    ''' </summary>
    Private Sub ApplyCalculatedPrices(ByRef dr As ProductImportDataRow)
        ' do not apply any calculations unless we have  cost price
        If IsDBNull(dr.CostPrice) Then
            Exit Sub
        End If

        If dr.CostPrice.HasValue Then
            If IsDBNull(dr.TaxCode) OrElse dr.TaxCode Is Nothing Then
                dr.TaxCode = ImporterViewModel.TaxDataCache.DefaultTaxCode
            End If

            Dim taxRate As Double = ImporterViewModel.TaxDataCache.TaxRateBy(dr.TaxCode)

            ' CalculatePrices receives the cost price, the tax rate and the retail margin, ex-VAT
            ' price and inc-VAT price; the values held in rm, tm and pm after the call are written
            ' back to the row.
            Dim rm As Nullable(Of Decimal) = dr.RetailMargin
            Dim tm As Nullable(Of Decimal) = dr.RetailPriceExVAT
            Dim pm As Nullable(Of Decimal) = dr.RetailPriceIncVAT

            CalculatePrices(dr.CostPrice, taxRate, rm, tm, pm)
            ' When a value is Nothing after the calculation, DBNull.Value is stored in the row
            ' column instead.
            dr.Item("RetailMargin") = IIf(rm Is Nothing, DBNull.Value, rm)
            dr.Item("RetailPriceExVAT") = IIf(tm Is Nothing, DBNull.Value, tm)
            dr.Item("RetailPriceIncVAT") = IIf(pm Is Nothing, DBNull.Value, pm)

            ' The same three variables are reused for the trade triple, so they are reloaded from
            ' the row before the second call and the retail results do not carry over.
            rm = dr.TradeMargin
            tm = dr.TradePriceExVAT
            pm = dr.TradePriceIncVAT

            CalculatePrices(dr.CostPrice, taxRate, rm, tm, pm)
            dr.Item("TradeMargin") = IIf(rm Is Nothing, DBNull.Value, rm)
            dr.Item("TradePriceExVAT") = IIf(tm Is Nothing, DBNull.Value, tm)
            dr.Item("TradePriceIncVAT") = IIf(pm Is Nothing, DBNull.Value, pm)
        End If
    End Sub

End Class
