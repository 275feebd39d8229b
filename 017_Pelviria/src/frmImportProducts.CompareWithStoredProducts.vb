' Merges one imported product row with the product already stored under its SKU, and also maps a
' column name to a grid column index. GetRowDataFromPelviria fetches the stored product once and
' turns its id fields into display names. It passes each imported/stored pair through
' CheckImportedData, whose three-way result decides whether the stored value is copied into the
' row, a mismatch is reported, or the import is left alone. Warnings build up in a local string
' and in the form's RowValidationResult field. ColumnIndexByName separately finds a column's index
' in dgvPreviewProducts.
Imports System.ComponentModel
Imports Pelviria.Tools

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Compares one imported row with the stored product for the given SKU. When a field is blank
    ''' in the import but has a stored value, the stored value fills it and the field's source is
    ''' set to vsPelviria. Case-insensitive mismatches add a message to the returned text and set
    ''' RowValidationResult to rvrDataWarning. An empty return means no differences were found. dr
    ''' is late bound: dr("Name") reads a column by name and dr.Name sets the matching property.
    ''' </summary>
    Private Function GetRowDataFromPelviria(ByRef dr As Object, SKU As Integer) As String

        ' Messages are appended with no separator, so two mismatches read as one run-on string,
        ' e.g. "...stored in Pelviria.Imported OurSKU different...".
        Dim ErrorList As String = String.Empty

        ' Any exception below ends processing of the remaining fields, including one from a lookup
        ' not wrapped in its own Try. The catch returns its message followed by the warnings
        ' gathered so far, and values already copied into dr stay in place.
        Try

            ''
            ''Search for matching data in Pelviria.
            ''
            Dim Product As IXTETOR.db.Product = IXTETOR.Products.Product(SKU)

            ''Check for things like missing values on both sides.
            ''Job 4829 - Importing Inventory columns not populating existing product data. If column is blank, need to check against Pelviria data.
            Select Case CheckImportedData(dr("Description"), Product.Description)
                ' Every field below follows this pattern. A blank import takes the stored value
                ' and its ...Source flag. When both sides are present they are compared after
                ' ToUpper only. An import with no stored value is kept without comment. Example:
                ' imported "red mug" against stored "Red Mug" raises no warning.
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Description = Product.Description
                    dr.DescriptionSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    ' This branch is reached only when CheckImportedData found both sides
                    ' non-empty, so neither ToUpper call here runs on Nothing.
                    If Not dr.Description.ToUpper = Product.Description.ToUpper Then
                        ErrorList &= "Imported description different to description stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            ' Stock codes are compared as text ignoring case only, so "ab-12" matches "AB-12" but
            ' "AB12" does not.
            Select Case CheckImportedData(dr("OurSKU"), Product.OurStockCode)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.OurSKU = Product.OurStockCode
                    dr.OurSKUSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.OurSKU.ToUpper = Product.OurStockCode.ToUpper Then
                        ErrorList &= "Imported OurSKU different to OurSKU stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ProductCategoryName As String = String.Empty

            ' The category is held as an id, so it is turned into a name before comparing. Without
            ' an id the name stays empty and counts as no stored value.
            If Product.CategoryId.HasValue Then ProductCategoryName = IXTETOR.Products.Categories.Name(Product.CategoryId)

            Select Case CheckImportedData(dr("Category"), ProductCategoryName)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Category = ProductCategoryName
                    dr.CategorySource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Category.ToUpper = ProductCategoryName.ToUpper Then
                        ErrorList &= "Imported category different to category stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            ' The variable is reused for the subcategory and must be cleared. Otherwise a product
            ' with a category but no subcategory would compare the imported subcategory against
            ' the category name.
            ProductCategoryName = String.Empty

            If Product.SubcategoryId.HasValue Then ProductCategoryName = IXTETOR.Products.Categories.Subcategories.Name(Product.SubcategoryId)

            Select Case CheckImportedData(dr("Subcategory"), ProductCategoryName)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Subcategory = ProductCategoryName
                    dr.SubcategorySource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Subcategory.ToUpper = ProductCategoryName.ToUpper Then
                        ErrorList &= "Imported subcategory different to subcategory stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ManufacturerName As String = String.Empty

            ' The manufacturer name follows the same id-to-name rule as the category; an exception
            ' from this lookup skips every later field through the outer catch.
            If Product.ManufacturerId.HasValue Then ManufacturerName = IXTETOR.Manufacturers.Name(Product.ManufacturerId)

            Select Case CheckImportedData(dr("Manufacturer"), ManufacturerName)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Manufacturer = ManufacturerName
                    dr.ManufacturerSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Manufacturer.ToUpper = ManufacturerName.ToUpper Then
                        ErrorList &= "Imported manufacturer different to manufacturer stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select



            ' The stored manufacturer code is used as it stands, with no id lookup, unlike the
            ' manufacturer name above.
            Select Case CheckImportedData(dr("ManufacturerSKU"), Product.ManufacturerStockCode)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.ManufacturerSKU = Product.ManufacturerStockCode
                    dr.ManufacturerSKUSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.ManufacturerSKU.ToUpper = Product.ManufacturerStockCode.ToUpper Then
                        ErrorList &= "Imported Manufacturer SKU different to Manufacturer SKU stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim SupplierName As String = String.Empty

            If Product.SupplierId.HasValue Then

                ' Only the supplier lookup tolerates a missing record.
                ' IXTETORDataNotFoundException leaves SupplierName empty, so the supplier is
                ' treated as absent from stored data rather than aborting the remaining fields.
                ' The category, manufacturer, tax, location and condition lookups have no such
                ' guard.
                Try
                    SupplierName = IXTETOR.Suppliers.Name(Product.SupplierId)
                Catch ex As IXTETOR.Exceptions.IXTETORDataNotFoundException
                End Try

            End If

            ' With SupplierName empty, a filled imported supplier gives dcrImportedButNoPelviria
            ' and is kept without a warning.
            Select Case CheckImportedData(dr("Supplier"), SupplierName)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Supplier = SupplierName
                    dr.SupplierSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Supplier.ToUpper = SupplierName.ToUpper Then
                        ErrorList &= "Imported supplier different to supplier stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Select Case CheckImportedData(dr("SupplierSKU"), Product.SupplierStockCode)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.SupplierSKU = Product.SupplierStockCode
                    dr.SupplierSKUSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.SupplierSKU.ToUpper = Product.SupplierStockCode.ToUpper Then
                        ErrorList &= "Imported Supplier SKU different to Supplier SKU stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            ' EAN is compared as text, so "0123" and "123" count as a mismatch.
            Select Case CheckImportedData(dr("EAN"), Product.EANCode)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.EAN = Product.EANCode
                    dr.EANSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.EAN.ToUpper = Product.EANCode.ToUpper Then
                        ErrorList &= "Imported EAN different to EAN stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select
            ' Margins are only back-filled. When both sides hold a value no comparison is made, so
            ' a differing imported margin is kept without a warning.
            Select Case CheckImportedData(dr("RetailMargin"), Product.RetailMargin)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.RetailMargin = Product.RetailMargin
                    dr.RetailMarginSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
                Case DataCompareResults.dcrImportedAndeasify
                    '' Continue
            End Select


            Select Case CheckImportedData(dr("TradeMargin"), Product.TradeMargin)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.TradeMargin = Product.TradeMargin
                    dr.TradeMarginSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
                Case DataCompareResults.dcrImportedAndeasify
                    '' Continue
            End Select

            Dim TaxCodeDescription As String = String.Empty

            ' The tax id resolves to a rate, and that rate's Code is the value compared with the
            ' imported tax code.
            If Product.TaxId.HasValue Then TaxCodeDescription = IXTETOR.Tax.Rate(Product.TaxId).Code

            Select Case CheckImportedData(dr("TaxCode"), TaxCodeDescription)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.TaxCode = TaxCodeDescription
                    dr.TaxCodeSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    ' Only this comparison trims both sides, so "S " and "s" match here, while the
                    ' same spacing difference would be flagged on the other text fields.
                    If Not dr.TaxCode.Trim.ToUpper = TaxCodeDescription.Trim.ToUpper Then
                        ErrorList &= "Imported tax code different to tax code stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Select Case CheckImportedData(dr("Notes"), Product.Comments)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Notes = Product.Comments
                    dr.NotesSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Notes.ToUpper = Product.Comments.ToUpper Then
                        ErrorList &= "Imported notes different to description stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ProductLocation As String = String.Empty

            ' Location and condition turn ids into names just as category does; any exception from
            ' these lookups goes to the outer catch.
            If Product.LocationId.HasValue Then ProductLocation = IXTETOR.Products.Locations.Name(Product.LocationId)

            Select Case CheckImportedData(dr("Location"), ProductLocation)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Location = ProductLocation
                    dr.LocationSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Location.ToUpper = ProductLocation.ToUpper Then
                        ErrorList &= "Imported location different to location stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ProductCondition As String = String.Empty

            If Product.ConditionId.HasValue Then ProductCondition = IXTETOR.Products.Conditions.Name(Product.ConditionId)

            Select Case CheckImportedData(dr("Condition"), ProductCondition)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Condition = ProductCondition
                    dr.ConditionSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Condition.ToUpper = ProductCondition.ToUpper Then
                        ErrorList &= "Imported condition different to condition stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ProductConditionNotes As String = String.Empty

            ' A Nothing condition description becomes an empty string, which CheckImportedData
            ' treats the same way as a missing value.
            If Not Product.ConditionDescription Is Nothing Then ProductConditionNotes = Product.ConditionDescription

            Select Case CheckImportedData(dr("ConditionNotes"), ProductConditionNotes)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.ConditionNotes = ProductConditionNotes
                    dr.ConditionNotesSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.ConditionNotes.ToUpper = ProductConditionNotes.ToUpper Then
                        ErrorList &= "Imported condition notes different to condition notes stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            Dim ProductTags As String = String.Empty

            If Not Product.Tags Is Nothing Then ProductTags = Product.Tags

            Select Case CheckImportedData(dr("Tags"), ProductTags)
                Case DataCompareResults.dcrPelviriaButNoImported
                    dr.Tags = ProductTags
                    dr.TagsSource = ValueSources.vsPelviria
                Case DataCompareResults.dcrImportedAndeasify
                    If Not dr.Tags.ToUpper = ProductTags.ToUpper Then
                        ErrorList &= "Imported tags different to tags stored in Pelviria."
                        RowValidationResult = RowValidationResults.rvrDataWarning
                    End If
                Case DataCompareResults.dcrImportedButNoPelviria
                    '' Continue
            End Select

            ' RowValidationResult is only ever raised to rvrDataWarning here and never reset. A
            ' warning from an earlier row therefore persists unless the caller resets it.
            Return ErrorList

        Catch ex As Exception
            Return ex.Message & " - " & ErrorList
        End Try

    End Function

    ''' <summary>
    ''' Classifies a pair by which sides hold a non-empty value. The imported side counts as absent
    ''' when it is DBNull, Nothing or "", and the stored side when it is Nothing or "". Non-string
    ''' values are converted to String by late binding for the check, so a number such as 0 becomes
    ''' "0" and counts as present. Example: (DBNull, "Acme") gives dcrPelviriaButNoImported, and
    ''' ("x", "") gives dcrImportedButNoPelviria.
    ''' </summary>
    Private Function CheckImportedData(Imported As Object, Pelviria As Object) As DataCompareResults

        Dim bImport As Boolean = False
        Dim bPelviria As Boolean = False

        ' DBNull is ruled out by reference first because converting it to String for IsNullOrEmpty
        ' would raise an InvalidCastException instead of reporting it empty.
        If Imported IsNot DBNull.Value Then
            If String.IsNullOrEmpty(Imported) Then bImport = False Else bImport = True
        End If

        If Pelviria IsNot Nothing Then
            If String.IsNullOrEmpty(Pelviria) Then bPelviria = False Else bPelviria = True
        End If

        ' When neither side holds a value, none of these Returns runs and the function yields the
        ' default zero value of DataCompareResults.
        If bImport = True And bPelviria = False Then Return DataCompareResults.dcrImportedButNoPelviria
        If bPelviria = True And bImport = False Then Return DataCompareResults.dcrPelviriaButNoImported
        If bImport = True And bPelviria = True Then Return DataCompareResults.dcrImportedAndeasify

    End Function

    ''' <summary>
    ''' Finds a column's index by name, ignoring case through ToLower. It walks the row's cells and
    ''' reads each cell's column from dgvPreviewProducts, and the first match wins, e.g. "ean" finds
    ''' a column named "EAN".
    ''' </summary>
    Private Function ColumnIndexByName(row As DataGridViewRow, columnName As String) As Integer
        For Each c As DataGridViewCell In row.Cells
            If dgvPreviewProducts.Columns.Item(c.ColumnIndex).Name.ToLower = columnName.ToLower Then
                Return c.ColumnIndex
            End If
        Next
        ' With no match, Nothing converts to the Integer default 0, the same value a match on the
        ' first column returns.
        Return Nothing
    End Function

End Class
