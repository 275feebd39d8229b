' Prepares the product import form by restoring the last chosen import file, picking a field
' delimiter from its extension, and filling the lookup drop-downs that supply default product
' values. Browsing for a file and loading the form share the same extension rule and the saved
' most-recently-used path. Each Populate routine fetches a list, binds it with an id and a
' description member, and shows failures in a message box so the load carries on, except
' connectivity errors from the manufacturer list. RowValidationResult keeps the worst outcome
' recorded for a row until it is reset.
Imports System.IO

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Severity only rises: a value is stored only if it ranks above the current one in the enum's
    ''' ordering. So after Warning, setting DataOk leaves Warning, while setting Error gives Error.
    ''' Assigning rvrUnknown is the only way to lower it again.
    ''' </summary>
    Private Property RowValidationResult As RowValidationResults
        Set(ByVal value As RowValidationResults)
            If value = RowValidationResults.rvrUnknown Then _RowValidationResult = value
            If value = RowValidationResults.rvrDataOk And _RowValidationResult < RowValidationResults.rvrDataOk Then _RowValidationResult = RowValidationResults.rvrDataOk
            If value = RowValidationResults.rvrDataWarning And _RowValidationResult < RowValidationResults.rvrDataWarning Then _RowValidationResult = RowValidationResults.rvrDataWarning
            If value = RowValidationResults.rvrDataError And _RowValidationResult < RowValidationResults.rvrDataError Then _RowValidationResult = RowValidationResults.rvrDataError
        End Set
        Get
            Return _RowValidationResult
        End Get
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If Me.OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
            Me.txtFilePath.Text = OpenFileDialog1.FileName
            ' The extension test ignores case, so data.csv and DATA.CSV both give a comma. Any
            ' other extension leaves _Delimiter as it was.
            If Path.GetExtension(Me.txtFilePath.Text).ToUpper = ".CSV" Then _Delimiter = ","
            If Path.GetExtension(Me.txtFilePath.Text).ToUpper = ".TAB" Then _Delimiter = vbTab
            btnNext.Enabled = True

            ' Saved at once so the next form load can restore this path.
            My.Settings.ProductImportFilenameMRU = txtFilePath.Text
            My.Settings.Save()
        End If
    End Sub

    Private Sub frmImportCustomers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFilePath.Text = My.Settings.ProductImportFilenameMRU
        ' A non-empty saved path alone enables Next, using the same extension rule as browsing.
        If Me.txtFilePath.Text <> String.Empty Then
            If Path.GetExtension(Me.txtFilePath.Text).ToUpper = ".CSV" Then _Delimiter = ","
            If Path.GetExtension(Me.txtFilePath.Text).ToUpper = ".TAB" Then _Delimiter = vbTab
            btnNext.Enabled = True
        End If

        pnBrowseForFile.Dock = DockStyle.Fill
        pnMapColumns.Dock = DockStyle.Fill

        ' Both panels fill the form and overlap, so bringing the browse panel to the front shows
        ' the file step first.
        pnBrowseForFile.BringToFront()
        PopulateSettingsDDL()
        PopulateSuppliersDDL()
        PopulateManufacturersDDL()
        PopulateTaxDDL()
        ' Categories must load before subcategories, because the subcategory list is fetched for
        ' whatever ddlCategory has selected.
        PopulateCategoriesDDL()
        PopulateSubcategoriesDDL()
        PopulateLocationsDDL()
        PopulateConditionsDDL()

        dtProductsToImport = New IXTETOR.Products.Import.ProductImportDataTable

        ' Set only after every list is bound and the import table exists.
        _Initialised = True
    End Sub

    Private Sub PopulateConditionsDDL()
        Try
            Conditions = IXTETOR.Products.Conditions.List(Nothing)
            If Conditions.Count > 0 Then
                Me.ddlCondition.DataSource = Conditions
                Me.ddlCondition.ValueMember = PropName(Function() Conditions(0).Id)
                Me.ddlCondition.DisplayMember = PropName(Function() Conditions(0).Description)
            End If
            ' This runs outside the count check, so the default condition is requested even when
            ' the list is empty.
            ddlCondition.SelectedValue = IXTETOR.Products.Conditions.DefaultId(Nothing)
        Catch ex As Exception
            MessageBox.Show("Could not load list of conditions" & vbNewLine & vbNewLine & ex.Message, "Load Conditions Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub PopulateSuppliersDDL()
        Try
            Suppliers = IXTETOR.Suppliers.List("", Nothing)
            If Suppliers.Count > 0 Then
                Me.ddlSupplier.DataSource = Suppliers
                Me.ddlSupplier.ValueMember = PropName(Function() Suppliers(0).SupplierId)
                Me.ddlSupplier.DisplayMember = PropName(Function() Suppliers(0).Name)
            End If
            Me.ddlSupplier.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show("Could not load list of suppliers" & vbNewLine & vbNewLine & ex.Message, "Load Suppliers Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub PopulateManufacturersDDL()
        Try
            Manufacturers = IXTETOR.Manufacturers.List(Nothing)
            ' Binding only when entries exist leaves the drop-down untouched for an empty result.
            If Manufacturers.Count > 0 Then
                Me.ddlManufacturer.DataSource = Manufacturers
                Me.ddlManufacturer.ValueMember = PropName(Function() Manufacturers(0).ManufacturerId)
                Me.ddlManufacturer.DisplayMember = PropName(Function() Manufacturers(0).Name)
            End If
        Catch ex As Exception
            ' Connectivity failures are rethrown instead of shown, so they leave this method and
            ' the form's Load handler.
            If TypeOf (ex) Is IXTETOR.Exceptions.IXTETORConnectivityException Then Throw ex
            MessageBox.Show("Could not load list of manufacturers" & vbNewLine & vbNewLine & ex.Message, "Load Manufacturers Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub PopulateTaxDDL()
        Try
            TaxCodes = IXTETOR.Tax.FormattedList(Nothing)
            ddlTax.DataSource = TaxCodes
            ddlTax.ValueMember = PropName(Function() TaxCodes(0).TaxId)
            ddlTax.DisplayMember = PropName(Function() TaxCodes(0).FormattedDescription)
            ' This preselects the default tax code returned by IXTETOR.Tax.Default.
            ddlTax.SelectedValue = IXTETOR.Tax.Default(Nothing)
        Catch ex As Exception
            MessageBox.Show("Could not load list of manufacturers" & vbNewLine & vbNewLine & ex.Message, "Load Manufacturers Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub PopulateCategoriesDDL()
        Try
            Categories = IXTETOR.Products.Categories.List(False, Nothing)
            If Categories.Count > 0 Then
                ddlCategory.DataSource = Categories
                ddlCategory.ValueMember = PropName(Function() Categories(0).CategoryId)
                ddlCategory.DisplayMember = PropName(Function() Categories(0).Description)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load list of categories" & vbNewLine & vbNewLine & ex.Message, "Load Categories Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub PopulateSubcategoriesDDL()
        Try
            ' Filtered by ddlCategory's current selection, which at load time is the first bound
            ' category, since binding a data source selects its first item.
            Subcategories = IXTETOR.Products.Categories.Subcategories.List(ddlCategory.SelectedValue)
            If Subcategories.Count > 0 Then
                ddlSubcategory.DataSource = Subcategories
                ddlSubcategory.ValueMember = PropName(Function() Subcategories(0).SubCategoryId)
                ddlSubcategory.DisplayMember = PropName(Function() Subcategories(0).Description)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load list of subcategories" & vbNewLine & vbNewLine & ex.Message, "Load Subcategories Error", System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Sub

End Class
