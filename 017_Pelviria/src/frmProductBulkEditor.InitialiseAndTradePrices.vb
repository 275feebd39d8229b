' Sets up a form that edits several products at once and keeps its trade-pricing fields in step
' with each other. Initialisation loads every product by SKU and checks each field for differences
' across the set. It fills a field from the first product only when all products agree on it, then
' pairs each edit button with its control through the button's Tag. Each pricing textbox handler
' turns its text into a backing field, treating blank, a lone "-" or non-numeric text as 0, then
' calls Calc routines that rebuild the other boxes from _CostPrice and _TradeMargin. Until
' _initalised is set at the end, the change handlers that check it skip marking buttons as edited.
Imports IXTETOR.Products.Categories
Imports IXTETOR.db
Imports System.Data.SqlTypes

Partial Public Class frmProductBulkEditor
    Inherits Form

    Private Sub InitialiseEditProducts()

        Me.Text = "Edit Products"

        ' The tracking context is passed to every Product load below, so all the loaded products
        ' come from one context.
        Dim PelviriaDBO = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)

        ' Each SKU in _ProductList becomes a loaded Product. The rest of the method reads
        ' MyProductList(0), so the list must hold at least one SKU.
        Dim MyProductList As List(Of Product) = (From ProductSKU As Integer In _ProductList
                                        Select Global.IXTETOR.Products.Product(ProductSKU, PelviriaDBO)).ToList

        ' Each flag starts False and can only become True, because DetectItemDifference never
        ' clears it. After the loops a flag is True if any two products disagree on that field.
        Dim DescriptionDifferent As Boolean = False
        Dim ManufacturerDifferent As Boolean = False
        Dim CategoryDifferent As Boolean = False
        Dim SubcategoryDifferent As Boolean = False
        Dim SupplierDifferent As Boolean = False
        Dim SupplierStockCodeDifferent As Boolean = False
        Dim OurStockCodeDifferent As Boolean = False
        Dim ManufacturerStockCodeDifferent As Boolean = False
        Dim EANCodeDifferent As Boolean = False
        Dim WeightDifferent As Boolean = False
        Dim PublishedDifferent As Boolean = False
        Dim CostPriceDifferent As Boolean = False
        Dim TaxDifferent As Boolean = False
        Dim TradeMarginDifferent As Boolean = False
        Dim RetailMarginDifferent As Boolean = False
        Dim StockLevelDifferent As Boolean = False
        Dim LocationDifferent As Boolean = False
        Dim EnableStockControlDifferent As Boolean = False
        Dim AutoReorderWhenLowDifferent As Boolean = False
        Dim LowStockLevelDifferent As Boolean = False
        Dim AmountToReorderDifferent As Boolean = False
        Dim AutoDiscontinueDifferent As Boolean = False
        Dim DiscontinueDifferent As Boolean = False
        Dim NotesDifferent As Boolean = False
        Dim LoyaltyPointsDifferent As Boolean = False
        Dim ConditionIdDifferent As Boolean = False
        Dim ConditionDescriptionDifferent As Boolean = False
        Dim TagsDifferent As Boolean = False
        ' Every product is compared with every product, itself included, so n products give n
        ' squared comparisons per field. Self-comparisons never set a flag.
        For Each Product As Product In MyProductList
            Dim DescriptionDifferenceString As String = String.Empty
            Dim ManufacturerDifferenceString As String = String.Empty
            For Each Comparison As Product In MyProductList
                DetectItemDifference(DescriptionDifferent, Product.Description, Comparison.Description)
                DetectItemDifference(ManufacturerDifferent, Product.ManufacturerId, Comparison.ManufacturerId)
                DetectItemDifference(CategoryDifferent, Product.CategoryId, Comparison.CategoryId)
                DetectItemDifference(SubcategoryDifferent, Product.SubcategoryId, Comparison.SubcategoryId)
                DetectItemDifference(SupplierDifferent, Product.SupplierId, Comparison.SupplierId)
                DetectItemDifference(SupplierStockCodeDifferent, Product.SupplierStockCode, Comparison.SupplierStockCode)
                DetectItemDifference(OurStockCodeDifferent, Product.OurStockCode, Comparison.OurStockCode)
                DetectItemDifference(ManufacturerStockCodeDifferent, Product.ManufacturerStockCode, Comparison.ManufacturerStockCode)
                DetectItemDifference(EANCodeDifferent, Product.EANCode, Comparison.EANCode)
                DetectItemDifference(WeightDifferent, Product.Weight, Comparison.Weight)
                DetectItemDifference(PublishedDifferent, Product.Published, Comparison.Published)
                DetectItemDifference(CostPriceDifferent, Product.CostPrice, Comparison.CostPrice)
                DetectItemDifference(TaxDifferent, Product.TaxId, Comparison.TaxId)
                DetectItemDifference(TradeMarginDifferent, Product.TradeMargin, Comparison.TradeMargin)
                DetectItemDifference(RetailMarginDifferent, Product.RetailMargin, Comparison.RetailMargin)
                DetectItemDifference(StockLevelDifferent, Product.StockLevel, Comparison.StockLevel)
                DetectItemDifference(LocationDifferent, Product.LocationId, Comparison.LocationId)
                DetectItemDifference(EnableStockControlDifferent, Product.Allocatable, Comparison.Allocatable)
                DetectItemDifference(AutoReorderWhenLowDifferent, Product.ReorderWhenLow, Comparison.ReorderWhenLow)
                DetectItemDifference(LowStockLevelDifferent, Product.MinStockLevel, Comparison.MinStockLevel)
                DetectItemDifference(AmountToReorderDifferent, Product.ReorderQty, Comparison.ReorderQty)
                DetectItemDifference(AutoDiscontinueDifferent, Product.DiscontinueWhenDepleted, Comparison.DiscontinueWhenDepleted)
                DetectItemDifference(DiscontinueDifferent, Product.Discontinued, Comparison.Discontinued)
                DetectItemDifference(NotesDifferent, Product.Comments, Comparison.Comments)
                DetectItemDifference(LoyaltyPointsDifferent, Product.LoyaltyPoints, Comparison.LoyaltyPoints)
                DetectItemDifference(ConditionIdDifferent, Product.ConditionId, Comparison.ConditionId)
                DetectItemDifference(ConditionDescriptionDifferent, Product.ConditionDescription, Comparison.ConditionDescription)
                DetectItemDifference(TagsDifferent, Product.Tags, Comparison.Tags)
            Next

        Next

        'Set the default textbox to the first product in the list
        Dim DefaultProduct As Product = MyProductList(0)

        'Populate the screen with the default values
        'Push the data to the fields if there is no difference between the products
        If Not DescriptionDifferent And DefaultProduct.Description IsNot Nothing Then
            ' For each field, the control is filled only when no difference was found and the
            ' first product's value is not Nothing. A field where the products disagree is left at
            ' its blank or default state.
            Me.txtDescription.Text = DefaultProduct.Description
        End If
        If Not ManufacturerDifferent And DefaultProduct.ManufacturerId IsNot Nothing Then
            Me.ddlManufacturer.SelectedValue = DefaultProduct.ManufacturerId
        End If
        ' UpdateSubcategories must run before the subcategory is selected below, so the
        ' subcategory list already holds that category's entries. It is called here directly
        ' because the SelectedValueChanged handler does nothing while _initalised is False.
        If Not CategoryDifferent And DefaultProduct.CategoryId IsNot Nothing Then
            Me.ddlCategory.SelectedValue = DefaultProduct.CategoryId
            UpdateSubcategories()
        End If
        If Not SubcategoryDifferent And DefaultProduct.SubcategoryId IsNot Nothing Then
            Me.ddlSubcategory.SelectedValue = DefaultProduct.SubcategoryId
        End If
        If Not SupplierDifferent And DefaultProduct.SupplierId IsNot Nothing Then
            Me.ddlSupplier.SelectedValue = DefaultProduct.SupplierId
        End If
        If Not SupplierStockCodeDifferent And DefaultProduct.SupplierStockCode IsNot Nothing Then
            Me.txtSupplierStockNo.Text = DefaultProduct.SupplierStockCode
        End If
        If Not OurStockCodeDifferent And DefaultProduct.OurStockCode IsNot Nothing Then
            Me.txtStockCode.Text = DefaultProduct.OurStockCode
        End If
        If Not ManufacturerStockCodeDifferent And DefaultProduct.ManufacturerStockCode IsNot Nothing Then
            Me.txtManuStockCode.Text = DefaultProduct.ManufacturerStockCode
        End If
        If Not EANCodeDifferent And DefaultProduct.EANCode IsNot Nothing Then
            Me.txtEANNo.Text = DefaultProduct.EANCode
        End If
        If Not WeightDifferent And DefaultProduct.Weight IsNot Nothing Then
            Me.txtShippingWeight.Text = DefaultProduct.Weight
        End If
        If Not PublishedDifferent And DefaultProduct.Published IsNot Nothing Then
            Me.cbPublish.CheckState = IIf(DefaultProduct.Published, CheckState.Checked, CheckState.Unchecked)
        End If
        ' Cost is stored in _CostPrice before the margins are handled, because the margin push
        ' routines work out prices from _CostPrice.
        If Not CostPriceDifferent And DefaultProduct.CostPrice IsNot Nothing Then
            Me.txtCostPrice.Text = DefaultProduct.CostPrice
            Me._CostPrice = DefaultProduct.CostPrice
        End If
        If Not TaxDifferent And DefaultProduct.TaxId IsNot Nothing Then
            Me.ddlVatRates.SelectedValue = DefaultProduct.TaxId
        End If
        ' Both the original and the working trade margin take the stored value.
        ' PushUpdateFromTradeMargin then fills trade price, markup and inc-VAT from it. If the
        ' products disagree on margin, those derived boxes are not filled here.
        If Not TradeMarginDifferent And DefaultProduct.TradeMargin IsNot Nothing Then
            Me.txtTradeMargin.Text = DefaultProduct.TradeMargin
            Me._OriginalTradeMargin = DefaultProduct.TradeMargin
            Me._TradeMargin = DefaultProduct.TradeMargin
            PushUpdateFromTradeMargin()
        End If
        ' This mirrors the trade margin branch for the retail fields, which is handled by
        ' PushUpdateFromRetailMargin.
        If Not RetailMarginDifferent And DefaultProduct.RetailMargin IsNot Nothing Then
            Me.txtRetailMargin.Text = DefaultProduct.RetailMargin
            Me._OriginalRetailMargin = DefaultProduct.RetailMargin
            Me._RetailMargin = DefaultProduct.RetailMargin
            PushUpdateFromRetailMargin()
        End If
        If Not StockLevelDifferent And DefaultProduct.StockLevel IsNot Nothing Then
            Me.txtStockLevel.Text = DefaultProduct.StockLevel
        End If
        If Not LocationDifferent And DefaultProduct.LocationId IsNot Nothing Then
            Me.ddlLocation.SelectedValue = DefaultProduct.LocationId
        End If
        If Not EnableStockControlDifferent And DefaultProduct.Allocatable IsNot Nothing Then
            Me.cbEnableStockControl.CheckState = IIf(DefaultProduct.Allocatable, CheckState.Checked, CheckState.Unchecked)
        End If
        If Not AutoReorderWhenLowDifferent Then
            'just set it.  This is not a nullable value
            Me.cbReorderWhenLow.CheckState = IIf(DefaultProduct.ReorderWhenLow, CheckState.Checked, CheckState.Unchecked)
        End If
        If Not LowStockLevelDifferent And DefaultProduct.MinStockLevel IsNot Nothing Then
            Me.txtReorderLevel.Text = DefaultProduct.MinStockLevel
        End If
        If Not AmountToReorderDifferent And DefaultProduct.ReorderQty IsNot Nothing Then
            Me.txtReorderAmount.Text = DefaultProduct.ReorderQty
        End If
        If Not AutoDiscontinueDifferent And DefaultProduct.DiscontinueWhenDepleted IsNot Nothing Then
            Me.cbDiscontinueWhenDepleted.CheckState = IIf(DefaultProduct.DiscontinueWhenDepleted, CheckState.Checked, CheckState.Unchecked)
        End If
        '=============================================
        'Ran into trouble here!  If the product is not discontinued then the checkbox does not update.  This gives the appearance
        'that the record is discontinued if it is not (since in product edit discontinueDate = EndDate but is not propogated to the product table
        If Not DiscontinueDifferent And Not DefaultProduct.Discontinued Then
            ' This branch is entered only when Discontinued is False, so the IIf here always
            ' produces Unchecked.
            Me.cbDiscontinued.CheckState = IIf(DefaultProduct.Discontinued, CheckState.Checked, CheckState.Unchecked)
        End If
        If Not NotesDifferent And DefaultProduct.Comments IsNot Nothing Then
            Me.txtNotes.Text = DefaultProduct.Comments
        End If
        If Not LoyaltyPointsDifferent And DefaultProduct.LoyaltyPoints IsNot Nothing Then
            Me.txtLoyaltyPoints.Text = DefaultProduct.LoyaltyPoints
        End If
        If Not ConditionIdDifferent And DefaultProduct.ConditionId IsNot Nothing Then
            Me.ddlConditions.SelectedValue = DefaultProduct.ConditionId
        End If
        If Not ConditionDescriptionDifferent And DefaultProduct.ConditionDescription IsNot Nothing Then
            Me.txtProductConditionNotes.Text = DefaultProduct.ConditionDescription
        End If
        If Not TagsDifferent And DefaultProduct.Tags IsNot Nothing Then
            Me.txtTags.Text = DefaultProduct.Tags
        End If

        ' Each edit button gets its own ControlEditInfo, built from the single control that button
        ' stands for.
        Me.btnDescription.Tag = New ControlEditInfo(Me.txtDescription)

        Me.btnManufacturer.Tag = New ControlEditInfo(Me.ddlManufacturer)
        Me.btnCategory.Tag = New ControlEditInfo(Me.ddlCategory)
        Me.btnSubcategory.Tag = New ControlEditInfo(Me.ddlSubcategory)
        Me.btnSupplier.Tag = New ControlEditInfo(Me.ddlSupplier)
        Me.btnSupplierSKU.Tag = New ControlEditInfo(Me.txtSupplierStockNo)
        Me.btnOurSKU.Tag = New ControlEditInfo(Me.txtStockCode)
        Me.btnManufacturerSKU.Tag = New ControlEditInfo(Me.txtManuStockCode)
        Me.btnEAN.Tag = New ControlEditInfo(Me.txtEANNo)
        Me.btnShippingWeight.Tag = New ControlEditInfo(Me.txtShippingWeight)
        Me.btnPublish.Tag = New ControlEditInfo(Me.cbPublish)
        Me.btnCostPrice.Tag = New ControlEditInfo(Me.txtCostPrice)
        Me.btnVAT.Tag = New ControlEditInfo(Me.ddlVatRates)
        Me.btnTradePrice.Tag = New ControlEditInfo(Me.txtTradePrice)
        Me.btnTradeIncVAT.Tag = New ControlEditInfo(Me.txtTradeIncVAT)
        Me.btnTradeMargin.Tag = New ControlEditInfo(Me.txtTradeMargin)
        Me.btnTradeMarkup.Tag = New ControlEditInfo(Me.txtTradeMarkup)
        Me.btnRetailPrice.Tag = New ControlEditInfo(Me.txtRetailPrice)
        Me.btnRetailIncVAT.Tag = New ControlEditInfo(Me.txtRetailIncVAT)
        Me.btnRetailMargin.Tag = New ControlEditInfo(Me.txtRetailMargin)
        Me.btnRetailMarkup.Tag = New ControlEditInfo(Me.txtRetailMarkup)
        Me.btnStockLevel.Tag = New ControlEditInfo(Me.txtStockLevel)
        Me.btnLocation.Tag = New ControlEditInfo(Me.ddlLocation)
        Me.btnEnableStockControl.Tag = New ControlEditInfo(Me.cbEnableStockControl)
        Me.btnReorderWhenLow.Tag = New ControlEditInfo(Me.cbReorderWhenLow)
        Me.btnLowStockLevel.Tag = New ControlEditInfo(Me.txtReorderLevel)
        Me.btnAmountToReorder.Tag = New ControlEditInfo(Me.txtReorderAmount)
        Me.btnAutoDiscontinue.Tag = New ControlEditInfo(Me.cbDiscontinueWhenDepleted)
        Me.btnDiscontinue.Tag = New ControlEditInfo(Me.cbDiscontinued)
        Me.btnNotes.Tag = New ControlEditInfo(Me.txtNotes)
        Me.btnLoyaltyPoints.Tag = New ControlEditInfo(Me.txtLoyaltyPoints)
        Me.btnCondition.Tag = New ControlEditInfo(Me.ddlConditions)
        Me.btnConditionNotes.Tag = New ControlEditInfo(Me.txtProductConditionNotes)
        Me.btnTags.Tag = New ControlEditInfo(Me.txtTags)

        ' Setting this last means the handlers that check _initalised ignore all the programmatic
        ' changes made above. Later changes come from the user.
        _initalised = True


    End Sub

    ''' <summary>
    ''' Fill the boolean with a true if any differences are found between products
    ''' </summary>
    ''' <param name="Result"></param>
    ''' <param name="FirstItem"></param>
    ''' <param name="SecondItem"></param>
    ''' <remarks></remarks>
    Private Sub DetectItemDifference(ByRef Result As Boolean, ByVal FirstItem As Object, ByVal SecondItem As Object)
        ' Both values are compared as their ToString text, so values of different types with the
        ' same text count as equal. Nothing becomes an empty string, so Nothing and "" are treated
        ' as the same.
        Dim item1 As Object
        Dim item2 As Object

        If FirstItem Is Nothing Then
            item1 = String.Empty
        Else
            item1 = FirstItem.ToString
        End If
        If SecondItem Is Nothing Then
            item2 = String.Empty
        Else
            item2 = SecondItem.ToString
        End If

        ' Result is only ever set to True here and never reset. One mismatch is enough to mark the
        ' field as differing for the whole product set.
        If item1 <> item2 Then
            Result = True
        Else

        End If


    End Sub

    Private Sub DoTooltips()
        ' The vbCrLf breaks split each tooltip over several lines.
        ToolTip1.SetToolTip(txtReorderLevel, "When this number of products is hit the system" & vbCrLf & "will flag the products to be re-ordered")
        ToolTip1.SetToolTip(txtReorderAmount, "When a product is flagged to be re-ordered this is the" & vbCrLf & "number of products that will need to be ordered" & vbCrLf & "to replenish the stock levels.")
    End Sub

    ''' <summary>
    ''' Traps the event of populating a control with data with 2 dp
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="cevent"></param>
    ''' <remarks></remarks>
    Private Sub MyMoneyFormatter(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        ' The "f2" format gives fixed-point text with two decimals, so a bound value of 3.456 is
        ' shown as "3.46".
        cevent.Value = String.Format("{0:f2}", cevent.Value)


    End Sub

    ''' <summary>
    ''' Parses the values generated by the bound control before they are displayed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="cevent"></param>
    ''' <remarks></remarks>
    Public Sub ParseValue(ByVal sender As Object, ByVal cevent As ConvertEventArgs)

        ' Only conversions to Decimal are handled; other target types pass through unchanged.
        ' NumberStyles.Currency with a Nothing provider uses the current culture, so text such as
        ' "1,234.50" parses to 1234.50. A failed parse is swallowed, and the value stays as the
        ' original object.
        Try
            If cevent.DesiredType IsNot GetType(Decimal) Then
                Return
            Else
                Dim value As String = cevent.Value.ToString
                cevent.Value = Decimal.Parse(value, Globalization.NumberStyles.Currency, Nothing)
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Each Populate routine fills one dropdown's data source. The edit-products setup selects
    ''' values in these dropdowns, which only works once the lists are filled.
    ''' </summary>
    Private Sub InitialiseDropDownLists()
        PopulateManufacturerDropDownList()
        PopulateCategoryDropDownList()
        PopulateSuppliersDropDownList()
        PopulateLocationsDropDownList()
        PopulateTaxDropDownList()
        PopulateConditionDropDownList()
    End Sub

    Private Sub UpdateSubcategories()

        If ddlCategory.SelectedValue IsNot Nothing Then
            ' The subcategory list is rebuilt from the currently selected category. When no
            ' category is selected, the previous list is left in the dropdown.
            Me.Subcategories = IXTETOR.Products.Categories.Subcategories.List(ddlCategory.SelectedValue)

            ' The blank ProductSubcategory at index 0 gives the dropdown an empty first choice.
            Subcategories.Insert(0, New ProductSubcategory)

            Me.ddlSubcategory.DataSource = Subcategories
            ' The member names come from lambdas over the first item, which is the blank entry
            ' just inserted, instead of literal strings. They therefore follow the property names
            ' SubCategoryId and Description.
            Me.ddlSubcategory.ValueMember = PropName(Of Integer)(Function() Subcategories.Item(0).SubCategoryId)
            Me.ddlSubcategory.DisplayMember = PropName(Of String)(Function() Subcategories.Item(0).Description)
        Else
            'Main category combobox is empty...
        End If

        'set icon to edit
        If _initalised Then
            ' Changing the category also changes the subcategory list, so both buttons are marked
            ' as edited, but only after initialisation.
            SetButtonImage(btnCategory, ButtonImageStates.bisEdit)
            SetButtonImage(btnSubcategory, ButtonImageStates.bisEdit)
        End If

    End Sub

    ''' <summary>
    ''' While the form is being filled, category changes are ignored here. InitialiseEditProducts
    ''' calls UpdateSubcategories itself at that stage.
    ''' </summary>
    Private Sub cbType_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCategory.SelectedValueChanged

        If _initalised Then
            UpdateSubcategories()
        Else

        End If

    End Sub

    ''' <summary>
    ''' Only the edit icon changes here. Changes made during initialisation do not mark the button.
    ''' </summary>
    Private Sub cbReorderWhenLow_CheckedChanged(sender As Object, e As EventArgs) Handles cbReorderWhenLow.CheckedChanged
        If _initalised Then
            'set icon to edit
            SetButtonImage(btnReorderWhenLow, ButtonImageStates.bisEdit)
        Else

        End If
    End Sub

    Private Sub txtReorderAmount_Leave(sender As Object, e As EventArgs) Handles txtReorderAmount.Leave
        ' A blank reorder amount becomes "0" when focus leaves the box, so the field never stays
        ' empty.
        If Me.txtReorderAmount.Text = "" Then Me.txtReorderAmount.Text = "0"
    End Sub

    Private Sub txtReorderLevel_Leave(sender As Object, e As EventArgs) Handles txtReorderLevel.Leave
        ' A blank reorder level becomes "0" when focus leaves the box, in the same way as the
        ' reorder amount.
        If Me.txtReorderLevel.Text = "" Then Me.txtReorderLevel.Text = "0"
    End Sub

    ''' <summary>
    ''' Detects a change in the cost prices textbox and pushes updates to calculate the boxes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCostPrice_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtCostPrice.KeyUp

        ' This runs on every key release, so the derived boxes update while the user types.
        PushUpdateFromCostPrice()

    End Sub

    ''' <summary>
    ''' Cost changes keep the margins fixed and rebuild the prices from them. A blank box, a lone
    ''' "-" (a negative number half typed) or non-numeric text gives a cost of 0.
    ''' </summary>
    Private Sub PushUpdateFromCostPrice()

        '-------------------------Faciliation of negative values or blank entry-----------------------------
        If Me.txtCostPrice.Text = String.Empty _
           OrElse Me.txtCostPrice.Text = "-" Then
            Me._CostPrice = 0
        ElseIf Not IsNumeric(Me.txtCostPrice.Text) Then
            Me._CostPrice = 0
        Else
            ' The text is assigned straight to _CostPrice, and the IsNumeric check above means it
            ' can be converted.
            Me._CostPrice = Me.txtCostPrice.Text
        End If
        '---------------------------------------------------------------------------------------------------


        'Execute update sub routine
        Try
            ' Retail is recalculated first, then trade, then the inc-VAT boxes, which depend on
            ' both prices. Any exception from these is shown to the user in a message box.
            CalcRetailPrice()
            CalcTradePrice()
            DisplayIncVAT()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub txtTradePrice_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradePrice.KeyUp

        'Cascade updates based on trade price
        PushUpdateFromTradePrice()

    End Sub


    ''' <summary>
    ''' Changing the trade price keeps cost fixed and works out margin, markup and inc-VAT from the
    ''' new price.
    ''' </summary>
    Private Sub PushUpdateFromTradePrice()

        If Me.txtTradePrice.Text = String.Empty _
      OrElse Me.txtTradePrice.Text = "-" Then
            Me._TradePrice = 0
        ElseIf Not IsNumeric(Me.txtTradePrice.Text) Then
            Me._TradePrice = 0
        Else
            ' Blank, "-" and non-numeric text all give a trade price of 0, which later gives a
            ' zero divisor in CalcTradeMargin.
            Me._TradePrice = CDec(Me.txtTradePrice.Text)
        End If

        'Update the trade margin and trade markup
        CalcTradeMargin()
        ' Markup is calculated from _TradeMargin, so CalcTradeMargin must run first for the markup
        ' to match the new price.
        CalcTradeMarkup()

        'Update trade incvat
        CalcTradeIncVAT()

    End Sub

    Private Sub txtTradeMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMargin.KeyUp

        PushUpdateFromTradeMargin()

    End Sub

    ''' <summary>
    ''' Changing the trade margin keeps cost fixed and works out price, markup and inc-VAT. A margin
    ''' of 100 or more is replaced by 0, because CalcTradePrice divides by 100 minus the margin. For
    ''' example, 100 would give a zero divisor.
    ''' </summary>
    Private Sub PushUpdateFromTradeMargin()

        If Me.txtTradeMargin.Text = String.Empty _
      OrElse Me.txtTradeMargin.Text = "-" Then
            Me._TradeMargin = 0
        ElseIf Not IsNumeric(Me.txtTradeMargin.Text) Then
            Me._TradeMargin = 0
        ElseIf CDbl(Me.txtTradeMargin.Text) >= 100 Then
            Me._TradeMargin = 0
        Else
            Me._TradeMargin = CDbl(Me.txtTradeMargin.Text)

        End If

        'Update trade price, the markup
        CalcTradePrice()
        ' Markup needs the trade price, so CalcTradePrice runs before it.
        CalcTradeMarkup()

        'Update trade incvat
        CalcTradeIncVAT()

    End Sub

    Private Sub txtTradeIncVAT_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeIncVAT.KeyUp

        PushUpdateFromTradeIncVAT()

    End Sub

    ''' <summary>
    ''' Changing the inc-VAT value works back to a margin, then to price and markup. The VAT amount
    ''' comes from the selected rate in ddlVatRates.
    ''' </summary>
    Private Sub PushUpdateFromTradeIncVAT()

        If Me.txtTradeIncVAT.Text = String.Empty _
      OrElse Me.txtTradeIncVAT.Text = "-" Then
            Me._TradeIncVAT = 0
        ElseIf Not IsNumeric(Me.txtTradeIncVAT.Text) Then
            Me._TradeIncVAT = 0
        Else
            Me._TradeIncVAT = CDbl(Me.txtTradeIncVAT.Text)

        End If

        'Update the trade margin and trade price
        CalcTradeMarginFromTradeIncVAT()
        ' The margin from CalcTradeMarginFromTradeIncVAT drives both the price and the markup. If
        ' that step failed, the old _TradeMargin is used.
        CalcTradePrice()
        CalcTradeMarkup()

    End Sub

    Private Sub txtTradeMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMarkup.KeyUp

        'Cascade updates depending on the markup, margin is first
        PushUpdateFromTradeMarkup()

    End Sub

    ''' <summary>
    ''' Changing the markup keeps cost fixed. It converts markup to margin first, because
    ''' CalcTradePrice only uses the margin.
    ''' </summary>
    Private Sub PushUpdateFromTradeMarkup()

        If Me.txtTradeMarkup.Text = String.Empty _
      OrElse Me.txtTradeMarkup.Text = "-" Then
            Me._TradeMarkup = 0
        ElseIf Not IsNumeric(Me.txtTradeMarkup.Text) Then
            Me._TradeMarkup = 0
        Else
            ' A blank, "-" or non-numeric markup becomes 0, which gives a margin of 0 and a trade
            ' price equal to cost.
            Me._TradeMarkup = CDbl(Me.txtTradeMarkup.Text)
        End If

        'Update markup and price
        CalcTradeMarginFromMarkup()
        CalcTradePrice()
        CalcTradeIncVAT()

    End Sub

    Private Sub CalcTradePrice()
        Try
            ' The cost textbox text is checked rather than _CostPrice, so an empty box clears the
            ' trade price instead of showing 0.
            If String.IsNullOrEmpty(Me.txtCostPrice.Text) Then
                Me._TradePrice = 0
                Me.txtTradePrice.Text = String.Empty
            Else
                ' Trade price is cost divided by the share left after the margin. For example,
                ' cost 60 with margin 25 gives 60 / 75 * 100 = 80, shown as "80.0000".
                Me._TradePrice = CDbl(Me._CostPrice) / (100 - Me._TradeMargin) * 100
                Me.txtTradePrice.Text = String.Format("{0:#####0.0000}", (Me._TradePrice))
            End If

        Catch ex As Exception
            'Who cares - return zero
            Me.txtTradePrice.Text = "0"
        End Try
    End Sub


    'Margin calculations are always based on trade price and cost!
    Private Sub CalcTradeMargin()
        Try
            ' When _TradePrice is 0 the division has no usable result. Any exception puts 0 in the
            ' margin box but leaves _TradeMargin unchanged.
            Me._TradeMargin = ((Me._TradePrice - Me._CostPrice) / Me._TradePrice) * 100
            Me.txtTradeMargin.Text = Me._TradeMargin

        Catch ex As Exception

            'Zap!
            Me.txtTradeMargin.Text = 0

        End Try
    End Sub

    ''' <summary>
    ''' This converts a markup on cost to a margin on price. For example, markup 50 gives (1 - 1 /
    ''' 1.5) * 100 = 33.33.
    ''' </summary>
    Private Sub CalcTradeMarginFromMarkup()
        Try

            Me._TradeMargin = (1 - 1 / ((_TradeMarkup / 100) + 1)) * 100
            Me.txtTradeMargin.Text = Me._TradeMargin

        Catch ex As Exception
            'Zap!
            Me.txtTradeMargin.Text = 0

        End Try
    End Sub

    ''' <summary>
    ''' Margin times price equals (price - cost) * 100, so dividing by cost gives markup on cost.
    ''' For example, margin 25 with price 80 and cost 60 gives 2000 / 60 = 33.33.
    ''' </summary>
    Private Sub CalcTradeMarkup()

        Try
            ' Only the textbox is written. _TradeMarkup keeps its value until the user edits the
            ' markup box. A zero cost, or a result that cannot become a Decimal, shows "0".
            Me.txtTradeMarkup.Text = CDec(Me._TradeMargin * Me._TradePrice / Me._CostPrice)
        Catch ex As Exception
            Me.txtTradeMarkup.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' The textbox text is read again here, not _TradeIncVAT, so a blank box or a lone "-" makes
    ''' CDbl throw and the margin box shows "0".
    ''' </summary>
    Private Sub CalcTradeMarginFromTradeIncVAT()

        Try
            ' The rate is a percentage that GetTaxRateFromTaxArray looks up from the selected tax
            ' id.
            Dim TaxPercentage As Decimal = GetTaxRateFromTaxArray(CInt(Me.ddlVatRates.SelectedValue))
            ' VAT is removed by dividing by 1 plus the rate. For example, 96 at 20 percent gives
            ' 96 / 1.2 = 80.
            Dim ValueExVAT As Decimal = CDbl(Me.txtTradeIncVAT.Text) / (1 + (TaxPercentage / 100))
            ' The margin is 100 minus cost as a percentage of the ex-VAT price. For example, cost
            ' 60 at 80 ex-VAT gives 100 - 75 = 25.
            Me._TradeMargin = 100 - (Me._CostPrice / (ValueExVAT / 100))
            Me.txtTradeMargin.Text = Me._TradeMargin

        Catch ex As Exception
            Me.txtTradeMargin.Text = "0"
        End Try

    End Sub


End Class
