' Bulk-edits a set of products. The caller adds SKUs with AddProduct and sets FormCreateReason
' before the form is shown. Load fills labels and drop-downs, runs the setup for the chosen
' reason, records the starting price and margin text, then marks the form initialised. OK
' validates each field whose button has a non-zero ImageIndex. It then loads every listed product
' through one tracking context, writes only the fields whose buttons are non-zero, and logs a
' history event for each product. Finally it refreshes the stock grid and closes the form with
' DialogResult.OK.
Imports IXTETOR
Imports IXTETOR.RenvaTraConnector

Partial Public Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

    Public Property CostPrice As Decimal
        Get
            ' This property and the other price, flag and Creator properties below simply read and
            ' write their backing fields, with no validation or change notification.
            Return _CostPrice
        End Get
        Set(ByVal Value As Decimal)
            _CostPrice = Value
        End Set
    End Property

    Public Property RetailPriceExVAT As Decimal
        Get
            Return _RetailPriceExVAT
        End Get
        Set(ByVal Value As Decimal)
            _RetailPriceExVAT = Value
        End Set
    End Property

    Public Property TradePriceExVAT As Decimal
        Get
            Return _TradePriceExVAT
        End Get
        Set(ByVal Value As Decimal)
            _TradePriceExVAT = Value
        End Set
    End Property

    Public Property ApplyChangesToThisOrderOnly As Boolean
        Get
            Return _ApplyChangesToThisOrderOnly
        End Get
        Set(ByVal Value As Boolean)
            _ApplyChangesToThisOrderOnly = Value
        End Set
    End Property

    Public Property CreateReadOnly As Boolean
        Get
            Return _CreateReadOnly
        End Get
        Set(ByVal Value As Boolean)
            _CreateReadOnly = Value
        End Set
    End Property

    Public Property PriceHasChanged As Boolean
        Get
            Return _PriceHasChanged
        End Get
        Set(ByVal Value As Boolean)
            _PriceHasChanged = Value
        End Set
    End Property

    Public Property Creator As Object
        Get
            Return _Creator
        End Get
        Set(ByVal Value As Object)
            _Creator = Value
        End Set
    End Property

    Public Property DataChanged As Boolean
        Get
            Return _DataChanged
        End Get
        Set(ByVal Value As Boolean)
            _DataChanged = Value
        End Set
    End Property

    ' STEP 1: Determines method returned from the form
    '''<summary>Operation to perform upon closing of frmProductBulkEditor</summary>
    Public Property FormCreateReason As BulkEditFormCreateReasons
        Get
            ' Load reads this value. Only befcrEditProducts is accepted; any other value,
            ' including an unset default, makes Load throw. Callers must therefore assign it
            ' before the form loads.
            Return _FormCreateReason
        End Get
        Set(ByVal Value As BulkEditFormCreateReasons)
            _FormCreateReason = Value
        End Set
    End Property

    '''<summary>SKU of the product</summary>
    Public Property SKU As Integer
        Get
            Return _SKU
        End Get
        Set(ByVal Value As Integer)
            _SKU = Value
        End Set
    End Property

    '''<summary>Whether or not the product is published</summary>
    Public Property Publish As Boolean
        Get
            Return _Publish
        End Get
        Set(ByVal Value As Boolean)
            _Publish = Value
        End Set
    End Property

    '''<summary>Item Group ID in database</summary>
    Public Property Category As Integer
        Get
            ' Reads and writes _ItemType, so Category and _ItemType always hold the same value.
            Return _ItemType
        End Get
        Set(ByVal Value As Integer)
            _ItemType = Value
        End Set
    End Property

    '''<summary>Item SubGroup ID in database</summary>
    Public Property Subcategory As Integer
        Get
            ' Reads and writes _SubItemType, so Subcategory and _SubItemType always hold the same
            ' value.
            Return _SubItemType
        End Get
        Set(ByVal Value As Integer)
            _SubItemType = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds a new product to the list
    ''' </summary>
    ''' <param name="SKU">SKU of the product</param>
    Public Sub AddProduct(ByVal SKU As Integer)
        ' btnOk_Click converts each entry with CInt and fetches that product through the tracking
        ' context. SKUs must therefore be added before OK is pressed for them to be edited.
        _ProductList.Add(SKU)
    End Sub

    ''' <summary>
    ''' This subroutine generates the information in the information tab
    ''' </summary>
    Private Sub UpdateInfoTab()

    End Sub

    Private Sub frmStockEdit_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Any exception during setup, including the one thrown for a missing create reason, is
        ' caught below. It is shown in a message box, and the form stays open with _initalised
        ' left False because the assignment at the end is skipped.
        Try
            ' Set the publish checkbox label from config
            cbPublish.Text = Config.Products.PublishLabel

            ' Determine and display what the tax name is (Taken from config, Currency Rate Definition)
            TaxName = Config.Finance.RegionCurrencyTaxName

            ' Set the text of the VAT labels to the tax name
            lblVatRate.Text = TaxName
            ' The trade and retail labels prefix the configured tax name. For a tax name of "VAT",
            ' both read "Inc VAT".
            lblTradeVAT.Text = "Inc " & TaxName
            lblRetailVAT.Text = "Inc " & TaxName

            ' If the stock level is the 'quantity on hand' rather than free stock, change the name of that box
            If Config.Products.StockControlMode = Config.Products.StockControlModes.scmAutomatic Then
                ' Only automatic stock control renames the label. In any other mode the designer
                ' text is kept, and btnOk_Click picks its matching error wording by the same test.
                lblStockLevel.Text = "Stock Level On Hand"
            End If

            ' Initialise each drop down list
            InitialiseDropDownLists()

            ' The form should always be created with a reason
            Select Case FormCreateReason
                ' This switch runs after the drop-down lists are initialised, so the edit setup
                ' runs against lists that have already been filled.
                Case BulkEditFormCreateReasons.befcrEditProducts
                    InitialiseEditProducts()
                Case Else
                    ' This throw is caught by the handler's own Catch, which shows the full
                    ' exception text instead of letting it escape the Load event.
                    Throw New Exception("FormCreateReason must be specified by caller")
            End Select

            ' Set Tooltips
            DoTooltips()

            ' Make controls visible or not depending on whether we are VAT registered
            If Config.Finance.IsVATRegistered Then
                ' VAT-inclusive prices and the VAT rate list are shown only for a VAT-registered
                ' setup. The same six controls are hidden in the Else branch, so the two branches
                ' must be kept in step.
                ddlVatRates.Visible = True
                txtTradeIncVAT.Visible = True
                txtRetailIncVAT.Visible = True
                lblVatRate.Visible = True
                lblTradeVAT.Visible = True
                lblRetailVAT.Visible = True
            Else
                ddlVatRates.Visible = False
                txtTradeIncVAT.Visible = False
                txtRetailIncVAT.Visible = False
                lblVatRate.Visible = False
                lblTradeVAT.Visible = False
                lblRetailVAT.Visible = False
            End If

            ' IIf evaluates both branches, and its result is converted to each field's type on
            ' assignment. Empty text gives 0, while text such as "12.50" is converted from the
            ' string. Non-numeric text makes the conversion throw, which ends Load in the Catch.
            _OriginalCostPrice = IIf(String.IsNullOrEmpty(txtCostPrice.Text), 0, txtCostPrice.Text)
            _OriginalRetailPrice = IIf(String.IsNullOrEmpty(txtRetailPrice.Text), 0, txtRetailPrice.Text)
            _OriginalTradePrice = IIf(String.IsNullOrEmpty(txtTradePrice.Text), 0, txtTradePrice.Text)
            _OriginalTradeMargin = IIf(String.IsNullOrEmpty(txtTradeMargin.Text), 0, txtTradeMargin.Text)
            _OriginalRetailMargin = IIf(String.IsNullOrEmpty(txtRetailMargin.Text), 0, txtRetailMargin.Text)

            ' The original values are captured before PushUpdateFromCostPrice runs, so they hold
            ' the text as it stood after the edit setup, not after the push.
            PushUpdateFromCostPrice()

            ' The four price buttons are reset to bisNoChange after the push, whatever state the
            ' push left them in. The form therefore opens with these prices unmarked.
            SetButtonImage(btnTradePrice, ButtonImageStates.bisNoChange)
            SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
            SetButtonImage(btnRetailPrice, ButtonImageStates.bisNoChange)
            SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)

            ' Mark as initialised - We can now handle events such as textbox keypresses etc
            _initalised = True
        Catch ex As Exception
            ' ToString includes the exception type and stack trace, not just the message, so the
            ' box can be long.
            MessageBox.Show("Could not load products." & vbCrLf & vbCrLf & ex.ToString())
        End Try
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Each failed check below shows a message and uses Exit Sub. This leaves the form open
        ' with nothing written, so every check runs before the first product is touched.
        Try
            ' Clear the error providers
            ErrorProvider1.SetError(txtStockLevel, "")
            ' Only these eight controls have their error text cleared at the start. Errors on the
            ' other controls set further down keep their previous text until set again.
            ErrorProvider1.SetError(txtTradeMargin, "")
            ErrorProvider1.SetError(ddlManufacturer, "")
            ErrorProvider1.SetError(ddlCategory, "")
            ErrorProvider1.SetError(ddlSubcategory, "")
            ErrorProvider1.SetError(txtDescription, "")
            ErrorProvider1.SetError(txtReorderLevel, "")
            ErrorProvider1.SetError(txtReorderAmount, "")

            ' Test if we can convert the stock level text box into an integer
            Try
                If btnStockLevel.ImageIndex = 1 Then
                    ' Assigning the text to an Integer forces the late-bound conversion. Empty or
                    ' non-numeric text throws and lands in the inner Catch. Text such as "12.5"
                    ' converts by rounding and passes.
                    Dim testval As Integer = txtStockLevel.Text
                End If
            Catch ex As Exception
                ' The message wording follows the stock control mode, matching the label chosen in
                ' Load.
                ErrorProvider1.SetIconAlignment(txtStockLevel, ErrorIconAlignment.MiddleLeft)
                If Config.Products.StockControlMode = Config.Products.StockControlModes.scmAutomatic Then
                    ErrorProvider1.SetError(txtStockLevel, "'Stock Level On Hand' is invalid")
                    MessageBox.Show("Please check the 'Stock Level On Hand' value, it appears to be invalid.", "Stock Level On Hand Invalid", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    ErrorProvider1.SetError(txtStockLevel, "'Stock Level' is invalid")
                    MessageBox.Show("Please check the 'Stock Level' value, it appears to be invalid.", "Stock Level Invalid", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
                Exit Sub
            End Try

            ' The trade and retail price validators run before every field check that follows
            ' them. A False result stops the save, and the validators show their own feedback.
            If Not ValidateTradePrices() Then
                Exit Sub
            End If

            If Not ValidateRetailPrices() Then
                Exit Sub
            End If

            If btnNotes.ImageIndex = 1 Then
                ' Notes are limited to 255 characters, checked only when the notes button's
                ' ImageIndex is 1. The notes tab is selected so the error icon is visible.
                If txtNotes.Text.Length > 255 Then
                    MessageBox.Show("Notes cannot be more than 255 characters long.", "Notes", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(txtNotes, "Notes cannot be more than 255 characters long")
                    TabControl1.SelectedTab = tpNotes
                    Exit Sub
                End If
            End If

            ' Run some sanity checks
            If btnManufacturer.ImageIndex = 1 Or btnManufacturer.ImageIndex = 2 Then
                ' Manufacturer is required when the button's ImageIndex is 1 or 2. Empty text
                ' stops the save.
                If ddlManufacturer.Text = String.Empty Then
                    MessageBox.Show("Please select a manufacturer for this product", "Manufacturer", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(ddlManufacturer, "Please select a manufacturer for this product")
                    Exit Sub
                End If
            End If

            ' Run some sanity checks
            If (btnCategory.ImageIndex = 1 Or btnCategory.ImageIndex = 2) Then
                ' Category follows the same rule as manufacturer. In addition, the text "0" is
                ' rejected, but only when ImageIndex is 1; with ImageIndex 2 a "0" passes.
                If ddlCategory.Text = String.Empty Then
                    MessageBox.Show("Please select a category for this product", "Category", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(ddlCategory, "Please select a category for this product")
                    Exit Sub
                ElseIf (ddlCategory.Text = "0" And btnCategory.ImageIndex = 1) Then
                    MessageBox.Show("Please select a category for this product", "Category", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(ddlCategory, "Please select a category for this product")
                    Exit Sub
                End If
            End If

            ' Run some sanity checks
            If (btnSubcategory.ImageIndex = 1 Or btnSubcategory.ImageIndex = 2) Then
                ' Subcategory applies the same two rules as category: empty text fails for 1 or 2,
                ' and "0" fails only for 1.
                If ddlSubcategory.Text = String.Empty Then
                    MessageBox.Show("Please select a subcategory for this product", "Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(ddlSubcategory, "Please select a subcategory for this product")
                    Exit Sub
                ElseIf (ddlSubcategory.Text = "0" And btnSubcategory.ImageIndex = 1) Then
                    MessageBox.Show("Please select a subcategory for this product", "Subcategory", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(ddlSubcategory, "Please select a subcategory for this product")
                    Exit Sub
                End If
            End If

            ' Run some sanity checks
            If btnDescription.ImageIndex = 1 Then
                ' Trim makes a description of only spaces count as empty.
                If txtDescription.Text.Trim = String.Empty Then
                    MessageBox.Show("Please enter a description for this product", "Description", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    ErrorProvider1.SetError(txtDescription, "Please enter a description for this product")
                    Exit Sub
                End If
            End If

            If btnStockLevel.ImageIndex = 1 Then
                ' This runs only after the conversion test at the top has passed for ImageIndex 1,
                ' so CDbl here does not see unconvertible text. A value such as "-3" stops the
                ' save.
                If CDbl(txtStockLevel.Text) < 0 Then
                    ErrorProvider1.SetError(txtStockLevel, "Please enter a positive stock level value")
                    MessageBox.Show("Please enter a positive stock level value", "Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
            End If

            ' Test that the shipping weight has a valid number
            If btnShippingWeight.ImageIndex = 1 Then
                ' An empty shipping weight passes validation and is later written as 0.
                ' Non-numeric and negative values both select the details tab before stopping.
                If Not String.IsNullOrEmpty(txtShippingWeight.Text) Then
                    If Not IsNumeric(txtShippingWeight.Text) Then
                        ErrorProvider1.SetError(txtShippingWeight, "Shipping weight is not a valid number")
                        TabControl1.SelectedTab = tpDetails
                        MessageBox.Show("Shipping weight is not a valid number", "Shipping Weight", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    ElseIf CDbl(txtShippingWeight.Text) < 0 Then
                        ErrorProvider1.SetError(txtShippingWeight, "Shipping weight cannot be less than zero")
                        TabControl1.SelectedTab = tpDetails
                        MessageBox.Show("Shipping weight cannot be less than zero", "Shipping Weight", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                End If
            End If

            ' AndAlso skips the SelectedValue test unless the location button's ImageIndex is 1.
            If btnLocation.ImageIndex = 1 AndAlso ddlLocation.SelectedValue Is Nothing Then
                ErrorProvider1.SetError(ddlLocation, "Invalid product location")
                TabControl1.SelectedTab = tpStockLevels
                MessageBox.Show("Please select a valid product location", "Product Location", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            If btnCondition.ImageIndex = 1 Then
                ' The first entry in the conditions list, index 0, is rejected as well as having
                ' no selection. That first entry cannot be saved as a condition.
                If ddlConditions.SelectedValue Is Nothing OrElse ddlConditions.SelectedIndex = 0 Then
                    ErrorProvider1.SetError(ddlConditions, "Invalid product condition")
                    TabControl1.SelectedTab = tpCondition
                    MessageBox.Show("Please select a valid product condition", "Product Condition", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
            End If

            If btnStockLevel.ImageIndex = 1 Then
                If CDbl(txtStockLevel.Text) < 0 Then
                    ErrorProvider1.SetError(txtStockLevel, "Please enter a positive stock level value")
                    MessageBox.Show("Please enter a positive stock level value", "Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                Else
                    ' Do Nothing
                End If
            End If

            If btnTradePrice.ImageIndex = 1 Then
                ' Only a numeric trade price of zero or less is rejected, and only when cost price
                ' is also numeric and above zero. For example, trade 0 with cost 5 stops the save,
                ' while trade 0 with cost 0 passes.
                If Not IsNumeric(txtTradePrice.Text) Then
                ElseIf CDbl(txtTradePrice.Text) <= 0 Then
                    If IsNumeric(txtCostPrice.Text) AndAlso CDbl(txtCostPrice.Text) > 0 Then
                        ErrorProvider1.SetError(txtTradePrice, "Trade Price must be greater than zero when cost price is greater than zero")
                        MessageBox.Show("Please enter a Trade Price greater than zero if Cost Price is also greater than zero.", "Trade Price", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        TabControl1.SelectedTab = tpPricing
                        Exit Sub
                    End If
                End If
            End If

            If btnRetailPrice.ImageIndex = 1 Then
                ' Retail price uses the same rule as trade price. For example, retail -1 with cost
                ' 2 stops the save, while retail -1 with empty cost text passes.
                If Not IsNumeric(txtRetailPrice.Text) Then
                ElseIf CDbl(txtRetailPrice.Text) <= 0 Then
                    If IsNumeric(txtCostPrice.Text) AndAlso CDbl(txtCostPrice.Text) > 0 Then
                        ErrorProvider1.SetError(txtRetailPrice, "Retail Price must be greater than zero when cost price is greater than zero")
                        MessageBox.Show("Please enter a Retail Price greater than zero if Cost Price is also greater than zero.", "Retail Price", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        TabControl1.SelectedTab = tpPricing
                        Exit Sub
                    End If
                End If
            End If

            If btnRetailIncVAT.ImageIndex = 1 Then
                ' Check if RetailIncVAT can be rounded and saved without causing a difference to the price
                If Not IsRetailIncVATValid() Then
                    ' This is the only check the user may override: Yes carries on with the save,
                    ' No stops it with nothing written.
                    If MessageBox.Show("The Retail Inc VAT price that you entered cannot be accurately stored by Pelviria due to rounding issues." & vbNewLine &
                                        "Please modify the Cost Price, Retail Margin, Retail Markup or Retail Price to achieve your desired Retail Inc VAT price." & vbNewLine & vbNewLine &
                                        "Would you like to save your changes anyway?",
                                        "Retail Inc VAT Rounding Issue",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Exclamation) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
            End If

            If btnLowStockLevel.ImageIndex = 1 Then
                ' An empty low stock level passes here. When written, CInt of the empty text
                ' throws and the fallback stores 0.
                If Not String.IsNullOrEmpty(txtReorderLevel.Text) Then
                    If Not IsNumeric(txtReorderLevel.Text) Then
                        ErrorProvider1.SetError(txtReorderLevel, "Low Stock Level is not a valid number")
                        TabControl1.SelectedTab = tpStockLevels
                        MessageBox.Show("Low Stock Level is not a valid number", "Low Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    ElseIf CDbl(txtReorderLevel.Text) < 0 Then
                        ErrorProvider1.SetError(txtReorderLevel, "Low Stock Level cannot be less than zero")
                        TabControl1.SelectedTab = tpStockLevels
                        MessageBox.Show("Low Stock Level cannot be less than zero", "Low Stock Level", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                End If
            End If

            If btnAmountToReorder.ImageIndex = 1 Then
                ' Amount to re-order follows the same rule as low stock level: empty passes and
                ' later stores 0, while non-numeric or negative text stops the save.
                If Not String.IsNullOrEmpty(txtReorderAmount.Text) Then
                    If Not IsNumeric(txtReorderAmount.Text) Then
                        ErrorProvider1.SetError(txtReorderAmount, "Amount to Re-order is not a valid number")
                        TabControl1.SelectedTab = tpStockLevels
                        MessageBox.Show("Amount to Re-order is not a valid number", "Amount to Re-order", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    ElseIf CDbl(txtReorderAmount.Text) < 0 Then
                        ErrorProvider1.SetError(txtReorderAmount, "Amount to Re-order cannot be less than zero")
                        TabControl1.SelectedTab = tpStockLevels
                        MessageBox.Show("Amount to Re-order cannot be less than zero", "Amount to Re-order", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                End If
            End If

            ' Unlike most checks above, this one runs for any non-zero ImageIndex. TryParse
            ' accepts only whole numbers, so "1.5" or "abc" stops the save, and empty text skips
            ' the check.
            If btnLoyaltyPoints.ImageIndex <> 0 AndAlso Not String.IsNullOrEmpty(txtLoyaltyPoints.Text) Then
                Dim testPoints As Integer = 0
                If Not Integer.TryParse(txtLoyaltyPoints.Text, testPoints) Then
                    ErrorProvider1.SetError(txtLoyaltyPoints, "Loyalty Points is not a valid whole number")
                    MessageBox.Show("Loyalty Points is not a valid whole number", "Loyalty Points", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
            End If

            ' One tracking context is used both to fetch every product and to pass to
            ' Products.Update, so all the edits go through the same context.
            Dim trackingContext As db.PelviriaEntities = ContextWithTracking(Nothing)
            ' Each list entry is converted with CInt and passed to trackingContext.GetProduct.
            ' ToList fetches every product before the loop starts changing any of them.
            Dim productsToUpdate As List(Of db.Product) = (From SKU In _ProductList Select CInt(SKU)).Select(AddressOf trackingContext.GetProduct).ToList()

            For Each product As db.Product In productsToUpdate

                ' Throughout the loop, a field is written only when its button's ImageIndex is
                ' non-zero. A zero index leaves that field's stored value as it was for every
                ' product.
                If btnDescription.ImageIndex <> 0 Then
                    product.Description = txtDescription.Text
                End If

                ' Manufacturer
                If btnManufacturer.ImageIndex <> 0 Then
                    ' SelectedValue is assigned late-bound, so the selected item's value is
                    ' converted to the property's type here.
                    product.ManufacturerId = ddlManufacturer.SelectedValue
                End If

                ' Category
                If btnCategory.ImageIndex <> 0 Then
                    product.CategoryId = ddlCategory.SelectedValue
                End If

                ' Subcategory
                If btnSubcategory.ImageIndex <> 0 Then
                    product.SubcategoryId = ddlSubcategory.SelectedValue
                End If

                ' Supplier
                If btnSupplier.ImageIndex <> 0 Then
                    product.SupplierId = ddlSupplier.SelectedValue
                End If

                ' Supplier Stock Code
                If btnSupplierSKU.ImageIndex <> 0 Then
                    product.SupplierStockCode = txtSupplierStockNo.Text
                End If

                ' Our Stock Code
                If btnOurSKU.ImageIndex <> 0 Then
                    product.OurStockCode = txtStockCode.Text
                End If

                ' Manufacturer Stock Code
                If btnManufacturerSKU.ImageIndex <> 0 Then
                    product.ManufacturerStockCode = txtManuStockCode.Text
                End If

                ' EAN
                If btnEAN.ImageIndex <> 0 Then
                    product.EANCode = txtEANNo.Text
                End If

                ' Shipping Weight
                If btnShippingWeight.ImageIndex <> 0 Then
                    Dim toDbl As Double = 0
                    Try
                        ' Text CDbl cannot convert falls back to 0 and is still written.
                        ' For example, an empty box stores 0.
                        toDbl = CDbl(txtShippingWeight.Text)
                    Catch
                    End Try
                    product.Weight = toDbl
                End If

                ' Publish
                If btnPublish.ImageIndex <> 0 Then
                    ' Only a Checked state gives True. Unchecked and Indeterminate both store
                    ' False.
                    product.Published = IIf(cbPublish.CheckState = CheckState.Checked, True, False)
                End If

                ' Cost Price
                If btnCostPrice.ImageIndex <> 0 Then
                    ' Update our cost price
                    product.PriceChangeDate = Now
                    ' CDec throws on empty or non-numeric cost text. The outer Catch then shows
                    ' only the message, the form stays open, and any products already handled in
                    ' this loop have already had their changes set.
                    product.CostPrice = CDec(txtCostPrice.Text)
                End If

                ' Only trigger an update to price change date if a price has actually changed - Added in Pelviria 5
                If _UpdatePriceChangeDate Then
                    ' This also stamps PriceChangeDate, independently of the cost price button.
                    ' The date is set if either condition holds.
                    product.PriceChangeDate = Now
                End If

                ' VAT Rate
                If btnVAT.ImageIndex <> 0 Then
                    product.TaxId = ddlVatRates.SelectedValue
                End If

                ' Trade Margin
                If btnTradeMargin.ImageIndex <> 0 Then
                    ' CDbl is used without a fallback, so empty margin text throws into the outer
                    ' Catch. The same applies to the retail margin below.
                    product.TradeMargin = CDbl(txtTradeMargin.Text)
                End If

                ' Retail Margin
                If btnRetailMargin.ImageIndex <> 0 Then
                    product.RetailMargin = CDbl(txtRetailMargin.Text)
                End If

                ' Stock Level
                If btnStockLevel.ImageIndex <> 0 Then
                    Dim toInt As Integer = 0
                    Try
                        ' An unparsable stock level would store 0, but the check at the top of the
                        ' handler only lets convertible text reach here when the mark is 1. The zero
                        ' mark empties the box, which stores 0.
                        toInt = CInt(txtStockLevel.Text)
                    Catch
                    End Try
                    ' The stored stock level is an Integer, so a value such as "12.5" that passed
                    ' validation is rounded by CInt before being stored.
                    product.StockLevel = toInt
                End If

                ' Location
                If btnLocation.ImageIndex <> 0 Then
                    product.LocationId = ddlLocation.SelectedValue
                End If

                ' Enable Stock Control
                If btnEnableStockControl.ImageIndex <> 0 Then
                    product.Allocatable = IIf(cbEnableStockControl.CheckState = CheckState.Checked, True, False)
                End If

                ' Reorder When Low
                If btnReorderWhenLow.ImageIndex <> 0 Then
                    product.ReorderWhenLow = IIf(cbReorderWhenLow.CheckState = CheckState.Checked, True, False)
                End If

                ' Reorder Level
                If btnLowStockLevel.ImageIndex <> 0 Then
                    Dim toInt As Integer = 0
                    Try
                        ' Validation has already ruled out non-numeric and negative text for
                        ' ImageIndex 1, so the fallback to 0 catches empty text. With other
                        ' non-zero indexes, unchecked text can also fall back to 0.
                        toInt = CInt(txtReorderLevel.Text)
                    Catch
                    End Try
                    product.MinStockLevel = toInt
                End If

                ' Amount to Re-order
                If btnAmountToReorder.ImageIndex <> 0 Then
                    Dim toInt As Integer = 0
                    Try
                        ' Same fallback as the reorder level: text CInt cannot convert is stored
                        ' as 0.
                        toInt = CInt(txtReorderAmount.Text)
                    Catch
                    End Try
                    product.ReorderQty = toInt
                End If

                ' Auto Discontinue
                If btnAutoDiscontinue.ImageIndex <> 0 Then
                    ' As with the other check boxes, only Checked stores True.
                    product.DiscontinueWhenDepleted = IIf(cbDiscontinueWhenDepleted.CheckState = CheckState.Checked, True, False)
                End If

                ' Discontinue
                If btnDiscontinue.ImageIndex <> 0 Then
                    ' Whether set here or left alone, the value of Discontinued after this line
                    ' decides whether the extra history event below is logged.
                    product.Discontinued = IIf(cbDiscontinued.CheckState = CheckState.Checked, True, False)
                End If

                ' Notes
                If btnNotes.ImageIndex <> 0 Then
                    product.Comments = txtNotes.Text
                End If

                ' Loyalty Points
                If btnLoyaltyPoints.ImageIndex <> 0 Then
                    Dim toInt As Integer = 0
                    Try
                        ' Only an empty box reaches here unparsable, and it is written as
                        ' 0.
                        toInt = Convert.ToInt32(txtLoyaltyPoints.Text)
                    Catch
                    End Try
                    product.LoyaltyPoints = toInt
                End If

                ' StockLevel - we must update this incase it has an error.
                If btnStockLevel.ImageIndex <> 0 Then
                    ' The stock check date is stamped whenever the stock level button is non-zero,
                    ' alongside the stock level written above.
                    product.LastStockCheckDate = Now
                End If

                ' Condition ID
                If btnCondition.ImageIndex <> 0 Then
                    ' SelectedValue is written late-bound. Validation rejected an empty selection
                    ' and index 0 only for ImageIndex 1.
                    product.ConditionId = ddlConditions.SelectedValue
                End If

                ' Condition Notes
                If btnConditionNotes.ImageIndex <> 0 Then
                    product.ConditionDescription = txtProductConditionNotes.Text
                End If

                ' Tags
                If btnTags.ImageIndex <> 0 Then
                    product.Tags = txtTags.Text
                End If

                ' Each product is passed to Products.Update together with the shared tracking
                ' context, one product at a time inside the loop.
                Products.Update(product, trackingContext)

                ' Log a history event
                History.ProductEvent(gCurrentUser.PelviriaUserId, "Bulk Edit", Global.IXTETOR.History.HistoryEventType.htInformation, CInt(product.SKU), ctx:=Nothing)
                ' The second event is logged for any product whose Discontinued is True at this
                ' point, including one that was already discontinued and not changed by this edit.
                If product.Discontinued Then History.ProductEvent(gCurrentUser.PelviriaUserId, "Bulk Discontinue", Global.IXTETOR.History.HistoryEventType.htInformation, CInt(product.SKU), ctx:=Nothing)
            Next

            ' Update the grid
            frmStock.RefreshProductInfo(0)
            ' DialogResult is set to OK before Close, so a caller showing this form as a dialog
            ' sees OK only when the whole loop has finished.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' Only the exception message is shown here, unlike Load, which shows the full
            ' exception text. The form stays open after a failure.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
