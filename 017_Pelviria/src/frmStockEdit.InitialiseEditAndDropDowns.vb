' Loads a product and fills the product edit form with it. InitialiseEdit loads the product and
' its allocated stock on the thread pool, then loads the subcategories of the product's category.
' Back on the form's thread, it binds the subcategory list and copies each product field into its
' control. Cost price and both margins are stored twice, as working and original values. The
' supplier, category and location lists are filled by separate async methods that fetch off the UI
' thread and bind only when rows come back. A SelectedValue assignment needs its list already
' bound with a ValueMember, so those lists must be populated before InitialiseEdit selects values
' in them.
Imports IXTETOR
Imports System.Data.Entity
Imports IXTETOR.db

Partial Public Class frmStockEdit

	Inherits System.Windows.Forms.Form

#Region "Populate Drop Down lists"

    Private Async Function InitialiseEdit() As Task

        'force update of total amounts since amount / discount can be changed on this form
        '   also store original values so we can track if future changes are made...

        Me.Text = "Edit Product " & SKU

        ' GetProduct loads the product through this form-held context, so later edits to that
        ' entity are tracked by it.
        Me.ProductContext = RenvaTraConnector.ContextWithTracking() 'need to load edit data with tracking!

        Dim GetProductTask As Task

        GetProductTask = Task.Run(Sub() GetProduct())

        ' Only the product load is awaited here, so the lookup load below never starts before
        ' GetProduct has finished.
        Await Task.WhenAll(GetProductTask)

        ' PopulateLookupData reads Product.CategoryId, so it can only start once GetProduct has
        ' set Product.
        Dim GetLookupDataTask = Task.Run(Sub() PopulateLookupData())

        ' The product task is already complete, so this waits for the lookup load. The code after
        ' it resumes on the form's thread, while the loads run on the thread pool.
        Await Task.WhenAll(GetProductTask, GetLookupDataTask)

        ddlSubcategory.DataSource = Subcategories
        ddlSubcategory.ValueMember = PropName(Function() Subcategories(0).SubCategoryId)
        ddlSubcategory.DisplayMember = PropName(Function() Subcategories(0).Description)

        ' A null id skips the assignment, leaving whatever entry the list already shows.
        If Product.ManufacturerId.HasValue Then
            ddlManufacturer.SelectedValue = Product.ManufacturerId
        End If

        If Product.CategoryId.HasValue Then
            ddlCategory.SelectedValue = Product.CategoryId
        End If

        If Product.SubcategoryId.HasValue Then
            ddlSubcategory.SelectedValue = Product.SubcategoryId
        End If

        txtOurStockCode.Text = Product.OurStockCode
        txtManuStockCode.Text = Product.ManufacturerStockCode
        txtEANNo.Text = Product.EANCode
        txtDescription.Text = Product.Description

        If Product.Weight.HasValue Then
            txtShippingWeight.Text = Product.Weight.Value
        End If

        ' A supplier id of 0 is treated like no supplier and leaves the selection unchanged.
        If Product.SupplierId.HasValue AndAlso Product.SupplierId > 0 Then
            ddlSupplier.SelectedValue = Product.SupplierId
        End If

        txtSupplierStockNo.Text = Product.SupplierStockCode

        'set the tax select value
        If Product.TaxId.HasValue Then
            ddlVatRates.SelectedValue = Product.TaxId
        End If

        ' When a value is null, neither its working nor its original field is set, so both keep
        ' their earlier values.
        If Product.CostPrice.HasValue Then
            txtCostPrice.Text = Product.CostPrice.Value
            Me._CostPrice = Product.CostPrice.Value
            Me._OriginalCostPrice = Me._CostPrice
        End If

        If Product.TradeMargin.HasValue Then
            txtTradeMargin.Text = Product.TradeMargin.Value
            Me._OriginalTradeMargin = Product.TradeMargin.Value
            Me._TradeMargin = Product.TradeMargin.Value
        End If

        If Product.RetailMargin.HasValue Then
            txtRetailMargin.Text = Product.RetailMargin.Value
            Me._OriginalRetailMargin = Product.RetailMargin.Value
            Me._RetailMargin = Product.RetailMargin.Value
        End If

        ' A null stock level shows 0, so the free-stock figure below always has a number to parse.
        If Product.StockLevel.HasValue Then
            txtStockLevel.Text = Product.StockLevel.Value
        Else
            txtStockLevel.Text = 0
        End If
        'update the allocated/free stock amounts...
        Try
            ' Subtraction binds tighter than &, so free stock is computed first, e.g. stock 10
            ' with 3 allocated gives "3/7". If the text does not convert to an Integer, the catch
            ' falls back to "allocated/0", and then to "0/0".
            lblAllocatedFree.Text = Me._StockAllocated & "/" & CInt(txtStockLevel.Text) - Me._StockAllocated
        Catch
            Try
                lblAllocatedFree.Text = Me._StockAllocated & "/0"
            Catch
                lblAllocatedFree.Text = "0/0"
            End Try
        End Try

        cbReorderWhenLow.Checked = Product.ReorderWhenLow

        If Product.MinStockLevel.HasValue Then
            txtReorderLevel.Text = Product.MinStockLevel.Value
        Else
            txtReorderLevel.Text = "0"
        End If
        If Product.ReorderQty.HasValue Then
            txtReorderAmount.Text = Product.ReorderQty.Value
        Else
            txtReorderAmount.Text = "0"
        End If

        txtNotes.Text = Product.Comments

        If Product.DiscontinueWhenDepleted.HasValue Then
            cbxDiscontinueWhenDepleted.Checked = Product.DiscontinueWhenDepleted.Value
        End If

        ' GetValueOrDefault gives False for a null flag, the same result as the If/Else used for
        ' Published and Allocatable.
        cbxDiscontinued.Checked = Product.Discontinued.GetValueOrDefault()

        If Product.Published.HasValue Then
            chkPublish.Checked = Product.Published.Value
        Else
            chkPublish.Checked = False
        End If

        If Product.Allocatable.HasValue Then
            chkEnableStockControl.Checked = Product.Allocatable.Value
        Else
            chkEnableStockControl.Checked = False
        End If

        If Product.LoyaltyPoints.HasValue Then
            txtLoyaltyPoints.Text = Product.LoyaltyPoints.Value
        End If

        If Product.LocationId.HasValue Then
            ddlLocation.SelectedValue = Product.LocationId
        End If

        If Product.ConditionId.HasValue Then
            ddlConditions.SelectedValue = Product.ConditionId
        End If

        If Product.ConditionDescription IsNot Nothing Then
            txtProductConditionNotes.Text = Product.ConditionDescription
        End If

        ' A null or False flag marks the product info as new; nothing here ever sets it back to
        ' False.
        If Not Product.WebInfoPresent.GetValueOrDefault() Then Me.ProductInfoIsNew = True

        If Product.Tags IsNot Nothing Then
            txtTags.Text = Product.Tags
        End If

    End Function

    Private Async Function PopulateSuppliersDropDownListAsync() As Task
        ' The await resumes on the caller's context, so the binding below runs on that thread. An
        ' empty result leaves the list's previous data source in place.
        Suppliers = Await IXTETOR.Suppliers.DropDownListDataAsync(Nothing)
            If Suppliers.Count > 0 Then

                ddlSupplier.DataSource = Suppliers
                ddlSupplier.ValueMember = PropName(Function() Suppliers(0).SupplierId)
                ddlSupplier.DisplayMember = PropName(Function() Suppliers(0).Name)

            End If
    End Function

    Private Async Function PopulateCategoriesDropDownListAsync() As Task
        ' GetCategories fills the shared Categories field on the thread pool; the binding after
        ' the await reads it.
        Await Task.Run(Sub() GetCategories())

        If Categories.Count > 0 Then
            ' ValueMember and DisplayMember are set before DataSource here, while the other lists
            ' set DataSource first.
            ddlCategory.ValueMember = PropName(Function() Categories(0).CategoryId)
            ddlCategory.DisplayMember = PropName(Function() Categories(0).Description)
            ddlCategory.DataSource = Categories
        End If
    End Function

    Private Async Function PopulateLocationsDropDownListAsync() As Task
        Await Task.Run(Sub() GetLocations())

        ' With no locations, the list stays unbound, and any LocationId selection made later has
        ' nothing to select.
        If Locations.Count > 0 Then
            ddlLocation.DataSource = Locations
            ddlLocation.ValueMember = PropName(Function() Locations(0).LocationId)
            ddlLocation.DisplayMember = PropName(Function() Locations(0).Description)
        End If
    End Function

    ''' <summary>Loads the product to edit on the form's tracking context, and its allocated stock.</summary>
    Private Sub GetProduct()
        Product = IXTETOR.Products.Product(SKU, ProductContext)
        ' The allocated count is read with Nothing instead of ProductContext, so it does not use
        ' the form's tracking context.
        _StockAllocated = IXTETOR.Products.Allocated(SKU, Nothing)
    End Sub

    ''' <summary>The subcategories of the product's category, for its subcategory list.</summary>
    Private Sub PopulateLookupData()
        ' A product with no category asks for the subcategories of id 0.
        Subcategories = IXTETOR.Products.Categories.Subcategories.List(If(Product.CategoryId, 0))
    End Sub

    Private Sub GetCategories()
        ' Feeds PopulateCategoriesDropDownListAsync, which binds the list only if this returns at
        ' least one row.
        Categories = IXTETOR.Products.Categories.List(False, Nothing)
    End Sub

    Private Sub GetLocations()
        ' Feeds PopulateLocationsDropDownListAsync through the shared Locations field.
        Locations = IXTETOR.Products.Locations.List(Nothing)
    End Sub

#End Region

End Class
