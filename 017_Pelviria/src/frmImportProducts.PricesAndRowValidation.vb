' Turns one spreadsheet row into a product import preview row. It maps the file's columns onto a
' ProductImportDataRow in mapping-precedence order, fills blanks from the importer settings and
' category defaults, and derives missing prices from cost and margin. It then matches the row to
' an existing product by SKU, checks that rows due to be added as new are complete, and writes the
' outcome into the last row of the preview grid. The form-level RowValidationResult is shared
' state: the matching and validation steps set it, and UpdatePreviewGridUnboundColumns reads it.
' ImportStatus is passed by reference between these steps and collects their messages as one
' comma-separated string.
#Region "Imports"

Option Explicit On

Imports IXTETOR.Products
Imports Pelviria.Feedback
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports IXTETOR.Products.Categories.Subcategories
Imports IXTETOR.Products.Import
Imports IXTETOR.db
Imports Pelviria.MessageBus
Imports IXTETOR.Products.Categories
Imports IXTETOR.Tax

#End Region

Partial Public Class frmImportProducts
    Inherits Form

    ''' <summary>
    ''' Fills in whichever of margin, ex-tax price and inc-tax price can be derived. Margin is a
    ''' percentage of the ex-tax selling price, and a known ex-tax price takes priority over a known
    ''' inc-tax price, which takes priority over a known margin. Only prices that are still empty
    ''' get filled. For example, cost 60 with ex-tax price 100 gives margin (100-60)/100*100 = 40,
    ''' and at a 20% tax rate an empty inc-tax price becomes 60/60*100*1.2 = 120.00. Each derived
    ''' price is rounded to 2 places with midpoints rounded away from zero, formatted, then
    ''' converted back to Decimal.
    ''' </summary>
    Private Sub CalculatePrices(ByRef CostPrice As Double, TaxRate As Double, ByRef Margin As Decimal?,
                                ByRef ExVatPrice As Decimal?, ByRef IncVatPrice As Decimal?)
        ' An ex-tax price of zero or less counts as absent, so the inc-tax price or the margin is
        ' tried next.
        If Not IsDBNull(ExVatPrice) AndAlso ExVatPrice.HasValue AndAlso ExVatPrice > 0 Then
            Margin = (ExVatPrice - CostPrice) / ExVatPrice * 100

            ' Margin must be below 100, because cost/(100 - Margin) divides by zero at 100 and
            ' gives a negative price above it.
            If Margin < 100 AndAlso Not IncVatPrice.HasValue Then
                IncVatPrice = CDec(Math.Round((CostPrice /
                                      Convert.ToDouble(100 - Margin) * 100) * (1D + TaxRate / 100),
                                     2, MidpointRounding.AwayFromZero).ToString("###,###,##0.00"))
            End If
        ElseIf Not IsDBNull(IncVatPrice) AndAlso IncVatPrice.HasValue AndAlso IncVatPrice > 0 Then
            ' Margin is taken against the price returned by IncTaxPriceLessTax, so it is measured
            ' against the ex-tax figure, as in the first branch.
            Dim PriceLessTax As Decimal = IXTETOR.Maths.IncTaxPriceLessTax(IncVatPrice, TaxRate)
            Margin = (PriceLessTax - CostPrice) / PriceLessTax * 100

            ' The inc-tax price is already known here, so only the ex-tax price is derived. The
            ' margin guard has the same division reason as above.
            If Margin < 100 AndAlso Not ExVatPrice.HasValue Then _
                ExVatPrice = CDec(Math.Round(CostPrice / Convert.ToDouble(100 - Margin) * 100,
                                             2, MidpointRounding.AwayFromZero).ToString("###,###,##0.00"))
        ElseIf Not IsDBNull(Margin) AndAlso Margin.HasValue AndAlso Margin < 100 Then
            ' With only a margin given, both prices come from cost. For example, cost 60 and
            ' margin 40 give ex-tax 60/60*100 = 100.00 and, at 20% tax, inc-tax 120.00. A margin
            ' of 100 or more leaves both prices empty.
            If Not ExVatPrice.HasValue Then ExVatPrice = CDec(Math.Round(CostPrice / Convert.ToDouble(100 - Margin) * 100, 2, MidpointRounding.AwayFromZero).ToString("###,###,##0.00"))
            If Not IncVatPrice.HasValue Then IncVatPrice = CDec(Math.Round((CostPrice / Convert.ToDouble(100 - Margin) * 100) * (1D + TaxRate / 100), 2, MidpointRounding.AwayFromZero).ToString("###,###,##0.00"))
        End If
    End Sub

    ''' <summary>
    ''' Only rows due to be added as new products are checked; update rows pass through unchanged.
    ''' The checks run in order (description, cost price, retail ex-tax price, trade ex-tax price),
    ''' and the first failure sets RowValidationResult to error, appends one message and exits, so
    ''' at most one message is added per call.
    ''' </summary>
    Private Sub DoPostRowImportValidation(ByRef dr As ProductImportDataRow, ByRef ImportStatus As String, ByVal RowAction As String)
        Try
            If RowAction = NEW_ROW_STRING Then
                If IXTETOR.Helpers.IsDBNull(dr.Description) OrElse String.IsNullOrEmpty(dr.Description) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    If String.IsNullOrEmpty(ImportStatus) Then
                        ImportStatus = "Description must be present when adding a new row"
                    Else
                        ImportStatus = ImportStatus & ", Description must be present when adding a new row"
                    End If
                    Exit Sub
                End If

                ' Cost is tested only for a missing value, so a cost of 0 passes here.
                ' ApplyDefaultValuesToRow may already have filled this from the default cost
                ' setting.
                If IXTETOR.Helpers.IsDBNull(dr.CostPrice) OrElse Not dr.CostPrice.HasValue Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    If String.IsNullOrEmpty(ImportStatus) Then
                        ImportStatus = "Cost price is zero - either import a cost price or specify a default cost price to use in the importer settings on the left"
                    Else
                        ImportStatus = ImportStatus & String.Format(", {0}", "Cost price is zero - either import a cost price or specify a default cost price to use in the importer settings on the left")
                    End If
                    Exit Sub
                End If

                If IXTETOR.Helpers.IsDBNull(dr.RetailPriceExVAT) OrElse Not dr.RetailPriceExVAT.HasValue Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    If String.IsNullOrEmpty(ImportStatus) Then
                        ImportStatus = "Could not set retail price - make sure you import a retail margin, retail Ex Tax price or retail Inc Tax price, or make sure the subcategory has a default retail margin set in Pelviria Options, or set a default retail margin in the importer settings on the left"
                    Else
                        ImportStatus = ImportStatus & String.Format(", {0}", "Could not set retail price - make sure you import a retail margin, retail Ex Tax price or retail Inc Tax price, or make sure the subcategory has a default retail margin set in Pelviria Options, or set a default retail margin in the importer settings on the left")
                    End If
                    Exit Sub
                End If

                If IXTETOR.Helpers.IsDBNull(dr.TradePriceExVAT) OrElse Not dr.TradePriceExVAT.HasValue Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    If String.IsNullOrEmpty(ImportStatus) Then
                        ImportStatus = "Could not set trade price - make sure you import a trade margin, trade Ex Tax price or trade Inc Tax price, or make sure the subcategory has a default trade margin set in Pelviria Options, or set a default trade margin in the importer settings on the left"
                    Else
                        ImportStatus = ImportStatus & String.Format(", {0}", "Could not set trade price - make sure you import a trade margin, trade Ex Tax price or trade Inc Tax price, or make sure the subcategory has a default trade margin set in Pelviria Options, or set a default trade margin in the importer settings on the left")
                    End If

                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' The row is marked as an error before rethrowing, so the form-level result still
            ' records the failure if a caller catches the exception.
            RowValidationResult = RowValidationResults.rvrDataError
            Throw New Exception("Could not validate imported row.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a flag held on the form. When the flag is set, the form is closed and True is returned
    ''' so the calling loop can stop working.
    ''' </summary>
    Private Function UserWantsToCancel() As Boolean
        If _UserWantsToCancel Then
            Close()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Imports every mapped column of file row Row into dr. The columns are imported in ascending
    ''' mapping precedence rather than in column order, which lets fields imported later depend on
    ''' fields set earlier. Each field's status message is appended to ImportStatus.
    ''' </summary>
    Private Sub ImportFileDataRowIntoPreviewDatasetRow(ByRef dr As ProductImportDataRow, ByVal Row As Integer,
                                                       ByRef ImportStatus As String)
        ' The SortedList maps a precedence key to a column index and keeps its keys sorted
        ' ascending.
        Dim MappingPrecedenceAndFieldnameDict As New SortedList
        Dim j = 0
        ' The loop bound is inclusive, so column num_cols itself is visited.
        For j = 0 To num_cols
            Dim MappingName As String = GetMappingName(j)

            If Not MappingName = String.Empty Then
                Dim MappingPrecedence As Integer = GetMappingPrecedence(MappingName)
                ' When a second column has the same mapping, it gets a key shifted by the number
                ' of columns with that mapping already stored. For example, if columns 2 and 5
                ' both map to a name with precedence 10, column 2 gets key 10 and column 5 gets 10
                ' + 1 = 11, so it imports right after column 2.
                If Not MappingPrecedenceAndFieldnameDict.Contains(MappingPrecedence) Then
                    MappingPrecedenceAndFieldnameDict.Add(MappingPrecedence, j)
                Else
                    Dim MatchCount As Integer = 0
                    Dim dctenum As IDictionaryEnumerator = MappingPrecedenceAndFieldnameDict.GetEnumerator
                    While dctenum.MoveNext

                        If GetMappingName(dctenum.Value) = GetMappingName(j) Then
                            MatchCount = MatchCount + 1
                        End If
                    End While
                    MappingPrecedenceAndFieldnameDict.Add(MappingPrecedence + MatchCount, j)
                End If
            End If
        Next
        Dim dct2enum As IDictionaryEnumerator = MappingPrecedenceAndFieldnameDict.GetEnumerator

        ' Walking the SortedList visits entries in ascending key order, which gives the precedence
        ' ordering.
        While dct2enum.MoveNext
            Dim j2 As Integer = dct2enum.Value
            Dim MappingName2 As String = GetMappingName(j2)
            If Not MappingName2 = String.Empty Then
                ' The data row is created only once a mapped column is found, so dr stays Nothing
                ' when no column is mapped.
                If dr Is Nothing Then
                    dr = dtProductsToImport.NewRow
                End If
                Dim tmpstatus As String = ImportField(MappingName2, strarray(Row, j2), dr)
                ' The first message is added without a leading separator, and later non-empty
                ' messages are joined with ", ".
                If ImportStatus = String.Empty Then
                    ImportStatus = ImportStatus & tmpstatus
                ElseIf Not tmpstatus = String.Empty Then
                    ImportStatus = ImportStatus & ", " & tmpstatus
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' The parameters are untyped. Each DBNull value is replaced with an empty string before the
    ''' values go to the product library's matcher. As used below, the result is 0 when nothing
    ''' matches, -1 for a duplicate or mismatch, and otherwise the matched product's identifier.
    ''' </summary>
    Private Function MatchingSkuCount(OurSKU, ManufacturerSKU, EAN, SupplierSKU) As Integer
        If IsDBNull(OurSKU) Then OurSKU = String.Empty
        If IsDBNull(ManufacturerSKU) Then ManufacturerSKU = String.Empty
        If IsDBNull(EAN) Then EAN = String.Empty
        If IsDBNull(SupplierSKU) Then SupplierSKU = String.Empty
        Return IXTETOR.Products.MatchingSKUCount(OurSKU, ManufacturerSKU, EAN, SupplierSKU, Nothing)
    End Function

    Private Sub GetUnmappedColumnDataFromPelviria(ByRef dr As ProductImportDataRow, ByRef ImportStatus As String,
                                                ByRef RowAction As String)
        ' Sets RowAction from the SKU match. No match marks the row as new. A result of -1 marks a
        ' data error and leaves RowAction as it was. Any other value is treated as an existing
        ' product to update.
        Dim SkuMatchCount = MatchingSkuCount(dr.OurSKU, dr.ManufacturerSKU, dr.EAN, dr.SupplierSKU)
        If SkuMatchCount = 0 Then
            RowAction = NEW_ROW_STRING
        ElseIf SkuMatchCount = -1 Then
            If ImportStatus = String.Empty Then
                ImportStatus = ImportStatus & "Duplicate SKU or SKU mismatch error."
            Else
                ImportStatus = ImportStatus & ", Duplicate SKU or SKU mismatch error."
            End If
            RowValidationResult = RowValidationResults.rvrDataError
        Else
            RowAction = UPDATE_ROW_STRING
            ' The matched value is used as the existing product's key: it loads that product's
            ' data into dr and is stored in ExistingProductSKU, which RowNeedsToBeSkipped reads
            ' later.
            Dim tmpStatus As String = GetRowDataFromPelviria(dr, SkuMatchCount)
            dr.ExistingProductSKU = SkuMatchCount
            If ImportStatus = String.Empty Then
                ImportStatus = ImportStatus & tmpStatus
            ElseIf Not tmpStatus = String.Empty Then
                ImportStatus = ImportStatus & ", " & tmpStatus
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must run after the row's validation, because it reads RowValidationResult and writes to the
    ''' last row of dgvPreviewProducts, which is assumed to be this row's entry.
    ''' </summary>
    Private Sub UpdatePreviewGridUnboundColumns(ByRef ImportStatus As String, ByVal RowAction As String)
        Select Case RowValidationResult
            Case RowValidationResults.rvrDataOk
                ' A valid row replaces any collected messages with a fixed text; warnings and
                ' errors keep their messages behind a prefix.
                ImportStatus = "Data is Valid"
            Case RowValidationResults.rvrDataWarning
                ImportStatus = "Warning: " & ImportStatus
            Case RowValidationResults.rvrDataError
                ImportStatus = "Error: " & ImportStatus
        End Select

        ' Error rows are left unticked and made read-only, so the user cannot choose to import
        ' them.
        dgvPreviewProducts.Rows(dgvPreviewProducts.Rows.Count - 1).Cells("Import").Value =
            Not (RowValidationResult = RowValidationResults.rvrDataError)
        dgvPreviewProducts.Rows(dgvPreviewProducts.Rows.Count - 1).Cells("Import").ReadOnly =
            RowValidationResult = RowValidationResults.rvrDataError
        dgvPreviewProducts.Rows(dgvPreviewProducts.Rows.Count - 1).Cells("ImportStatus").Value = ImportStatus
        If RowValidationResult = RowValidationResults.rvrDataError Then
            dgvPreviewProducts.Rows(dgvPreviewProducts.Rows.Count - 1).Cells("Action").Value = "Won't Import"
        Else
            dgvPreviewProducts.Rows(dgvPreviewProducts.Rows.Count - 1).Cells("Action").Value = RowAction
        End If
    End Sub

    ''' <summary>
    ''' Each ticked importer option acts as a filter, and the first filter that fails returns True.
    ''' Options that are not ticked are ignored.
    ''' </summary>
    Private Function RowNeedsToBeSkipped(dr As ProductImportDataRow) As Boolean
        If cbRemoveRowsWithNoCostPrice.Checked Then
            If IXTETOR.Helpers.IsDBNull(dr.CostPrice) Then Return True
            If String.IsNullOrEmpty(dr.CostPrice) Then Return True
        End If

        If cbRemoveRowsWithNoMfrSKU.Checked Then
            If IXTETOR.Helpers.IsDBNull(dr.ManufacturerSKU) Then Return True
            If String.IsNullOrEmpty(dr.ManufacturerSKU) Then Return True
        End If

        If cbRemoveRowsWithNoSupplierSKU.Checked Then
            If IXTETOR.Helpers.IsDBNull(dr.SupplierSKU) Then Return True
            If String.IsNullOrEmpty(dr.SupplierSKU) Then Return True
        End If

        ' Only rows that matched an existing product are kept. ExistingProductSKU has to be
        ' numeric and above zero, so rows that were never matched or hit the -1 duplicate result
        ' are skipped.
        If cbOnlyImportOnSKUMatch.Checked Then
            If IXTETOR.Helpers.IsDBNull(dr.ExistingProductSKU) Then Return True
            If String.IsNullOrEmpty(dr.ExistingProductSKU) Then Return True
            If IsNumeric(dr.ExistingProductSKU) Then
                If CType(dr.ExistingProductSKU, Double) <= 0 Then Return True
            Else
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fills empty fields from the importer settings and marks each filled field's source as
    ''' Roll_Spreadsheet_UI. The order matters: Category is set before Subcategory, whose choice
    ''' depends on Category and CategorySource, and Subcategory is set before the margins, which are
    ''' looked up by subcategory id.
    ''' </summary>
    Private Sub ApplyDefaultValuesToRow(ByRef dr As ProductImportDataRow)
        Try
            If IXTETOR.Helpers.IsDBNull(dr.Supplier) OrElse dr.Supplier = String.Empty Then
                dr.Supplier = ddlSupplier.Text
                dr.SupplierSource = CommonDataSources.Roll_Spreadsheet_UI
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Manufacturer) OrElse dr.Manufacturer = String.Empty Then
                dr.Manufacturer = ddlManufacturer.Text
                dr.ManufacturerSource = CommonDataSources.Roll_Spreadsheet_UI
            End If

            If IXTETOR.Helpers.IsDBNull(dr.TaxCode) OrElse dr.TaxCode = String.Empty Then
                ' With no tax code selected, DefaultCode supplies one. Otherwise the first three
                ' characters of the selection, trimmed, are used as the code, and text shorter
                ' than three characters makes Substring throw into the Catch below.
                If String.IsNullOrEmpty(ddlTax.Text) Then
                    dr.TaxCode = DefaultCode(Nothing)
                Else
                    dr.TaxCode = ddlTax.Text.Substring(0, 3).TrimEnd()
                End If


                dr.TaxCodeSource = CommonDataSources.Roll_Spreadsheet_UI
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Category) OrElse dr.Category = String.Empty Then
                dr.Category = ddlCategory.Text
                dr.CategorySource = CommonDataSources.Roll_Spreadsheet_UI
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Allocatable) Then
                dr.Allocatable = True
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Discontinued) Then
                dr.Discontinued = False
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Published) Then
                dr.Published = False
            End If

            ' A cost of zero is treated like a missing cost. It is replaced only when the default
            ' cost option is ticked, and non-numeric text in txtCostPrice makes CDec throw.
            If IsDBNull(dr.CostPrice) OrElse dr.CostPrice.HasValue = False OrElse
               dr.CostPrice = 0 Then
                If cbDefaultCostPrice.Checked Then
                    dr.CostPrice = CDec(txtCostPrice.Text)
                End If
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Condition) OrElse dr.Condition = String.Empty Then
                dr.Condition = ddlCondition.Text
                dr.ConditionSource = CommonDataSources.Roll_Spreadsheet_UI
            End If

            If IXTETOR.Helpers.IsDBNull(dr.Subcategory) OrElse dr.Subcategory = String.Empty Then
                ' The subcategory is resolved only when the category is a known one; otherwise the
                ' category name is reused as the subcategory.
                If Global.IXTETOR.Products.Categories.Exists(dr.Category, Nothing) Then
                    If IXTETOR.Helpers.IsDBNull(dr.Subcategory) OrElse dr.Subcategory = String.Empty Then
                        ' A category chosen in the UI takes the subcategory chosen in the UI. A
                        ' category from Pelviria_Import takes that category's default subcategory,
                        ' or the category name when the default id is 0. Any other source leaves
                        ' the subcategory blank.
                        If CDbl(dr.CategorySource) = CommonDataSources.Roll_Spreadsheet_UI Then
                            dr.Subcategory = ddlSubcategory.Text
                            dr.SubcategorySource = CommonDataSources.Roll_Spreadsheet_UI
                        ElseIf CDbl(dr.CategorySource) = CommonDataSources.Pelviria_Import Then
                            Dim ResultSubcatId As Integer = DefaultSubCategory(Global.IXTETOR.Products.Categories.Id(dr.Category, Nothing), Nothing)
                            If ResultSubcatId = 0 Then
                                dr.Subcategory = dr.Category
                            Else
                                dr.Subcategory = Global.IXTETOR.Products.Categories.Subcategories.Subcategory(ResultSubcatId, Nothing).Description
                            End If
                            dr.SubcategorySource = CommonDataSources.Roll_Spreadsheet_UI
                        End If
                    End If
                Else
                    dr.Subcategory = dr.Category
                    dr.SubcategorySource = CommonDataSources.Roll_Spreadsheet_UI
                End If
            End If

            ' A blank trade margin takes the subcategory's default trade margin when the category
            ' and subcategory resolve to ids above zero. Only when they do not resolve does it
            ' fall back to the importer's default margin, if ticked. For example, an unknown
            ' category gives SubcategoryId 0, so txtDefaultTradeMargin is used.
            If IXTETOR.Helpers.IsDBNull(dr.TradeMargin) OrElse dr.TradeMargin.HasValue = False OrElse
               CStr(dr.TradeMargin) = String.Empty Then
                If Not IXTETOR.Helpers.IsDBNull(dr.Subcategory) AndAlso Not String.IsNullOrEmpty(dr.Subcategory) Then
                    Dim CategoryId As Integer = 0
                    Dim SubcategoryId As Integer = 0
                    If Not String.IsNullOrEmpty(dr.Category) Then
                        CategoryId = Global.IXTETOR.Products.Categories.Id(dr.Category, Nothing)
                        ' IIf evaluates both of its arguments, so the subcategory lookup runs even
                        ' when CategoryId is 0, and its result is then discarded in favour of 0.
                        SubcategoryId = IIf(CategoryId > 0, Global.IXTETOR.Products.Categories.Subcategories.Id(dr.Subcategory, CategoryId, Nothing), 0)
                    End If

                    If SubcategoryId > 0 Then
                        Dim DefaultSubcatTradeMargin As Double = Global.IXTETOR.Products.Categories.Subcategories.DefaultTradeMargin(SubcategoryId, Nothing)
                        dr.TradeMargin = New Decimal(DefaultSubcatTradeMargin)
                        dr.TradeMarginSource = CommonDataSources.Roll_Spreadsheet_UI
                    Else
                        If cbDefaultTradeMargin.Checked = True Then
                            dr.TradeMargin = CDec(txtDefaultTradeMargin.Text)
                            dr.TradeMarginSource = CommonDataSources.Roll_Spreadsheet_UI
                        End If
                    End If
                End If
            End If

            ' Follows the same rules as the trade margin above, using the subcategory's default
            ' retail margin and the importer's default retail margin.
            If IXTETOR.Helpers.IsDBNull(dr.RetailMargin) OrElse dr.RetailMargin.HasValue = False OrElse
               CStr(dr.RetailMargin) = String.Empty Then
                If Not IXTETOR.Helpers.IsDBNull(dr.Subcategory) AndAlso Not String.IsNullOrEmpty(dr.Subcategory) Then
                    Dim CategoryId As Integer = 0
                    Dim SubcategoryId As Integer = 0
                    If Not String.IsNullOrEmpty(dr.Category) Then
                        CategoryId = Global.IXTETOR.Products.Categories.Id(dr.Category, Nothing)
                        SubcategoryId = IIf(CategoryId > 0, Global.IXTETOR.Products.Categories.Subcategories.Id(dr.Subcategory, CategoryId, Nothing), 0)
                    End If

                    If SubcategoryId > 0 Then
                        Dim DefaultSubcatRetailMargin As Double = Global.IXTETOR.Products.Categories.Subcategories.DefaultRetailMargin(SubcategoryId, Nothing)
                        dr.RetailMargin = New Decimal(DefaultSubcatRetailMargin)
                        dr.RetailMarginSource = CommonDataSources.Roll_Spreadsheet_UI
                    Else
                        If cbDefaultRetailMargin.Checked = True Then
                            dr.RetailMargin = CDec(txtDefaultRetailMargin.Text)
                            dr.RetailMarginSource = CommonDataSources.Roll_Spreadsheet_UI
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure, including bad numeric text in the default fields, is wrapped with a
            ' message naming this step.
            Throw New Exception("Could not apply default values to preview row.", ex)
        End Try
    End Sub

End Class
