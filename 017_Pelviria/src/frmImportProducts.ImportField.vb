' Maps one cell of an imported product file onto the matching field of a ProductImportDataRow,
' validating and normalizing it on the way. ImportField picks a branch by field name and writes
' the value. It records in the field's Source property whether the value came from the file, was
' zeroed, or needs user input, and sets the form-level RowValidationResult to Ok, Warning or Error
' with a matching message. Behaviour depends on form checkboxes and on lookups of categories,
' suppliers, manufacturers, locations, conditions and tax codes. Price and margin branches read
' dr.CostPrice and Subcategory reads dr.Category, so those fields should be imported first.
Imports IXTETOR
Imports IXTETOR.Products.Import
Imports IXTETOR.db
Imports System.Globalization
Imports IXTETOR.Products
Imports IXTETOR.Suppliers
Imports IXTETOR.Finance
Imports IXTETOR.Manufacturers
Imports IXTETOR.Customers
Imports System.Text.RegularExpressions

Partial Public Class frmImportProducts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns an empty string when the field is accepted cleanly, otherwise a warning or error
    ''' message; the severity is left in RowValidationResult rather than returned. Value arrives as
    ''' text and is assigned to and compared with numeric row fields through implicit conversion, so
    ''' a string such as "12.5" is converted at each use.
    ''' </summary>
    Private Function ImportField(ByVal FieldName As String, ByVal Value As String, ByVal dr As ProductImportDataRow) As String
        ' Reset on every call so the result describes only this field. A field that passes leaves
        ' it at Ok even if an earlier field of the same row failed, so it has to be read after
        ' each call.
        RowValidationResult = RowValidationResults.rvrDataOk

        ' Strip quotes from value, if any
        StripQuotes(Value)

        ' Locals start at zero on every call. In the Subcategory branch CategoryId stays 0 when
        ' the row has no category, and that 0 is what the subcategory lookup receives.
        Dim CategoryId As Integer
        Dim SubcategoryId As Integer
        ' Holds the parsed weight so the sign check works on a number rather than on the raw text.
        Dim w As Double
        ' Collects warning text for branches that can finish with a note, and is the return value
        ' when nothing went wrong.
        Dim Msg As String = String.Empty

        Select Case FieldName
            ' Several columns may map to Description. Each call appends to any text already in the
            ' row with a single space, e.g. "Blue" then "Mug" gives "Blue Mug".
            Case "Description"
                ' Every branch first marks its field as coming from the file. Failure paths change
                ' the mark to dsUserSet and the zero-price rule changes it to dsSetToZero, so the
                ' mark shows which fields still need attention.
                dr.DescriptionSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                If dr.Description Is DBNull.Value OrElse dr.Description Is Nothing OrElse dr.Description = String.Empty Then
                    dr.Description = Value
                Else
                    dr.Description = dr.Description + " " + Value
                End If
                ' Truncation happens after appending, so the 255 limit applies to the combined
                ' text, not to each column, and the row is kept with a warning.
                If dr.Description.Length > 255 Then
                    dr.Description = dr.Description.Substring(0, 255)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Description longer than 255 chars, truncated"
                End If

                Return Msg

            ' An empty cell becomes the string "0", which then goes through the same checks as a
            ' typed zero, so whether it is accepted depends on cbDefaultCostPrice.
            Case "CostPrice"
                dr.CostPriceSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                ' IsNullOrEmpty treats Nothing and an empty string alike, so both become "0".
                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                ' The untouched text is kept only for the error message, so the user sees what was
                ' in the file rather than the helper's output.
                Dim text As String = Value

                ' Whatever TrimStartOfNonNumerics leaves must still be non-empty and numeric. A
                ' cell that leaves nothing is rejected before IsNumeric is asked.
                Value = Helpers.TrimStartOfNonNumerics(Value)

                If String.IsNullOrEmpty(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.CostPriceSource = DefinitionSource.dsUserSet
                    Return $"Cost price {text} is not a valid number"
                End If

                ' Text passing IsNumeric is converted implicitly when it is assigned and compared
                ' below.
                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.CostPriceSource = DefinitionSource.dsUserSet
                    Return $"Cost price {text} is not a valid number"
                End If

                ' The cost is stored before the sign and zero checks, so a rejected negative or
                ' zero value still sits in dr.CostPrice, and the price and margin branches that
                ' read it later see that value.
                dr.CostPrice = Value

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.CostPriceSource = DefinitionSource.dsUserSet
                    Return "Cost price cannot be less than zero"
                End If

                ' Zero is accepted only when cbDefaultCostPrice is checked. For example, an empty
                ' cell becomes 0 and is an error unless that box is ticked; if it is ticked, the
                ' zero is stored with no message.
                If Value = 0 Then
                    If Not cbDefaultCostPrice.Checked Then
                        dr.CostPriceSource = DefinitionSource.dsUserSet
                        RowValidationResult = RowValidationResults.rvrDataError
                        Return "Cost price cannot be zero"
                    End If
                End If

                Return Msg

            ' Parsing mirrors CostPrice: empty becomes 0, the original text is kept for messages,
            ' and the helper's output must be numeric.
            Case "RetailPriceIncVAT"
                dr.RetailPriceIncVATSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                Dim text As String = Value

                Value = Helpers.TrimStartOfNonNumerics(Value)

                If String.IsNullOrEmpty(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceIncVATSource = DefinitionSource.dsUserSet
                    Return $"Retail Price Inc VAT {text} is not a valid number"
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceIncVATSource = DefinitionSource.dsUserSet
                    Return $"Retail Price Inc VAT {text} is not a valid number"
                End If

                ' Stored before the zero-price rule, which may overwrite it, and before the sign
                ' check.
                dr.RetailPriceIncVAT = Value

                ' With cbAllowZeroPrice ticked, a product whose cost is missing or not positive
                ' gets a retail price of 0 and source dsSetToZero, and the method returns success
                ' at once. The negative check below is then skipped, so a cell of "-5" against a
                ' zero cost ends as 0 with no message.
                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.RetailPriceIncVAT = 0
                            dr.RetailPriceIncVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If

                        If dr.CostPrice <= 0 Then
                            dr.RetailPriceIncVAT = 0
                            dr.RetailPriceIncVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceIncVATSource = DefinitionSource.dsUserSet
                    Return "Trade Price Inc VAT couldn't be zeroed"
                End Try

                ' Reached only when the zero rule did not apply. Value is still text here and is
                ' converted for the comparison.
                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceIncVATSource = DefinitionSource.dsUserSet
                    Return "Retail Price Inc VAT cannot be less than zero"
                End If

                Return String.Empty

            ' Same sequence as the retail price including VAT: parse, store, apply the zero-price
            ' rule tied to cost, then reject negatives.
            Case "TradePriceIncVAT"
                dr.TradePriceIncVATSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                Dim text As String = Value

                Value = Helpers.TrimStartOfNonNumerics(Value)

                If String.IsNullOrEmpty(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceIncVATSource = DefinitionSource.dsUserSet
                    Return $"Trade Price Inc VAT {text} is not a valid number"
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceIncVATSource = DefinitionSource.dsUserSet
                    Return $"Trade Price Inc VAT {text} is not a valid number"
                End If

                dr.TradePriceIncVAT = Value

                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.TradePriceIncVAT = 0
                            dr.TradePriceIncVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If

                        ' A cost of exactly 0 counts here too, so with the box ticked any
                        ' non-positive cost zeroes this price whatever the file holds.
                        If dr.CostPrice <= 0 Then
                            dr.TradePriceIncVAT = 0
                            dr.TradePriceIncVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceIncVATSource = DefinitionSource.dsUserSet
                    Return "Trade Price Inc VAT couldn't be zeroed"
                End Try

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceIncVATSource = DefinitionSource.dsUserSet
                    Return "Trade Price Inc VAT cannot be less than zero"
                End If

                Return String.Empty

            ' Same steps as the prices including VAT, with its own source flag and messages.
            Case "RetailPriceExVAT"
                dr.RetailPriceExVATSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                Dim text As String = Value

                Value = Helpers.TrimStartOfNonNumerics(Value)

                If String.IsNullOrEmpty(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceExVATSource = DefinitionSource.dsUserSet
                    Return $"Retail Price Ex VAT {text} is not a valid number"
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceExVATSource = DefinitionSource.dsUserSet
                    Return $"Retail Price Ex VAT {text} is not a valid number"
                End If

                dr.RetailPriceExVAT = Value

                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.RetailPriceExVAT = 0
                            dr.RetailPriceExVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                        If dr.CostPrice <= 0 Then
                            dr.RetailPriceExVAT = 0
                            dr.RetailPriceExVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceExVATSource = DefinitionSource.dsUserSet
                    Return "Retail Price Ex VAT couldn't be zeroed"
                End Try

                ' The sign check reads back the stored row value, which was set from Value a few
                ' lines above.
                If dr.RetailPriceExVAT < 0.0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailPriceExVATSource = DefinitionSource.dsUserSet
                    Return "Retail Price Ex VAT cannot be less than zero"
                End If

                Return String.Empty

            ' Same steps as the retail price excluding VAT, applied to the trade price fields.
            Case "TradePriceExVAT"
                dr.TradePriceExVATSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                Dim text As String = Value

                Value = Helpers.TrimStartOfNonNumerics(Value)

                If String.IsNullOrEmpty(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceExVATSource = DefinitionSource.dsUserSet
                    Return $"Trade Price Ex VAT {text} is not a valid number"
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceExVATSource = DefinitionSource.dsUserSet
                    Return $"Trade Price Ex VAT {text} is not a valid number"
                End If

                dr.TradePriceExVAT = Value

                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.TradePriceExVAT = 0
                            dr.TradePriceExVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                        If dr.CostPrice <= 0 Then
                            dr.TradePriceExVAT = 0
                            dr.TradePriceExVATSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceExVATSource = DefinitionSource.dsUserSet
                    Return "Trade Price Ex VAT couldn't be zeroed"
                End Try

                ' As for the retail price excluding VAT, the sign check uses the value already
                ' stored in the row.
                If dr.TradePriceExVAT < 0.0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradePriceExVATSource = DefinitionSource.dsUserSet
                    Return "Trade Price Ex VAT cannot be less than zero"
                End If

                Return String.Empty

            ' The parse sits in a Try because the raw text is assigned straight to dr.StockLevel
            ' and then converted with CInt. An InvalidCastException from either step is turned
            ' into a row error.
            Case "StockLevel"
                Try
                    dr.StockLevelSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                    ' Empty becomes "0", which passes every check below and stores 0.
                    If String.IsNullOrEmpty(Value) Then
                        Value = 0
                    End If

                    ' Raw text is written first; the final assignment below replaces it with the
                    ' rounded integer when all checks pass.
                    dr.StockLevel = Value

                    If Not IsNumeric(Value) Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.StockLevelSource = DefinitionSource.dsUserSet
                        Return "Stock level '" + Value + "' is not a valid number"
                    End If

                    ' The converted number is discarded. The line exists only so that a value CInt
                    ' cannot convert fails inside the Try.
                    Dim StockLevel = CInt(Value)
                Catch ex As InvalidCastException
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.StockLevelSource = DefinitionSource.dsUserSet
                    Return "Stock level '" + Value + "' is not a valid number"
                End Try

                ' Negatives are rejected before rounding, so "-0.4" is an error even though it
                ' would round to 0.
                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.StockLevelSource = DefinitionSource.dsUserSet
                    Return "Stock level cannot be negative"
                End If

                ' CInt rounds to the nearest whole number with halves going to even, so "3.7"
                ' gives 4 and a difference of 0.3, raising a warning, while "2.5" gives 2. Whole
                ' numbers leave no difference and no message.
                If Math.Abs(Value - CInt(Value)) > 0 Then
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = $"Stock level {Value} will import but decimal places have been rounded"
                End If

                ' Stored as the rounded integer, e.g. 4 for "3.7".
                dr.StockLevel = CInt(Value)

                Return Msg

            ' The raw value is stored first, so the row shows what the file held even when the
            ' lookup fails.
            Case "Category"
                dr.CategorySource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.Category = Value

                If Not String.IsNullOrEmpty(Value) Then
                    ' With auto-import ticked, unknown categories are let through. Otherwise
                    ' Categories.Id must return a non-zero id, and 0 is read as not found.
                    If Not cbAutoImportCategory.Checked Then
                        CategoryId = IXTETOR.Products.Categories.Id(Value, Nothing)
                        If CategoryId = 0 Then
                            RowValidationResult = RowValidationResults.rvrDataError
                            dr.CategorySource = DefinitionSource.dsUserSet
                            Return "Category does not exist in Pelviria"
                        End If
                    End If
                End If

                ' Length is checked only after the lookup, so an over-long name that is also
                ' unknown reports the lookup error, not truncation.
                If Value.Length > 50 Then
                    dr.Category = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Category longer than 50 chars, truncated"
                End If

                Return Msg

            ' The subcategory is looked up within the row's category, so the Category column must
            ' have been imported earlier for the right parent to be used.
            Case "Subcategory"
                dr.SubcategorySource = CInt(Pelviria.DefinitionSource.dsFileImport)

                dr.Subcategory = Value

                ' When the row has no category, CategoryId keeps its default of 0 and the lookup
                ' is made with that 0.
                If Not String.IsNullOrEmpty(dr.Category) Then
                    CategoryId = IXTETOR.Products.Categories.Id(dr.Category, Nothing)
                End If

                If Not String.IsNullOrEmpty(Value) Then
                    If Not cbAutoImportSubCategory.Checked Then
                        ' A non-zero id means the subcategory exists under that category; 0 means
                        ' it was not found.
                        SubcategoryId = IXTETOR.Products.Categories.Subcategories.Id(Value, CategoryId, Nothing)
                        If SubcategoryId = 0 Then
                            RowValidationResult = RowValidationResults.rvrDataError
                            dr.SubcategorySource = DefinitionSource.dsUserSet
                            Return "Subcategory does not exist in Pelviria"
                        End If
                    End If
                End If

                ' Truncated to 50 characters after the lookup, as for Category.
                If Value.Length > 50 Then
                    dr.Subcategory = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Subcategory longer than 50 chars, truncated"
                End If

                Return Msg

            ' No lookup or format check applies here; only the 50-character limit, with a warning
            ' when the value is cut.
            Case "OurSKU"
                dr.OurSKUSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.OurSKU = Value

                If Value.Length > 50 Then
                    dr.OurSKU = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Our SKU longer than 50 chars, truncated"
                End If

                Return Msg

            ' Truncation to 50 comes first, and its message ends in a space so a later digit-check
            ' warning can be appended to it in one message.
            Case "EAN"
                dr.EANSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.EAN = Value

                If Value.Length > 50 Then
                    dr.EAN = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "EAN longer than 50 chars, truncated. "
                End If

                If Not String.IsNullOrEmpty(dr.EAN) Then
                    ' Only the digits 0 to 9 are allowed. A cell a spreadsheet wrote as "5.01E+12"
                    ' contains a dot, a letter and a plus sign and fails, giving a warning rather
                    ' than an error, so the row still imports. An empty EAN skips this check.
                    Dim regexNumeric = New Regex("^[0-9]+$")
                    If Not regexNumeric.IsMatch(dr.EAN) Then
                        RowValidationResult = RowValidationResults.rvrDataWarning
                        Msg += "EAN is not a valid number, make sure EAN in CSV file is not saved in scientific number format"
                    End If
                End If

                Return Msg

            ' Unlike Category and Supplier, a failed lookup does not return early. The error is
            ' recorded in Msg and the length check still runs, so both messages can be returned
            ' together.
            Case "Manufacturer"
                dr.ManufacturerSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                dr.Manufacturer = Value

                If Not String.IsNullOrEmpty(Value) Then
                    If Not cbAutoImportManufacturer.Checked Then
                        Dim ManufacturerId = IXTETOR.Manufacturers.Id(Value, Nothing)
                        If ManufacturerId = 0 Then
                            RowValidationResult = RowValidationResults.rvrDataError
                            dr.ManufacturerSource = DefinitionSource.dsUserSet
                            Msg = "Manufacturer does not exist in Pelviria. "
                        End If
                    End If
                End If

                If Value.Length > 50 Then
                    dr.Manufacturer = Value.Substring(0, 50)
                    ' Only raises Ok to Warning, so an error already set by the lookup above is
                    ' not downgraded by truncation.
                    If RowValidationResult = RowValidationResults.rvrDataOk Then RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg += "Manufacturer longer than 50 chars, truncated"
                End If

                Return Msg

            ' Free text limited to 50 characters, with a warning when cut.
            Case "ManufacturerSKU"
                dr.ManufacturerSKUSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.ManufacturerSKU = Value

                If Value.Length > 50 Then
                    dr.ManufacturerSKU = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Manufacturer SKU longer than 50 chars, truncated"
                End If

                Return Msg

            ' Same pattern as Category: unknown suppliers are an error unless cbAutoImportSupplier
            ' is ticked, and 0 from SupplierId means not found.
            Case "Supplier"
                dr.SupplierSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                dr.Supplier = Value

                If Not String.IsNullOrEmpty(Value) Then
                    If Not cbAutoImportSupplier.Checked Then
                        Dim SupplierId = IXTETOR.Suppliers.SupplierId(Value, Nothing)
                        If SupplierId = 0 Then
                            RowValidationResult = RowValidationResults.rvrDataError
                            dr.SupplierSource = DefinitionSource.dsUserSet
                            Return "Supplier does not exist in Pelviria"
                        End If
                    End If
                End If

                If Value.Length > 50 Then
                    dr.Supplier = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Supplier than 50 chars, truncated"
                End If

                Return Msg

            ' Free text limited to 50 characters, with a warning when cut.
            Case "SupplierSKU"
                dr.SupplierSKUSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.SupplierSKU = Value

                If Value.Length > 50 Then
                    dr.SupplierSKU = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Supplier SKU longer than 50 chars, truncated"
                End If

                Return Msg

            ' Margins go through StripPercentChar before anything else, and the original text is
            ' kept for the error message; an empty result becomes 0.
            Case "RetailMargin"
                dr.RetailMarginSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                Dim text As String = Value
                Value = Helpers.StripPercentChar(Value)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailMarginSource = DefinitionSource.dsUserSet
                    Return $"Retail Margin {text} is not a valid number"
                End If

                ' Stored before the zero-price rule and the range checks, as with the prices.
                dr.RetailMargin = Value

                ' The same cost-driven zeroing as the prices runs before the range checks, so a
                ' margin of 150 against a missing cost is set to 0 without an error.
                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.RetailMargin = 0
                            dr.RetailMarginSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If

                        If dr.CostPrice <= 0 Then
                            dr.RetailMargin = 0
                            dr.RetailMarginSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailMarginSource = DefinitionSource.dsUserSet
                    Return "Retail Margin couldn't be zeroed"
                End Try

                ' The accepted range is 0 up to but not including 100: 99.9 passes, while 100 and
                ' -1 are errors.
                If Value >= 100 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailMarginSource = DefinitionSource.dsUserSet
                    Return "Retail Margin must be less than 100"
                End If

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.RetailMarginSource = DefinitionSource.dsUserSet
                    Return "Retail Margin cannot be less than zero"
                End If

                Return String.Empty

            ' Same handling as RetailMargin: strip, parse, cost-driven zeroing, then the range of
            ' 0 up to but not including 100.
            Case "TradeMargin"
                dr.TradeMarginSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                Dim text As String = Value
                Value = Helpers.StripPercentChar(Value)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradeMarginSource = DefinitionSource.dsUserSet
                    Return $"Trade Margin {text} is not a valid number"
                End If

                dr.TradeMargin = Value

                Try
                    If cbAllowZeroPrice.Checked Then
                        If Helpers.IsDBNull(dr.CostPrice) Then
                            dr.TradeMargin = 0
                            dr.TradeMarginSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If

                        If dr.CostPrice <= 0 Then
                            dr.TradeMargin = 0
                            dr.TradeMarginSource = DefinitionSource.dsSetToZero
                            Return String.Empty
                        End If
                    End If
                Catch
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradeMarginSource = DefinitionSource.dsUserSet
                    Return "Trade Margin couldn't be zeroed"
                End Try

                If Value >= 100 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradeMarginSource = DefinitionSource.dsUserSet
                    Return "Trade Margin must be less than 100"
                End If

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.TradeMarginSource = DefinitionSource.dsUserSet
                    Return "Trade Margin cannot be less than zero"
                End If

                Return String.Empty

            ' The stored code is trimmed, but the cache lookup and the length check below use
            ' Value untrimmed.
            Case "TaxCode"
                dr.TaxCodeSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.TaxCode = Value.Trim

                If Not String.IsNullOrEmpty(Value) Then
                    ' TaxRateBy returns Nothing for an unknown code, which is an error. A known
                    ' code yields its rate, which is not used further here.
                    Dim TaxRate As System.Nullable(Of Double) = ImporterViewModel.TaxDataCache.TaxRateBy(Value)
                    If TaxRate Is Nothing Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.TaxCodeSource = DefinitionSource.dsUserSet
                        Return $"Tax code {Value} does not exist in Pelviria"
                    End If
                End If

                ' Codes are limited to three characters, so "STD1" is stored as "STD" with a
                ' warning, provided the lookup above accepted the full four-character code.
                If Value.Length > 3 Then
                    dr.TaxCode = Value.Substring(0, 3)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Tax Code longer than 3 chars, truncated"
                End If

                Return Msg

            ' Notes append like Description: the first value for the row is taken as is, and later
            ' ones are joined with a space.
            Case "Notes"
                Dim MyNote = Value
                dr.NotesSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If Helpers.IsDBNull(dr.Notes) Then
                    dr.Notes = MyNote
                Else
                    dr.Notes = dr.Notes + " " + MyNote
                End If

                ' The null-conditional length lets a Nothing note pass the check without an
                ' exception; the 255 limit applies to the joined text.
                If dr.Notes?.Length > 255 Then
                    dr.Notes = dr.Notes.Substring(0, 255)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Notes longer than 255 chars, truncated."
                End If

                Return Msg

            ' Yes/no columns accept yes, true or 1 and no, false or 0, compared after lowering the
            ' cell's case, so "YES" and "True" read as True. An empty cell reads as False;
            ' anything else, such as "y", is an error.
            Case "Discontinued"
                dr.DiscontinuedSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                Dim values = "yes|true|1".Split("|")
                For i = 0 To values.Length - 1
                    If values(i).Equals(Value.ToLower) Then
                        dr.Discontinued = True
                        Return String.Empty
                    End If
                Next

                Dim values2 = "no|false|0".Split("|")
                For i = 0 To values2.Length - 1
                    ' The empty-string test sits inside the loop, so an empty cell matches on the
                    ' first pass.
                    If values2(i).Equals(Value.ToLower) OrElse String.IsNullOrEmpty(Value) Then
                        dr.Discontinued = False
                        Return String.Empty
                    End If
                Next

                RowValidationResult = RowValidationResults.rvrDataError
                dr.DiscontinuedSource = DefinitionSource.dsUserSet
                Return "Discontinued must be a yes or no value, e.g. yes or no, true or false, 1 or 0"

            ' Handled like StockLevel: empty becomes 0, negatives are errors, and fractions are
            ' rounded by CInt with a warning.
            Case "MinStockLevel"
                Try
                    dr.MinStockLevelSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                    If String.IsNullOrEmpty(Value) Then
                        Value = 0
                    End If

                    dr.MinStockLevel = Value

                    If Not IsNumeric(Value) Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.MinStockLevelSource = DefinitionSource.dsUserSet
                        Return "Min Stock Level '" + Value + "' is not a valid number"
                    End If

                    ' The conversion result is unused; only a failure to convert matters, and it
                    ' is caught below.
                    Dim MinStockLevel = CInt(Value)
                Catch ex As InvalidCastException
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.MinStockLevelSource = DefinitionSource.dsUserSet
                    Return "Min Stock Level '" + Value + "' is not a valid number"
                End Try

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.MinStockLevelSource = DefinitionSource.dsUserSet
                    Return "Min Stock Level cannot be negative"
                End If

                ' For example, "5.5" rounds to 6 with halves going to even, a difference of 0.5,
                ' so a warning is returned and 6 is stored.
                If Math.Abs(Value - CInt(Value)) > 0 Then
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = $"Min Stock Level {Value} will import but decimal places have been rounded"
                End If

                dr.MinStockLevel = CInt(Value)

                Return Msg

            ' Same rules as StockLevel and MinStockLevel, applied to the reorder amount.
            Case "ReorderAmount"
                Try
                    dr.ReorderAmountSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                    If String.IsNullOrEmpty(Value) Then
                        Value = 0
                    End If

                    dr.ReorderAmount = Value

                    If Not IsNumeric(Value) Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.ReorderAmountSource = DefinitionSource.dsUserSet
                        Return "Reorder Amount '" + Value + "' is not a valid number"
                    End If

                    Dim ReorderAmount = CInt(Value)
                Catch ex As InvalidCastException
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.ReorderAmountSource = DefinitionSource.dsUserSet
                    Return "Reorder Amount '" + Value + "' is not a valid number"
                End Try

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.ReorderAmountSource = DefinitionSource.dsUserSet
                    Return "Reorder Amount cannot be negative"
                End If

                If Math.Abs(Value - CInt(Value)) > 0 Then
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = $"Reorder Amount {Value} will import but decimal places have been rounded"
                End If

                dr.ReorderAmount = CInt(Value)

                Return Msg


            ' Same yes/no parsing as Discontinued, with its own message.
            Case "ReorderWhenLow"
                dr.ReorderWhenLowSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                Dim values = "yes|true|1".Split("|")
                For i = 0 To values.Length - 1
                    If values(i).Equals(Value.ToLower) Then
                        dr.ReorderWhenLow = True
                        Return String.Empty
                    End If
                Next

                Dim values2 = "no|false|0".Split("|")
                For i = 0 To values2.Length - 1
                    If values2(i).Equals(Value.ToLower) OrElse String.IsNullOrEmpty(Value) Then
                        dr.ReorderWhenLow = False
                        Return String.Empty
                    End If
                Next

                RowValidationResult = RowValidationResults.rvrDataError
                dr.ReorderWhenLowSource = DefinitionSource.dsUserSet
                Return "Reorder When Low must be a yes or no value, e.g. yes or no, true or false, 1 or 0"

            ' Same yes/no parsing as Discontinued, with its own message.
            Case "Published"
                dr.PublishedSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                Dim values = "yes|true|1".Split("|")
                For i = 0 To values.Length - 1
                    If values(i).Equals(Value.ToLower) Then
                        dr.Published = True
                        Return String.Empty
                    End If
                Next

                Dim values2 = "no|false|0".Split("|")
                For i = 0 To values2.Length - 1
                    If values2(i).Equals(Value.ToLower) OrElse String.IsNullOrEmpty(Value) Then
                        dr.Published = False
                        Return String.Empty
                    End If
                Next

                RowValidationResult = RowValidationResults.rvrDataError
                dr.PublishedSource = DefinitionSource.dsUserSet
                Return "Published must be a yes or no value, e.g. yes or no, true or false, 1 or 0"

            ' Same yes/no parsing as Discontinued, with its own message.
            Case "Allocatable"
                dr.AllocatableSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                Dim values = "yes|true|1".Split("|")
                For i = 0 To values.Length - 1
                    If values(i).Equals(Value.ToLower) Then
                        dr.Allocatable = True
                        Return String.Empty
                    End If
                Next

                Dim values2 = "no|false|0".Split("|")
                For i = 0 To values2.Length - 1
                    If values2(i).Equals(Value.ToLower) OrElse String.IsNullOrEmpty(Value) Then
                        dr.Allocatable = False
                        Return String.Empty
                    End If
                Next

                RowValidationResult = RowValidationResults.rvrDataError
                dr.AllocatableSource = DefinitionSource.dsUserSet
                Return "Allocatable must be a yes or no value, e.g. yes or no, true or false, 1 or 0"

            ' Unknown locations are an error unless cbAutoImportLocation is ticked; Locations.Id
            ' returns 0 when the name is not found.
            Case "Location"
                dr.LocationSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                dr.Location = Value

                If Not String.IsNullOrEmpty(Value) Then
                    If Not cbAutoImportLocation.Checked Then
                        Dim LocationId = IXTETOR.Products.Locations.Id(Value, Nothing)
                        If LocationId = 0 Then
                            RowValidationResult = RowValidationResults.rvrDataError
                            dr.LocationSource = DefinitionSource.dsUserSet
                            Return "Location does not exist in Pelviria"
                        End If
                    End If
                End If

                If Value.Length > 50 Then
                    dr.Location = Value.Substring(0, 50)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Location longer than 50 chars, truncated."
                End If

                Return Msg

            ' Weight must pass IsNumeric and then Double.Parse with NumberStyles.Any under the
            ' current culture, which allows that culture's thousands separators, signs and
            ' currency symbols, e.g. "1,250.5" under an English culture gives 1250.5.
            Case "Weight"
                dr.WeightSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                ' The raw text is stored first and replaced with the parsed number only when it is
                ' not negative.
                dr.Weight = Value

                Try
                    If Not IsNumeric(Value) Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.WeightSource = DefinitionSource.dsUserSet
                        Return "Weight is not a valid number"
                    End If

                    w = Double.Parse(Value, NumberStyles.Any)
                Catch ex As Exception
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.WeightSource = DefinitionSource.dsUserSet
                    Return "Weight is not a valid number"
                End Try

                If w < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.WeightSource = DefinitionSource.dsUserSet
                    Return "Weight cannot be less than zero"
                Else
                    ' Parsed a second time from the same text, so the stored number equals w.
                    dr.Weight = Double.Parse(Value, NumberStyles.Any)
                    Return String.Empty
                End If


            ' Empty becomes 0; non-numeric and negative values are errors.
            Case "LoyaltyPoints"
                dr.LoyaltyPointsSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If String.IsNullOrEmpty(Value) Then
                    Value = 0
                End If

                If Not IsNumeric(Value) Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.LoyaltyPointsSource = DefinitionSource.dsUserSet
                    Return $"Loyalty Points {Value} is not a valid number"
                End If

                ' The value is stored as given. Fractional points produce a warning below but,
                ' unlike the stock fields, are not rounded here.
                dr.LoyaltyPoints = Value

                If Value < 0 Then
                    RowValidationResult = RowValidationResults.rvrDataError
                    dr.LoyaltyPointsSource = CInt(Pelviria.DefinitionSource.dsUserSet)
                    Return "Loyalty Points cannot be less than zero"
                End If

                ' For example, "10.4" gives a CInt of 10 and a difference of 0.4, so a warning is
                ' returned.
                If Math.Abs(Value - CInt(Value)) > 0 Then
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = $"Loyalty Points {Value} will import but decimal places have been rounded"
                End If

                Return Msg

            ' Same yes/no parsing as Discontinued, with its own message.
            Case "DiscontinueWhenOut"
                dr.DiscontinueWhenOutSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                Dim values = "yes|true|1".Split("|")
                For i = 0 To values.Length - 1
                    If values(i).Equals(Value.ToLower) Then
                        dr.DiscontinueWhenOut = True
                        Return String.Empty
                    End If
                Next

                Dim values2 = "no|false|0".Split("|")
                For i = 0 To values2.Length - 1
                    If values2(i).Equals(Value.ToLower) OrElse String.IsNullOrEmpty(Value) Then
                        dr.DiscontinueWhenOut = False
                        Return String.Empty
                    End If
                Next

                RowValidationResult = RowValidationResults.rvrDataError
                dr.DiscontinueWhenOutSource = DefinitionSource.dsUserSet
                Return "Discontinued When Out must be a yes or no value, e.g. yes or no, true or false, 1 or 0"

            ' Conditions have no auto-import option, so every non-empty condition must already
            ' exist; Conditions.Id returns 0 when it does not.
            Case "Condition"
                dr.ConditionSource = CInt(Pelviria.DefinitionSource.dsFileImport)
                dr.Condition = Value

                If Not String.IsNullOrEmpty(Value) Then
                    Dim ConditionId = Global.IXTETOR.Products.Conditions.Id(Value, Nothing)
                    If ConditionId = 0 Then
                        RowValidationResult = RowValidationResults.rvrDataError
                        dr.ConditionSource = DefinitionSource.dsUserSet
                        Return "Condition does not exist in Pelviria"
                    End If
                End If

                ' Condition names may be up to 255 characters, unlike the 50 used for most
                ' looked-up names.
                If Value.Length > 255 Then
                    dr.Condition = Value.Substring(0, 255)
                    RowValidationResult = RowValidationResults.rvrDataWarning
                    Msg = "Condition longer than 255 chars, truncated."
                End If

                Return Msg

            ' Appended like Notes, but with no length limit and no warning.
            Case "ConditionNotes"
                Dim MyNote = Value

                dr.ConditionNotesSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If Helpers.IsDBNull(dr.ConditionNotes) Then
                    dr.ConditionNotes = MyNote
                Else
                    dr.ConditionNotes = dr.ConditionNotes + " " + MyNote
                End If

                Return Msg

            ' Tags from several columns are joined with spaces, e.g. "red" then "mug" gives "red
            ' mug", with no length limit.
            Case "Tags"
                Dim MyTags = Value

                dr.TagsSource = CInt(Pelviria.DefinitionSource.dsFileImport)

                If Helpers.IsDBNull(dr.Tags) Then
                    dr.Tags = MyTags
                Else
                    dr.Tags = dr.Tags + " " + MyTags
                End If

                Return Msg

            ' Unrecognised field names are ignored: nothing is written and RowValidationResult
            ' stays Ok.
            Case Else
                Return String.Empty

        End Select

    End Function


End Class
