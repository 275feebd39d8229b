' Imports product rows from a grid that the caller fills and hands over, either creating new
' products or updating existing ones, while a progress bar advances per row. Before the form is
' shown, the caller sets the grid and the overwrite and auto-create flags through the write-only
' properties. btnGo then walks the rows on the UI thread. Each ticked row is either built into a
' new product and passed to Products.Add, or loaded by SKU into a tracking context, edited and
' passed to Products.Update. btnCancel turns the outcome into a DialogResult, using the button
' text that btnGo leaves behind.
Imports IXTETOR

Public Class frmImportProductsProgress
    ''' <summary>
    ''' An Action cell equal to this text makes a row create a product; any other value, including
    ''' an empty cell, updates the product named in ExistingProductSKU.
    ''' </summary>
    Private Const NEW_ROW_STRING As String = "Add New"

    ''' <summary>
    ''' Has to be set before btnGo is clicked. If it is still Nothing, reading Rows.Count throws,
    ''' and the Catch block reports that as an import error.
    ''' </summary>
    Private _ImportDataGridView As DataGridView = Nothing
    ''' <summary>
    ''' Only the update branch reads this. True replaces the stored stock level with the cell value;
    ''' False adds the cell value to it.
    ''' </summary>
    Private _OverwriteStockLevels As Boolean = False
    ''' <summary>
    ''' The AutoCreate flags decide what happens when a name lookup returns 0: if set, the missing
    ''' supplier, category, subcategory, manufacturer or location is added and its new id is used
    ''' instead.
    ''' </summary>
    Private _AutoCreateSuppliers As Boolean = False
    Private _AutoCreateCategories As Boolean = False
    Private _AutoCreateSubCategories As Boolean = False
    Private _AutoCreateManufacturers As Boolean = False
    Private _AutoCreateLocations As Boolean = False

    WriteOnly Property ImportDataGridView As DataGridView
        Set(value As DataGridView)
            _ImportDataGridView = value
        End Set
    End Property

    WriteOnly Property OverwriteStockLevels As Boolean
        Set(value As Boolean)
            _OverwriteStockLevels = value
        End Set
    End Property

    WriteOnly Property AutoCreateSuppliers As Boolean
        Set(value As Boolean)
            _AutoCreateSuppliers = value
        End Set
    End Property

    WriteOnly Property AutoCreateCategories As Boolean
        Set(value As Boolean)
            _AutoCreateCategories = value
        End Set
    End Property

    WriteOnly Property AutoCreateSubCategories As Boolean
        Set(value As Boolean)
            _AutoCreateSubCategories = value
        End Set
    End Property

    WriteOnly Property AutoCreateManufacturers As Boolean
        Set(value As Boolean)
            _AutoCreateManufacturers = value
        End Set
    End Property

    WriteOnly Property AutoCreateLocations As Boolean
        Set(value As Boolean)
            _AutoCreateLocations = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the whole import synchronously on the UI thread and uses Application.DoEvents to keep
    ''' the form painting. Any exception stops the loop at that row. Rows before it have already
    ''' been passed to Products.Add or Products.Update, and the rows after it are not processed.
    ''' </summary>
    Private Sub btnGo_Click(sender As System.Object, e As System.EventArgs) Handles btnGo.Click
        ' Disabled first because the DoEvents calls below pump messages, and a second click would
        ' start another import over the same rows.
        btnGo.Enabled = False
        pnProgress.Visible = True
        ' Lets the progress panel paint before the long loop begins.
        Application.DoEvents()
        Try
            ' The bar counts every row, not just ticked ones, because the increment at the end of
            ' the loop also runs for skipped rows. With 40 rows and 12 ticked, the bar still
            ' reaches 40.
            ProgressBar1.Maximum = _ImportDataGridView.Rows.Count
            ProgressBar1.Value = 0
            For Each dgRow As DataGridViewRow In _ImportDataGridView.Rows
                ' These cell values are late-bound Objects, so the comparisons and the assignments
                ' below rely on implicit conversion. A cell that is not boolean-like makes the
                ' comparison throw.
                If dgRow.Cells("Import").Value = True Then
                    ' The new-product branch treats many cells in three ways. DBNull gives a fixed
                    ' default, an empty string leaves the property as the new Product set it, and
                    ' any other value is assigned.
                    If dgRow.Cells("Action").Value = NEW_ROW_STRING Then
                        Dim p As New IXTETOR.db.Product()

                        ' Text fields are copied only when the cell holds a non-empty value;
                        ' otherwise the property keeps whatever the new Product started with.
                        If dgRow.Cells("Description").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Description").Value) Then
                            p.Description = dgRow.Cells("Description").Value
                        End If

                        ' The price change date is stamped only when a cost is supplied. CDec
                        ' parses with the current culture, so text that does not parse as a number
                        ' throws and ends the import.
                        If dgRow.Cells("CostPrice").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("CostPrice").Value) Then
                            p.CostPrice = CDec(dgRow.Cells("CostPrice").Value)
                            p.PriceChangeDate = Now
                        End If

                        ' For example, a DBNull StockLevel gives 0, "" leaves the property
                        ' untouched, and "7" gives 7.
                        If dgRow.Cells("StockLevel").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("StockLevel").Value) Then p.StockLevel = dgRow.Cells("StockLevel").Value
                        Else
                            p.StockLevel = 0
                        End If

                        ' Declared outside the If because the subcategory lookup below needs the
                        ' category resolved from the same row. It stays 0 when the Category cell
                        ' is empty.
                        Dim categoryId As Integer = 0
                        If dgRow.Cells("Category").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Category").Value) Then
                            categoryId = Products.Categories.Id(dgRow.Cells("Category").Value, Nothing)
                            ' A lookup result of 0 is read as "not found". With auto-create off, 0
                            ' is still assigned to CategoryId at the next step.
                            If _AutoCreateCategories AndAlso categoryId = 0 Then
                                categoryId = Products.Categories.Add(dgRow.Cells("Category").Value, 0, 0, Nothing)
                            End If
                            p.CategoryId = categoryId
                        End If

                        If dgRow.Cells("Subcategory").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Subcategory").Value) Then
                            ' IIf is an ordinary function, so both arguments are evaluated: the
                            ' subcategory lookup runs even when categoryId is 0, and then its
                            ' result is replaced by 0.
                            Dim subcategoryId As Integer = IIf(categoryId > 0, Products.Categories.Subcategories.Id(dgRow.Cells("Subcategory").Value, categoryId, Nothing), 0)
                            ' A subcategory is created only under a resolved category. With
                            ' Category "Tools" missing and auto-creation of categories off,
                            ' categoryId is 0, so no subcategory is made and subcategoryId stays
                            ' 0.
                            If _AutoCreateSubCategories AndAlso subcategoryId = 0 AndAlso categoryId > 0 Then
                                subcategoryId = Products.Categories.Subcategories.Add(dgRow.Cells("Subcategory").Value, categoryId, 0, 0, Nothing)
                            End If
                            p.SubcategoryId = subcategoryId
                        End If

                        If dgRow.Cells("OurSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("OurSKU").Value) Then
                            p.OurStockCode = dgRow.Cells("OurSKU").Value
                        End If

                        If dgRow.Cells("EAN").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("EAN").Value) Then
                            p.EANCode = dgRow.Cells("EAN").Value
                        End If

                        If dgRow.Cells("Manufacturer").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Manufacturer").Value) Then
                            ' Manufacturers, suppliers and categories follow the same
                            ' lookup-then-optional-add pattern, and the resolved id is assigned
                            ' even when it is 0.
                            Dim manufacturerId As Integer = Manufacturers.Id(dgRow.Cells("Manufacturer").Value, Nothing)
                            If _AutoCreateManufacturers AndAlso manufacturerId = 0 Then
                                manufacturerId = Manufacturers.Add(dgRow.Cells("Manufacturer").Value, Nothing)
                            End If
                            p.ManufacturerId = manufacturerId
                        End If

                        If dgRow.Cells("ManufacturerSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ManufacturerSKU").Value) Then
                            p.ManufacturerStockCode = dgRow.Cells("ManufacturerSKU").Value
                        End If


                        If dgRow.Cells("Supplier").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Supplier").Value) Then
                            Dim supplierId As Integer = Suppliers.SupplierId(dgRow.Cells("Supplier").Value, Nothing)
                            If _AutoCreateSuppliers AndAlso supplierId = 0 Then
                                ' Unlike the other Add calls, this one is passed only the name.
                                supplierId = Suppliers.Add(dgRow.Cells("Supplier").Value)
                            End If
                            p.SupplierId = supplierId
                        End If

                        If dgRow.Cells("SupplierSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("SupplierSKU").Value) Then
                            p.SupplierStockCode = dgRow.Cells("SupplierSKU").Value
                        End If

                        If dgRow.Cells("RetailMargin").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("RetailMargin").Value) Then
                            ' Parsed as Decimal first and then converted to Double for the
                            ' property, so culture-aware decimal parsing applies to margins as
                            ' well.
                            p.RetailMargin = CType(CDec(dgRow.Cells("RetailMargin").Value), Double)
                        End If

                        If dgRow.Cells("TradeMargin").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("TradeMargin").Value) Then
                            p.TradeMargin = CType(CDec(dgRow.Cells("TradeMargin").Value), Double)
                        End If

                        If dgRow.Cells("TaxCode").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("TaxCode").Value) Then
                            ' The tax id comes from the code text. No auto-create option exists
                            ' here, so the value is whatever TaxIdBy returns for an unknown code.
                            p.TaxId = IXTETOR.Tax.TaxIdBy(dgRow.Cells("TaxCode").Value, Nothing)
                        End If

                        If dgRow.Cells("Notes").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Notes").Value) Then
                            p.Comments = dgRow.Cells("Notes").Value
                        End If

                        If dgRow.Cells("Discontinued").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("Discontinued").Value) Then p.Discontinued = dgRow.Cells("Discontinued").Value
                        Else
                            p.Discontinued = False
                        End If

                        If dgRow.Cells("MinStockLevel").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("MinStockLevel").Value) Then p.MinStockLevel = dgRow.Cells("MinStockLevel").Value
                        Else
                            p.MinStockLevel = 0
                        End If

                        If dgRow.Cells("ReorderAmount").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("ReorderAmount").Value) Then p.ReorderQty = dgRow.Cells("ReorderAmount").Value
                        Else
                            p.ReorderQty = 0
                        End If

                        If dgRow.Cells("ReorderWhenLow").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("ReorderWhenLow").Value) Then p.ReorderWhenLow = dgRow.Cells("ReorderWhenLow").Value
                        Else
                            p.ReorderWhenLow = False
                        End If

                        If dgRow.Cells("Published").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("Published").Value) Then p.Published = dgRow.Cells("Published").Value
                        Else
                            p.Published = False
                        End If

                        If dgRow.Cells("Allocatable").Value IsNot DBNull.Value Then
                            ' Allocatable is the only flag whose DBNull default is True;
                            ' Discontinued, ReorderWhenLow, Published and DiscontinueWhenDepleted
                            ' default to False.
                            If Not String.IsNullOrEmpty(dgRow.Cells("Allocatable").Value) Then p.Allocatable = dgRow.Cells("Allocatable").Value
                        Else
                            p.Allocatable = True
                        End If

                        ' Locations are checked with Exists before the id is fetched. An unknown
                        ' location with auto-create off leaves LocationId as the new Product set
                        ' it.
                        If dgRow.Cells("Location").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Location").Value) Then
                            If Products.Locations.Exists(dgRow.Cells("Location").Value) Then
                                p.LocationId = Products.Locations.Id(dgRow.Cells("Location").Value, Nothing)
                            ElseIf _AutoCreateLocations Then
                                p.LocationId = Products.Locations.Add(dgRow.Cells("Location").Value, Nothing)
                            End If
                        End If

                        If dgRow.Cells("Weight").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("Weight").Value) Then p.Weight = CDbl(CDec(dgRow.Cells("Weight").Value))
                        Else
                            p.Weight = 0.0
                        End If

                        If dgRow.Cells("LoyaltyPoints").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("LoyaltyPoints").Value) Then p.LoyaltyPoints = dgRow.Cells("LoyaltyPoints").Value
                        Else
                            p.LoyaltyPoints = 0
                        End If

                        If dgRow.Cells("DiscontinueWhenOut").Value IsNot DBNull.Value Then
                            If Not String.IsNullOrEmpty(dgRow.Cells("DiscontinueWhenOut").Value) Then p.DiscontinueWhenDepleted = dgRow.Cells("DiscontinueWhenOut").Value
                        Else
                            p.DiscontinueWhenDepleted = False
                        End If

                        ' Every imported new product gets these fixed values, whatever the grid
                        ' contains.
                        p.WebInfoPresent = False
                        p.ItemTypeId = 1
                        p.DateAddedToPelviria = Now

                        ' A new product must end up with a non-zero subcategory; if not, this
                        ' throws and the whole import stops at this row. In practice this needs
                        ' both Category and Subcategory to resolve, either by existing or by being
                        ' auto-created.
                        If p.SubcategoryId IsNot Nothing AndAlso p.SubcategoryId <> 0 Then
                            ' All okay, do nowt
                        Else
                            Throw New Exception("Product Subcategory cannot be NULL - please contact support@helpdesk.example with this message.")
                        End If

                        ' Conditions are only ever looked up, never created; an unknown condition
                        ' name is silently ignored.
                        If dgRow.Cells("Condition").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Condition").Value) Then
                            If Products.Conditions.Exists(dgRow.Cells("Condition").Value) Then
                                p.ConditionId = Products.Conditions.Id(dgRow.Cells("Condition").Value, Nothing)
                            End If
                        End If

                        If dgRow.Cells("ConditionNotes").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ConditionNotes").Value) Then
                            p.ConditionDescription = dgRow.Cells("ConditionNotes").Value
                        End If

                        If dgRow.Cells("Tags").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Tags").Value) Then
                            p.Tags = dgRow.Cells("Tags").Value
                        End If


                        ' Nothing is passed as the context here, while the update branch passes
                        ' the tracking context it created.
                        Products.Add(p, Nothing)
                    Else
                        ' A tracking context is created for each updated row. The product is
                        ' loaded through it and saved through it, so the same context has to be
                        ' used for both calls.
                        Dim db As IXTETOR.db.PelviriaEntities = RenvaTraConnector.ContextWithTracking(Nothing)
                        ' From here on, an empty or DBNull cell never changes the existing
                        ' product, and no defaults are applied, unlike the new-product branch.
                        Dim p As IXTETOR.db.Product = Products.Product(dgRow.Cells("ExistingProductSKU").Value, db)

                        If dgRow.Cells("Description").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Description").Value) Then
                            p.Description = dgRow.Cells("Description").Value
                        End If

                        If dgRow.Cells("CostPrice").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("CostPrice").Value) Then
                            p.CostPrice = CDec(dgRow.Cells("CostPrice").Value)
                            p.PriceChangeDate = Now
                        End If

                        If dgRow.Cells("StockLevel").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("StockLevel").Value) Then
                            ' For example, with a stored level of 10 and a cell of 5, overwriting
                            ' gives 5 and accumulating gives 15.
                            If _OverwriteStockLevels Then
                                p.StockLevel = dgRow.Cells("StockLevel").Value
                            Else
                                ' A stored level of Nothing cannot be added to, so the cell value
                                ' is taken as it is.
                                If p.StockLevel Is Nothing Then
                                    p.StockLevel = dgRow.Cells("StockLevel").Value
                                Else
                                    p.StockLevel += dgRow.Cells("StockLevel").Value
                                End If
                            End If
                        End If

                        ' Category and subcategory are resolved as in the new-product branch, but
                        ' the update is not rejected when the subcategory comes out as 0.
                        Dim categoryId As Integer = 0
                        If dgRow.Cells("Category").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Category").Value) Then
                            categoryId = Products.Categories.Id(dgRow.Cells("Category").Value, Nothing)
                            If _AutoCreateCategories AndAlso categoryId = 0 Then
                                categoryId = Products.Categories.Add(dgRow.Cells("Category").Value, 0, 0, Nothing)
                            End If
                            p.CategoryId = categoryId
                        End If

                        If dgRow.Cells("Subcategory").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Subcategory").Value) Then
                            ' Here too IIf evaluates the lookup even when categoryId is 0.
                            Dim subcategoryId As Integer = IIf(categoryId > 0, Products.Categories.Subcategories.Id(dgRow.Cells("Subcategory").Value, categoryId, Nothing), 0)
                            If _AutoCreateSubCategories AndAlso subcategoryId = 0 AndAlso categoryId > 0 Then
                                subcategoryId = Products.Categories.Subcategories.Add(dgRow.Cells("Subcategory").Value, categoryId, 0, 0, Nothing)
                            End If
                            p.SubcategoryId = subcategoryId
                        End If

                        If dgRow.Cells("OurSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("OurSKU").Value) Then
                            p.OurStockCode = dgRow.Cells("OurSKU").Value
                        End If

                        If dgRow.Cells("EAN").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("EAN").Value) Then
                            p.EANCode = dgRow.Cells("EAN").Value
                        End If

                        If dgRow.Cells("Manufacturer").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Manufacturer").Value) Then
                            Dim manufacturerId As Integer = Manufacturers.Id(dgRow.Cells("Manufacturer").Value, Nothing)
                            If _AutoCreateManufacturers AndAlso manufacturerId = 0 Then
                                manufacturerId = Manufacturers.Add(dgRow.Cells("Manufacturer").Value, Nothing)
                            End If
                            p.ManufacturerId = manufacturerId
                        End If

                        If dgRow.Cells("ManufacturerSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ManufacturerSKU").Value) Then
                            p.ManufacturerStockCode = dgRow.Cells("ManufacturerSKU").Value
                        End If


                        If dgRow.Cells("Supplier").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Supplier").Value) Then
                            Dim supplierId As Integer = Suppliers.SupplierId(dgRow.Cells("Supplier").Value, Nothing)
                            If _AutoCreateSuppliers AndAlso supplierId = 0 Then
                                supplierId = Suppliers.Add(dgRow.Cells("Supplier").Value)
                            End If
                            p.SupplierId = supplierId
                        End If

                        If dgRow.Cells("SupplierSKU").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("SupplierSKU").Value) Then
                            p.SupplierStockCode = dgRow.Cells("SupplierSKU").Value
                        End If

                        If dgRow.Cells("RetailMargin").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("RetailMargin").Value) Then
                            p.RetailMargin = CType(CDec(dgRow.Cells("RetailMargin").Value), Double)
                        End If

                        If dgRow.Cells("TradeMargin").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("TradeMargin").Value) Then
                            p.TradeMargin = CType(CDec(dgRow.Cells("TradeMargin").Value), Double)
                        End If

                        If dgRow.Cells("TaxCode").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("TaxCode").Value) Then
                            p.TaxId = IXTETOR.Tax.TaxIdBy(dgRow.Cells("TaxCode").Value, Nothing)
                        End If

                        If dgRow.Cells("Notes").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Notes").Value) Then
                            p.Comments = dgRow.Cells("Notes").Value
                        End If

                        ' Boolean and numeric fields use the same emptiness test as text fields,
                        ' so blank cells keep the stored values.
                        If dgRow.Cells("Discontinued").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Discontinued").Value) Then
                            p.Discontinued = dgRow.Cells("Discontinued").Value
                        End If

                        If dgRow.Cells("MinStockLevel").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("MinStockLevel").Value) Then
                            p.MinStockLevel = dgRow.Cells("MinStockLevel").Value
                        End If

                        If dgRow.Cells("ReorderAmount").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ReorderAmount").Value) Then
                            p.ReorderQty = dgRow.Cells("ReorderAmount").Value
                        End If

                        If dgRow.Cells("ReorderWhenLow").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ReorderWhenLow").Value) Then
                            p.ReorderWhenLow = dgRow.Cells("ReorderWhenLow").Value
                        End If

                        If dgRow.Cells("Published").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Published").Value) Then
                            p.Published = dgRow.Cells("Published").Value
                        End If

                        If dgRow.Cells("Allocatable").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Allocatable").Value) Then
                            p.Allocatable = dgRow.Cells("Allocatable").Value
                        End If

                        ' The lookup calls here pass Nothing, not db, so they do not go through
                        ' the tracking context that holds the product.
                        If dgRow.Cells("Location").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Location").Value) Then
                            If Products.Locations.Exists(dgRow.Cells("Location").Value) Then
                                p.LocationId = Products.Locations.Id(dgRow.Cells("Location").Value, Nothing)
                            ElseIf _AutoCreateLocations Then
                                p.LocationId = Products.Locations.Add(dgRow.Cells("Location").Value, Nothing)
                            End If
                        End If

                        If dgRow.Cells("Weight").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Weight").Value) Then
                            p.Weight = CDbl(CDec(dgRow.Cells("Weight").Value))
                        End If

                        If dgRow.Cells("LoyaltyPoints").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("LoyaltyPoints").Value) Then
                            p.LoyaltyPoints = dgRow.Cells("LoyaltyPoints").Value
                        End If

                        If dgRow.Cells("DiscontinueWhenOut").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("DiscontinueWhenOut").Value) Then
                            p.DiscontinueWhenDepleted = dgRow.Cells("DiscontinueWhenOut").Value
                        End If

                        If dgRow.Cells("Condition").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Condition").Value) Then
                            If Products.Conditions.Exists(dgRow.Cells("Condition").Value) Then
                                p.ConditionId = Products.Conditions.Id(dgRow.Cells("Condition").Value, Nothing)
                            End If
                        End If

                        If dgRow.Cells("ConditionNotes").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("ConditionNotes").Value) Then
                            p.ConditionDescription = dgRow.Cells("ConditionNotes").Value
                        End If

                        If dgRow.Cells("Tags").Value IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dgRow.Cells("Tags").Value) Then
                            p.Tags = dgRow.Cells("Tags").Value
                        End If

                        ' Saves the edits made through the context that loaded the product.
                        Products.Update(p, db)
                    End If
                End If
                ' Advanced for every row, ticked or not, so the value never passes the Maximum set
                ' from Rows.Count.
                ProgressBar1.Value += 1
                Application.DoEvents()
            Next
        Catch ex As Exception
            ' Marking the result Abort here stops the Finally block from replacing it with OK.
            MessageBox.Show("Could not import products." & vbNewLine & vbNewLine & ex.Message, "Import Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Finally
            ' The changed caption is what btnCancel_Click uses to tell that an import run has
            ' finished.
            btnCancel.Text = "&Close"
            ' A run that finishes without an exception, even one with no ticked rows, ends as OK.
            If Me.DialogResult <> Windows.Forms.DialogResult.Abort Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End Try
    End Sub

    ''' <summary>
    ''' After btnGo has run, the caption reads "&amp;Close" and the form returns OK, or keeps Abort
    ''' if a failure already set it. Before any run, the form returns Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        If btnCancel.Text = "&Close" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub
End Class
