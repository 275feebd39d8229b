' Backs the stock-edit dialog with the values it hands back to its caller, an HTML preview of the
' product's picture and description, the OK-button save, and the defaults for a brand-new product.
' btnOk_Click checks the inputs one at a time and stops at the first failure, leaving the form
' open. It then copies control values into the shared Product object and either updates it or adds
' it, depending on FormShowReason. Next it stores ProductInfo against the resulting SKU and
' refreshes the stock list. InitialiseNew creates Product and seeds the margin, price and loyalty
' fields that a new item starts from.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class frmStockEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In the save below, these three prices are assigned only on the edit path, parsed from the
    ''' cost, trade and retail text boxes; on the new-product path they are left untouched.
    ''' </summary>
    Public Property CostPrice As Decimal
    Public Property RetailPriceExVAT As Decimal
    Public Property TradePriceExVAT As Decimal
    ''' <summary>
    ''' Set True when the user chooses to keep a price change to the current order; in that case
    ''' Product keeps its original cost and margins.
    ''' </summary>
    Public Property ApplyChangesToThisOrderOnly As Boolean
    Public Property CreateReadOnly As Boolean

    ''' <summary>
    ''' Set True during an edit save when any of cost, trade or retail differs from the original
    ''' value; nothing in this code sets it back to False.
    ''' </summary>
    Public Property PriceHasChanged As Boolean
    ''' <summary>
    ''' Its runtime type is checked during the save to decide whether to offer the this-order-only
    ''' price prompt.
    ''' </summary>
    Public Property Creator As Object
    Public Property DataChanged As Boolean
    ''' <summary>
    ''' fcrEdit runs the update path and fcrNew runs the add path; with any other value neither
    ''' product branch runs and ID stays 0.
    ''' </summary>
    Public Property FormShowReason As Globals.FormCreateReasons
    Public Property SKU As Integer
    Public Property Publish As Boolean
    ''' <summary>
    ''' Reads and writes _ItemType, which InitialiseNew uses to preselect the category when it is
    ''' greater than zero.
    ''' </summary>
    Public Property Category As Integer
        Get
            Return _ItemType
        End Get
        Set(value As Integer)
            _ItemType = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes _SubItemType; InitialiseNew replaces it with the dropdown's selection when
    ''' it is not greater than zero.
    ''' </summary>
    Public Property Subcategory As Integer
        Get
            Return _SubItemType
        End Get
        Set(value As Integer)
            _SubItemType = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the resource HTML template by replacing its IMAGE and DESCRIPTION comment markers, and
    ''' enables the delete and print buttons only when ProductInfo exists. The browser loads images
    ''' by file path, so each image is first written into a Pelviria folder under the temp path.
    ''' </summary>
    Private Sub UpdateInfoTab()

        Dim strTemplate As String = My.Resources.ProductInfoHTMLTemplate
        Dim tempFolder As String = IO.Path.GetTempPath
        ' CreateDirectory does nothing if the folder already exists, so this is safe to repeat on
        ' every refresh.
        IO.Directory.CreateDirectory(IO.Path.GetTempPath & "\Pelviria\")
        If ProductInfo IsNot Nothing Then
            'Have image and text description
            tsbDeleteProductInfo.Enabled = True
            tsbPrintProductInfo.Enabled = True
            If ProductInfo.Image IsNot Nothing Then
                ' The stored bytes are decoded into a Bitmap. The file is named from the SKU plus
                ' the extension for the image's own format, so each refresh overwrites that SKU's
                ' previous file.
                Using ms As New MemoryStream(ProductInfo.Image)
                Using bmp As New Bitmap(ms)
                bmp.Save(tempFolder & "Pelviria\" & SKU & Globals.GetExtensionfromFileFormat(bmp.RawFormat))
                strTemplate = strTemplate.Replace("<!--IMAGE-->", "<CENTER><IMG SRC=""" & tempFolder & "Pelviria\" & SKU & Globals.GetExtensionfromFileFormat(bmp.RawFormat) & """ width=""100%"" /></CENTER>")
                End Using
                End Using
            Else
                ' The placeholder picture is rewritten on every call rather than checked for
                ' first.
                My.Resources.camera2_forbidden_128.Save(tempFolder & "Pelviria\NoImage.png")
                strTemplate = strTemplate.Replace("<!--IMAGE-->", "<BR/><BR/><CENTER><IMG SRC=""" & tempFolder & "Pelviria\\NoImage.png"" /></CENTER>")
            End If

            ' The description is inserted without encoding, so any markup it contains is rendered
            ' by the browser.
            If ProductInfo.Description IsNot Nothing Then
                strTemplate = strTemplate.Replace("<!--DESCRIPTION-->", ProductInfo.Description)
            Else
                strTemplate = strTemplate.Replace("<!--DESCRIPTION-->", "<CENTER><P>No product description available.</P></CENTER>")
            End If
        Else
            'Nothing to display
            tsbDeleteProductInfo.Enabled = False
            tsbPrintProductInfo.Enabled = False
            My.Resources.camera2_forbidden_128.Save(tempFolder & "\Pelviria\NoImage.png")
            strTemplate = strTemplate.Replace("<!--IMAGE-->", "<BR/><BR/><CENTER><IMG SRC=""" & tempFolder & "\Pelviria\\NoImage.png"" /></CENTER>")
            strTemplate = strTemplate.Replace("<!--DESCRIPTION-->", "<CENTER><P>No product information available.</P></CENTER>")
        End If

        ' Assigning DocumentText loads the finished page into the Info tab.
        WebBrowser1.DocumentText = strTemplate
    End Sub

    Private Sub frmStockEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the Close at the end of a successful save.
        CleanUpIEPrintSettings()
    End Sub

    ''' <summary>
    ''' Each check below shows a message, marks the offending control and exits, which leaves the
    ''' dialog open. Only when all checks pass is Product filled and saved. Any unexpected exception
    ''' ends in the outer Catch.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try

            ' Clears icons left by an earlier attempt, so only the current failure is marked.
            ErrorProvider1.SetError(txtStockLevel, "")
            ErrorProvider1.SetError(txtTradeMargin, "")
            ErrorProvider1.SetError(ddlManufacturer, "")
            ErrorProvider1.SetError(ddlCategory, "")
            ErrorProvider1.SetError(ddlSubcategory, "")
            ErrorProvider1.SetError(txtDescription, "")
            ErrorProvider1.SetError(ddlConditions, "")

            Try
                ' The conversion exists only as a test: text that is not numeric throws, while a
                ' value such as "2.5" converts to 2 and passes. The message wording depends on the
                ' stock control mode.
                Dim stockLevelCheck As Integer = CInt(txtStockLevel.Text)
            Catch ex As Exception
                'Not an integer
                ErrorProvider1.SetIconAlignment(txtStockLevel, ErrorIconAlignment.MiddleLeft)
                If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                    ErrorProvider1.SetError(txtStockLevel, "'Stock Level On Hand' is invalid")
                    MessageBox.Show("Please check the 'Stock Level On Hand' value, it appears to be invalid.", "Stock Level On Hand Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ErrorProvider1.SetError(txtStockLevel, "'Stock Level' is invalid")
                    MessageBox.Show("Please check the 'Stock Level' value, it appears to be invalid.", "Stock Level Invalid", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End Try

            'Validate prices before saving. Dont change or format them here.
            If Not ValidateTradePrices() Then Exit Sub
            If Not ValidateRetailPrices() Then Exit Sub

            ' Dropdowns are checked by their displayed text, so an empty box counts as no
            ' selection.
            If ddlManufacturer.Text = String.Empty Then
                MessageBox.Show("Please select a manufacturer for this product", "Manufacturer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorProvider1.SetError(ddlManufacturer, "Please select a manufacturer for this product")
                Exit Sub
            End If

            If ddlCategory.Text = String.Empty Then
                MessageBox.Show("Please select a category for this product", "Category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorProvider1.SetError(ddlCategory, "Please select a category for this product")
                Exit Sub
            End If

            If ddlSubcategory.Text = String.Empty Then
                MessageBox.Show("Please select a subcategory for this product", "Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorProvider1.SetError(ddlSubcategory, "Please select a subcategory for this product")
                Exit Sub
            End If

            If txtDescription.Text.Trim = String.Empty Then
                MessageBox.Show("Please enter a description for this product", "Description", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorProvider1.SetError(txtDescription, "Please enter a description for this product")
                Exit Sub
            End If
            ' The integer test above accepts "-3", so negative stock levels are rejected here.
            If CDbl(txtStockLevel.Text) < 0 Then
                ErrorProvider1.SetError(txtStockLevel, "Please enter a positive stock level value")
                MessageBox.Show("Please enter a positive stock level value", "Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Shipping weight is optional; an empty box passes and is saved as 0 further down. On
            ' failure the Details tab is brought forward so the field is visible.
            If Not String.IsNullOrEmpty(txtShippingWeight.Text) Then
                If Not IsNumeric(txtShippingWeight.Text) Then
                    ErrorProvider1.SetError(txtShippingWeight, "Shipping weight is not a valid number")
                    TabControl1.SelectedTab = tpDetails
                    MessageBox.Show("Shipping weight is not a valid number", "Shipping Weight", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    If CDbl(txtShippingWeight.Text) < 0 Then
                        ErrorProvider1.SetError(txtShippingWeight, "Shipping weight cannot be less than zero")
                        TabControl1.SelectedTab = tpDetails
                        MessageBox.Show("Shipping weight cannot be less than zero", "Shipping Weight", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If

            ' A location must be selected; the value -1 is accepted here and stored as no location
            ' later.
            If ddlLocation.SelectedValue Is Nothing Then
                ErrorProvider1.SetError(ddlLocation, "Invalid product location")
                TabControl1.SelectedTab = tpStockLevels
                MessageBox.Show("Please select a valid product location", "Product Location", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If CDbl(txtStockLevel.Text) < 0 Then
                ErrorProvider1.SetError(txtStockLevel, "Please enter a positive stock level value")
                MessageBox.Show("Please enter a positive stock level value", "Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The rounding warning lets the user continue; only answering No cancels the save.
            If Not IsRetailIncVATValid() Then
                If MessageBox.Show("The Retail Inc VAT price that you entered cannot be accurately stored by Pelviria due to rounding issues." & vbNewLine & "Please modify the Cost Price, Retail Margin, Retail Markup or Retail Price to achieve your desired Retail Inc VAT price." & vbNewLine & vbNewLine & "Would you like to save your changes anyway?", "Retail Inc VAT Rounding Issue", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            Try
                ' The Finally restores the cursor even if the save throws.
                Cursor = Cursors.WaitCursor
                Product.SubcategoryId = ddlSubcategory.SelectedValue
                Product.SupplierId = ddlSupplier.SelectedValue
                ' These steps normalise tags, for example "red , blue, green ," becomes "red,blue,
                ' green ," then "red,blue,green ," then "red,blue,green," and finally
                ' "red,blue,green". The cleaned text is also written back to the box.
                txtTags.Text = txtTags.Text.Replace(" , ", ",")
                txtTags.Text = txtTags.Text.Replace(", ", ",")
                txtTags.Text = txtTags.Text.Replace(" ,", ",")
                txtTags.Text = txtTags.Text.TrimEnd
                txtTags.Text = txtTags.Text.TrimEnd(","c)
                Product.Tags = txtTags.Text

                ' -1 is the dropdown's value for no location and is stored as Nothing.
                If ddlLocation.SelectedValue = -1 Then
                    Product.LocationId = Nothing
                Else
                    Product.LocationId = ddlLocation.SelectedValue
                End If

                Product.ConditionId = ddlConditions.SelectedValue
                Product.ConditionDescription = txtProductConditionNotes.Text

                If String.IsNullOrEmpty(txtShippingWeight.Text) Then
                    Product.Weight = 0
                Else
                    Product.Weight = CDbl(txtShippingWeight.Text)
                End If
                Product.DiscontinueWhenDepleted = cbxDiscontinueWhenDepleted.Checked

                ' Holds the SKU used to link ProductInfo and refresh the stock list; it stays 0 if
                ' neither product branch runs.
                Dim ID As Integer = 0

                'Save existing product
                If FormShowReason = Globals.FormCreateReasons.fcrEdit Then

                    'Check if the cost, trade or retail price has changed
                    If CDbl(Decimal.Parse(txtCostPrice.Text, NumberStyles.Any)) <> _OriginalCostPrice Then
                        PriceHasChanged = True
                    End If
                    If CDbl(Decimal.Parse(txtTradePrice.Text, NumberStyles.Any)) <> _OriginalTradePrice Then
                        PriceHasChanged = True
                    End If
                    If CDbl(Decimal.Parse(txtRetailPrice.Text, NumberStyles.Any)) <> _OriginalRetailPrice Then
                        PriceHasChanged = True
                    End If

                    CostPrice = Decimal.Parse(txtCostPrice.Text, NumberStyles.Any)
                    TradePriceExVAT = Decimal.Parse(txtTradePrice.Text, NumberStyles.Any)
                    RetailPriceExVAT = Decimal.Parse(txtRetailPrice.Text, NumberStyles.Any)

                    ' This flag forces a new price-change date even when none of the three prices
                    ' differ.
                    If _UpdatePriceChangeDate Then
                        Product.PriceChangeDate = Now
                    End If

                    ' Cost and margins are written to Product only when a price changed; otherwise
                    ' Product keeps its loaded values. Only margins are stored, not the trade and
                    ' retail prices themselves.
                    If PriceHasChanged Then
                        Product.PriceChangeDate = Now

                        'Should we prompt the user to update this PO only?
                        If TypeOf Creator Is OrderForm Or TypeOf Creator Is PurchaseForm Then
                            Using PriceChangeMessage As New frmProductPriceChangePrompt
                            PriceChangeMessage.ShowDialog()
                            ' Choosing this order only restores the original cost and margins on
                            ' Product, while CostPrice and the ExVAT properties still hold the
                            ' newly entered prices.
                            If PriceChangeMessage.SavePriceForThisOrderOnly Then
                                ApplyChangesToThisOrderOnly = True
                                Product.CostPrice = _OriginalCostPrice
                                Product.RetailMargin = _OriginalRetailMargin
                                Product.TradeMargin = _OriginalTradeMargin
                            Else
                                ApplyChangesToThisOrderOnly = False
                                ' Text is assigned to numeric properties and relies on implicit
                                ' conversion.
                                Product.CostPrice = txtCostPrice.Text
                                Product.RetailMargin = txtRetailMargin.Text
                                Product.TradeMargin = txtTradeMargin.Text
                            End If
                            End Using
                        Else
                            Product.CostPrice = txtCostPrice.Text
                            Product.RetailMargin = txtRetailMargin.Text
                            Product.TradeMargin = txtTradeMargin.Text
                        End If
                    End If

                    Product.OurStockCode = IXTETOR.Helpers.RemoveLineEndings(txtOurStockCode.Text)
                    Product.Description = IXTETOR.Helpers.RemoveLineEndings(txtDescription.Text).TrimEnd
                    Product.CategoryId = ddlCategory.SelectedValue
                    Product.ManufacturerId = ddlManufacturer.SelectedValue
                    Product.ManufacturerStockCode = IXTETOR.Helpers.RemoveLineEndings(txtManuStockCode.Text)
                    Product.SupplierId = ddlSupplier.SelectedValue
                    Product.Comments = txtNotes.Text
                    Product.StockLevel = txtStockLevel.Text
                    Product.Discontinued = cbxDiscontinued.Checked
                    Product.Published = chkPublish.Checked
                    Product.Allocatable = chkEnableStockControl.Checked
                    ' An empty reorder level is stored as 0.
                    Product.MinStockLevel = If(txtReorderLevel.Text = String.Empty, 0, CInt(txtReorderLevel.Text))
                    Product.SubcategoryId = ddlSubcategory.SelectedValue
                    ' Every save counts as a stock check and stamps the current time.
                    Product.LastStockCheckDate = Now
                    Product.SupplierStockCode = IXTETOR.Helpers.RemoveLineEndings(txtSupplierStockNo.Text)
                    Product.EANCode = IXTETOR.Helpers.RemoveLineEndings(txtEANNo.Text)
                    If txtReorderAmount.Text = "" Then
                        Product.ReorderQty = 0
                    Else
                        Product.ReorderQty = txtReorderAmount.Text
                    End If
                    Product.ReorderWhenLow = cbReorderWhenLow.Checked
                    Product.TaxId = ddlVatRates.SelectedValue
                    ' Empty or non-numeric text, such as "abc", is replaced by 0, and the box
                    ' shows the corrected value too.
                    txtLoyaltyPoints.Text = IIf(String.IsNullOrEmpty(txtLoyaltyPoints.Text) Or Not (IsNumeric(txtLoyaltyPoints.Text)), 0, txtLoyaltyPoints.Text)
                    Product.LoyaltyPoints = txtLoyaltyPoints.Text

                    ' The SKU is captured before Update, because the edited product already has
                    ' one.
                    ID = Product.SKU
                    IXTETOR.Products.Update(Product, ProductContext)

                    ' An Edit event is always logged. A Discontinued event is logged whenever the
                    ' box is ticked, even if the product was already discontinued.
                    IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Edit", Nothing, Product.SKU)
                    If Product.Discontinued Then
                        IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Discontinued", Nothing, Product.SKU)
                    End If

                End If

                'Save new product
                If FormShowReason = Globals.FormCreateReasons.fcrNew Then

                    ' On the new-product path every field comes from the controls, and the
                    ' price-change prompt is never shown.
                    Product.CategoryId = ddlCategory.SelectedValue
                    Product.SubcategoryId = ddlSubcategory.SelectedValue
                    Product.ManufacturerId = ddlManufacturer.SelectedValue
                    Product.OurStockCode = IXTETOR.Helpers.RemoveLineEndings(txtOurStockCode.Text)
                    Product.Description = IXTETOR.Helpers.RemoveLineEndings(txtDescription.Text).TrimEnd
                    Product.ManufacturerStockCode = IXTETOR.Helpers.RemoveLineEndings(txtManuStockCode.Text)
                    Product.EANCode = IXTETOR.Helpers.RemoveLineEndings(txtEANNo.Text)
                    ' Cost text that cannot be converted is saved as 0 instead of stopping the
                    ' save.
                    Try
                        Product.CostPrice = CDec(txtCostPrice.Text)
                    Catch ex As Exception
                        Product.CostPrice = 0
                    End Try

                    Product.SupplierId = ddlSupplier.SelectedValue
                    Product.Comments = txtNotes.Text
                    Product.Discontinued = cbxDiscontinued.Checked
                    Product.Published = chkPublish.Checked
                    Product.Allocatable = chkEnableStockControl.Checked
                    Product.LastStockCheckDate = Now
                    If txtReorderLevel.Text = String.Empty Then
                        Product.MinStockLevel = 0
                    Else
                        Product.MinStockLevel = CInt(txtReorderLevel.Text)
                    End If

                    Product.Comments = txtNotes.Text

                    If txtStockLevel.Text = String.Empty Then
                        Product.StockLevel = 0
                    Else
                        Product.StockLevel = CInt(txtStockLevel.Text)
                    End If

                    If txtReorderLevel.Text = String.Empty Then
                        Product.MinStockLevel = 0
                    Else
                        Product.MinStockLevel = CInt(txtReorderLevel.Text)
                    End If

                    Product.SupplierStockCode = IXTETOR.Helpers.RemoveLineEndings(txtSupplierStockNo.Text)
                    ' A new product's price-change date is its creation time.
                    Product.PriceChangeDate = Now
                    If txtReorderAmount.Text = "" Then
                        Product.ReorderQty = 0
                    Else
                        Product.ReorderQty = CInt(txtReorderAmount.Text)
                    End If
                    Product.ReorderWhenLow = cbReorderWhenLow.Checked
                    Product.RetailMargin = txtRetailMargin.Text
                    Product.TradeMargin = txtTradeMargin.Text
                    Product.TaxId = ddlVatRates.SelectedValue
                    txtLoyaltyPoints.Text = IIf(String.IsNullOrEmpty(txtLoyaltyPoints.Text) Or Not (IsNumeric(txtLoyaltyPoints.Text)), 0, txtLoyaltyPoints.Text)
                    Product.LoyaltyPoints = txtLoyaltyPoints.Text
                    ' Add returns the new ID, which links the product info saved below.
                    ID = IXTETOR.Products.Add(Product)

                    IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Add", Nothing, Product.SKU)
                    If Product.Discontinued Then
                        IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Discontinued", Nothing, Product.SKU)
                    End If
                End If

                'Save new product info
                If FormShowReason = Globals.FormCreateReasons.fcrNew Then
                    If ProductInfo IsNot Nothing Then
                        ProductInfo.SKU = ID
                        IXTETOR.Products.Info.Add(ProductInfo)
                    End If
                Else
                    If ProductInfoIsNew Then
                        If ProductInfo IsNot Nothing Then
                            ProductInfo.SKU = ID
                            IXTETOR.Products.Info.Add(ProductInfo)
                        End If
                    Else
                        If ProductInfo IsNot Nothing Then
                            IXTETOR.Products.Info.Update(ProductInfo, CtxProductInfo)
                        End If
                    End If
                End If

                ' The stock list refreshes the row for ID, which is 0 if no product branch ran.
                frmStock.RefreshProductInfo(ID)

                ' DialogResult is set before Close, so the caller sees OK.
                Me.DialogResult = DialogResult.OK
                Me.Close()

            Finally
                Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            ' The full exception text, including the stack trace, is shown to the user.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a Product with zeroed prices and margins and the default tax, then preselects
    ''' condition, VAT, category and publish state. It loads the subcategories for the chosen
    ''' category and seeds margins from the subcategory defaults. Loyalty points come from the
    ''' subcategory, then the category, then 0.
    ''' </summary>
    Private Sub InitialiseNew()

        Me.Text = "Create New Product"

        Product = New IXTETOR.db.Product
        With Product
            .ReorderWhenLow = False
            .ItemTypeId = 1 'Default to 1 = Stock
            .CostPrice = 0
            .TradeMargin = 0
            .RetailMargin = 0
            .Discontinued = False
            .WebInfoPresent = False
            .ReorderWhenLow = False
            .DiscontinueWhenDepleted = False
            ' The default tax may be Nothing, so the VAT dropdown is set only when it has a value.
            .TaxId = IXTETOR.Tax.Default

            'Default condition
            Me.ddlConditions.SelectedValue = IXTETOR.Products.Conditions.DefaultId
            'Default VAT rate
            If .TaxId IsNot Nothing Then
                Me.ddlVatRates.SelectedValue = Product.TaxId
            End If
        End With

        'Set the default available product categories and subcategories
        If _ItemType > 0 Then
            ddlCategory.SelectedValue = _ItemType  'Stock
        End If

        chkPublish.Checked = _Publish

        If ddlCategory.SelectedValue IsNot Nothing Then
            ' The subcategory list is reloaded for the selected category; PropName supplies the
            ' value and display member names from the lambdas instead of string literals.
            Subcategories = IXTETOR.Products.Categories.Subcategories.List(ddlCategory.SelectedValue)
            ddlSubcategory.DataSource = Subcategories
            ddlSubcategory.ValueMember = PropName(Function() Subcategories.Item(0).SubCategoryId)
            ddlSubcategory.DisplayMember = PropName(Function() Subcategories.Item(0).Description)
        End If

        ' With no requested subcategory, the dropdown's current selection is adopted so the
        ' defaults below can use it.
        If Not _SubItemType > 0 Then
            _SubItemType = ddlSubcategory.SelectedValue
        End If

        If _SubItemType > 0 Then
            ddlSubcategory.SelectedValue = _SubItemType  'Slt
            ' A subcategory without a default margin gets 0, for example a Nothing trade margin
            ' becomes 0.
            Product.TradeMargin = If(IXTETOR.Products.Categories.Subcategories.DefaultTradeMargin(_SubItemType), 0)
            Product.RetailMargin = If(IXTETOR.Products.Categories.Subcategories.DefaultRetailMargin(_SubItemType), 0)
        End If

        ' The working price fields start at zero and the margins are copied as Double from
        ' Product.
        _CostPrice = 0
        _TradeMargin = CDbl(Product.TradeMargin)
        _RetailMargin = CDbl(Product.RetailMargin)
        _TradePrice = 0
        _RetailPrice = 0

        ' The subcategory default wins. If it is Nothing and the category default is 5, the box
        ' shows 5; if both are Nothing, it shows 0.
        Dim loyaltypoints_subcategory As Integer? = IXTETOR.Products.Categories.Subcategories.DefaultLoyaltyPoints(ddlSubcategory.SelectedValue)

        If loyaltypoints_subcategory IsNot Nothing Then
            txtLoyaltyPoints.Text = loyaltypoints_subcategory
        Else
            Dim loyaltypoints_category As Integer? = IXTETOR.Products.Categories.DefaultLoyaltyPoints(ddlCategory.SelectedValue)
            If loyaltypoints_category IsNot Nothing Then
                txtLoyaltyPoints.Text = loyaltypoints_category
            Else
                txtLoyaltyPoints.Text = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Attaches explanatory tooltips to the reorder level and reorder amount boxes.
    ''' </summary>
    Private Sub DoTooltips()
        ToolTip1.SetToolTip(txtReorderLevel, "When this number of products is hit the system" & vbNewLine &
                            "will flag the products to be re-ordered")
        ToolTip1.SetToolTip(txtReorderAmount, "When a product is flagged to be re-ordered this is the" & vbNewLine &
                            "number of products that will need to be ordered" & vbNewLine &
                            "to replenish the stock levels.")
    End Sub

End Class
