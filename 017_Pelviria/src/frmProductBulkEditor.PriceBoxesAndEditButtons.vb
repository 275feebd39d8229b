' Lets a user decide, one field at a time, what a bulk edit does to each selected product, and
' recomputes the linked price figures as they change. Every editable field has a companion button
' whose image index holds one of three states: left unchanged, changed, or zeroed/erased.
' ValueEditButton_Click cycles that state and restores or zeroes the field through the
' ControlEditInfo stored in the button's Tag. Change events on the fields switch their button to
' the edit state, but only while _initalised is True. In the price boxes, a right-click followed
' by a real text change runs the matching PushUpdateFrom… routine.
#Region "Imports"

Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.Products
Imports IXTETOR.Products.Categories
Imports IXTETOR.Suppliers
Imports IXTETOR.Users
Imports IXTETOR.Manufacturers
Imports System.Linq.Expressions
Imports Pelviria.My.Resources
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports IXTETOR.Tax

#End Region

Partial Public Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

#Region "Subs"

    '-----------------------------------------------------------------------
    ' SUB : PopulateCategoryDropDownList
    '
    ' This sub populates the category dropdown list with data
    '-----------------------------------------------------------------------
    Private Sub PopulateCategoryDropDownList()

        ' Populate the category dropdown list with the appropriate data from the DB..
        Categories = Global.IXTETOR.Products.Categories.List(False)

        ' Were any categories returned?
        If Categories.Count > 0 Then

            ' Yes, add a 'Select Category' entry to the start of the list....
            Categories.Insert(0, New ProductCategory())

            ' Binding happens only when the query returned rows, so the blank ProductCategory
            ' inserted at index 0 sits in front of real categories and is never the list's only
            ' entry.
            ddlCategory.DataSource = Categories
            ddlCategory.ValueMember = PropName(Function() Categories(0).CategoryId)
            ddlCategory.DisplayMember = PropName(Function() Categories(0).Description)

        End If

        ' Default to '(Select Category)' for new products..
        If ddlCategory.Items.Count > 0 Then ddlCategory.SelectedIndex = 0

    End Sub

    '-----------------------------------------------------------------------
    ' SUB : PopulateTaxDropDownList
    '
    ' This sub populates the Tax dropdown list with data
    '-----------------------------------------------------------------------
    Private Sub PopulateTaxDropDownList()

        ' Populate the Tax dropdown list with the appropriate data from the DB..
        Tax = FormattedList()

        ' Were any Tax returned?
        If Tax.Any Then

            ' Yes, add a 'Select Tax' entry to the start of the list....
            Dim newTax = New IXTETOR.Tax.FormattedTax

            ' VAT is not currently applicable...
            newTax.TaxId = -1
            ' The TaxId of -1 and the empty description make the first VAT entry a "not
            ' applicable" choice that is distinct from any real tax row.
            newTax.FormattedDescription = String.Empty

            ' Insert at position 0 so that the SelectedIndex = 0 default below picks this
            ' placeholder rather than a real rate.
            Tax.Insert(0, newTax)

            ddlVatRates.DataSource = Tax
            ddlVatRates.ValueMember = PropName(Function() Tax(0).TaxId)
            ddlVatRates.DisplayMember = PropName(Function() Tax(0).FormattedDescription)

        End If

        ' The Items.Count guard stops SelectedIndex being set on an empty combo box, which would
        ' throw, when FormattedList returned nothing and no binding was done.
        If ddlVatRates.Items.Count > 0 Then ddlVatRates.SelectedIndex = 0

    End Sub

#End Region

#Region "Events - Form"

    Private Sub chkEnableStockControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEnableStockControl.CheckedChanged

        ' Ensure changes to checkboxes are also reflected in the 
        ' field EDITED buttons...
        If _initalised = True Then
            ' This follows the same pattern as the other change handlers. While
            ' ValueEditButton_Click is restoring or zeroing values, _initalised is False, so those
            ' programmatic changes do not flip the button back to edit.
            SetButtonImage(Me.btnEnableStockControl, ButtonImageStates.bisEdit)
        End If

    End Sub

#End Region

#Region "Tax Array Functions"

    '-----------------------------------------------------------------------
    ' FUNCTION: GetTaxRateFromTaxArray
    '
    ' Description:  
    '   Returns the % TaxRate for the passed tax ID from the
    '   tax array
    '
    ' Arguments:    int TaxId - Tax Rate to lookup
    '    
    ' Return Value: decimal TaxRate
    '
    '-----------------------------------------------------------------------

    Private Function GetTaxRateFromTaxArray(ByVal TaxId As Integer) As Decimal

        ' Lookup the VAT rate for the given ID - note this will be 0 if vat is not applicable..
        Try

            ' This is a linear search in which the first entry with a matching TaxId wins. If no
            ' entry matches, the loop falls through to the default rate below.
            For Each _Tax In _TaxArray

                If (_Tax.TaxId = TaxId) Then
                    Return _Tax.Rate
                End If

            Next

        Catch
            ' Any exception during the scan, for example when _TaxArray is Nothing, is swallowed,
            ' and the caller gets _TaxDefaultRate instead.
            Return _TaxDefaultRate
        End Try

        ' An unknown ID also ends up here. The -1 placeholder used in ddlVatRates, for instance,
        ' gets _TaxDefaultRate unless _TaxArray holds an entry with that ID.
        Return _TaxDefaultRate

    End Function

#End Region

#Region "Price Functions"

    ''' <summary>
    ''' Every price box uses the same two-step scheme. A right-click records the current text and
    ''' arms the flag, and any other button disarms it. Focus is forced so the box is active either
    ''' way.
    ''' </summary>
    Private Sub txtCostPrice_MouseDown(sender As Object, e As MouseEventArgs) Handles txtCostPrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalCostPrice = txtCostPrice.Text
            HaveCostPriceRightClick = True
        Else
            HaveCostPriceRightClick = False
        End If
        txtCostPrice.Focus()
    End Sub

    Private Sub txtCostPrice_TextChanged(sender As Object, e As EventArgs) Handles txtCostPrice.TextChanged
        ' The flag is cleared before the recompute runs. Text set later, including by
        ' PushUpdateFromCostPrice itself, then cannot re-enter this branch. A change that leaves
        ' the text equal to the recorded value keeps the flag armed.
        If HaveCostPriceRightClick = True AndAlso txtCostPrice.Text <> _OriginalCostPrice Then
            HaveCostPriceRightClick = False
            PushUpdateFromCostPrice()
        End If

        ' This check is independent of the right-click branch. Any user change to the text marks
        ' the cost-price button as edit, even when no recompute was run.
        If _initalised = True Then
            SetButtonImage(Me.btnCostPrice, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtTradePrice_MouseDown(sender As Object, e As MouseEventArgs) Handles txtTradePrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradePrice = txtTradePrice.Text
            HaveTradePriceRightClick = True
        Else
            HaveTradePriceRightClick = False
        End If
        txtTradePrice.Focus()
    End Sub

    Private Sub txtTradePrice_TextChanged(sender As Object, e As EventArgs) Handles txtTradePrice.TextChanged
        If HaveTradePriceRightClick = True AndAlso txtTradePrice.Text <> _OriginalTradePrice Then
            HaveTradePriceRightClick = False
            PushUpdateFromTradePrice()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnTradePrice, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtTradeIncVAT_MouseDown(sender As Object, e As MouseEventArgs) Handles txtTradeIncVAT.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeIncVAT = txtTradeIncVAT.Text
            HaveTradeIncVATRightClick = True
        Else
            HaveTradeIncVATRightClick = False
        End If
        txtTradeIncVAT.Focus()
    End Sub

    ''' <summary>
    ''' Unlike the other price boxes, the trade inc-VAT box also marks its button as edited on a
    ''' mouse-wheel event, even when the text does not change.
    ''' </summary>
    Private Sub txtTradeIncVAT_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtTradeIncVAT.MouseWheel
        If _initalised = True Then
            SetButtonImage(Me.btnTradeIncVAT, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtTradeIncVAT_TextChanged(sender As Object, e As EventArgs) Handles txtTradeIncVAT.TextChanged
        If HaveTradeIncVATRightClick = True AndAlso txtTradeIncVAT.Text <> _OriginalTradeIncVAT Then
            HaveTradeIncVATRightClick = False
            PushUpdateFromTradeIncVAT()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnTradeIncVAT, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtTradeMargin_MouseDown(sender As Object, e As MouseEventArgs) Handles txtTradeMargin.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeMargin = txtTradeMargin.Text
            HaveTradeMarginRightClick = True
        Else
            HaveTradeMarginRightClick = False
        End If
        txtTradeMargin.Focus()
    End Sub
  
    Private Sub txtTradeMargin_TextChanged(sender As Object, e As EventArgs) Handles txtTradeMargin.TextChanged
        If HaveTradeMarginRightClick = True AndAlso txtTradeMargin.Text <> _OriginalTradeMargin Then
            HaveTradeMarginRightClick = False
            PushUpdateFromTradeMargin()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnTradeMargin, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtTradeMarkup_MouseDown(sender As Object, e As MouseEventArgs) Handles txtTradeMarkup.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalTradeMarkup = txtTradeMarkup.Text
            HaveTradeMarkupRightClick = True
        Else
            HaveTradeMarkupRightClick = False
        End If
        txtTradeMarkup.Focus()
    End Sub

    Private Sub txtTradeMarkup_TextChanged(sender As Object, e As EventArgs) Handles txtTradeMarkup.TextChanged
        If HaveTradeMarkupRightClick = True AndAlso txtTradeMarkup.Text <> _OriginalTradeMarkup Then
            HaveTradeMarkupRightClick = False
            PushUpdateFromTradeMarkup()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnTradeMarkup, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtRetailPrice_MouseDown(sender As Object, e As MouseEventArgs) Handles txtRetailPrice.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailPrice = txtRetailPrice.Text
            HaveRetailPriceRightClick = True
        Else
            HaveRetailPriceRightClick = False
        End If
        txtRetailPrice.Focus()
    End Sub

    Private Sub txtRetailPrice_TextChanged(sender As Object, e As EventArgs) Handles txtRetailPrice.TextChanged
        If HaveRetailPriceRightClick = True AndAlso txtRetailPrice.Text <> _OriginalRetailPrice Then
            HaveRetailPriceRightClick = False
            PushUpdateFromRetailPrice()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnRetailPrice, ButtonImageStates.bisEdit)
        End If
    End Sub

    '--------- 3 --------
    Private Sub txtRetailIncVAT_MouseDown(sender As Object, e As MouseEventArgs) Handles txtRetailIncVAT.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailIncVAT = txtRetailIncVAT.Text
            HaveRetailIncVATRightClick = True
        Else
            HaveRetailIncVATRightClick = False
        End If
        txtRetailIncVAT.Focus()
    End Sub

    Private Sub txtRetailIncVAT_TextChanged(sender As Object, e As EventArgs) Handles txtRetailIncVAT.TextChanged
        If HaveRetailIncVATRightClick = True AndAlso txtRetailIncVAT.Text <> _OriginalRetailIncVAT Then
            HaveRetailIncVATRightClick = False
            PushUpdateFromRetailIncVAT()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnRetailIncVAT, ButtonImageStates.bisEdit)
        End If
    End Sub

    '--------- 4 --------
    Private Sub txtRetailMargin_MouseDown(sender As Object, e As MouseEventArgs) Handles txtRetailMargin.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailMargin = txtRetailMargin.Text
            HaveRetailMarginRightClick = True
        Else
            HaveRetailMarginRightClick = False
        End If
        txtRetailMargin.Focus()
    End Sub

    Private Sub txtRetailMargin_TextChanged(sender As Object, e As EventArgs) Handles txtRetailMargin.TextChanged
        If HaveRetailMarginRightClick = True AndAlso txtRetailMargin.Text <> _OriginalRetailMargin Then
            HaveRetailMarginRightClick = False
            PushUpdateFromRetailMargin()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnRetailMargin, ButtonImageStates.bisEdit)
        End If
    End Sub

    '--------- 5 --------
    Private Sub txtRetailMarkup_MouseDown(sender As Object, e As MouseEventArgs) Handles txtRetailMarkup.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _OriginalRetailMarkup = txtRetailMarkup.Text
            HaveRetailMarkupRightClick = True
        Else
            HaveRetailMarkupRightClick = False
        End If
        ' This is the only price box that selects its whole text on mouse-down, before focus is
        ' given.
        txtRetailMarkup.SelectAll()
        txtRetailMarkup.Focus()
    End Sub

    Private Sub txtRetailMarkup_TextChanged(sender As Object, e As EventArgs) Handles txtRetailMarkup.TextChanged
        If HaveRetailMarkupRightClick = True AndAlso txtRetailMarkup.Text <> _OriginalRetailMarkup Then
            HaveRetailMarkupRightClick = False
            PushUpdateFromRetailMarkup()
        End If

        If _initalised = True Then
            SetButtonImage(Me.btnRetailMarkup, ButtonImageStates.bisEdit)
        End If
    End Sub

#End Region

#Region "Control Event handlers"

    Private Sub txtCostPrice_Validating(sender As Object, e As CancelEventArgs) Handles txtCostPrice.Validating

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Together with the Enter-key handler below, this offers to create the typed location. After a
    ''' location has been added on Enter, leaving the box finds it with FindStringExact and does not
    ''' prompt again. If the user answered No, leaving prompts once more.
    ''' </summary>
    Private Sub ddlLocation_Leave(sender As Object, e As EventArgs) Handles ddlLocation.Leave
        AddNewLocation()
    End Sub

    Private Sub ddlLocation_KeyUp(sender As Object, e As KeyEventArgs) Handles ddlLocation.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            AddNewLocation()
        End If
    End Sub

    Private Sub AddNewLocation()
        Try
            ' Blank or whitespace-only text is ignored, so no empty location can be created.
            If String.IsNullOrEmpty(ddlLocation.Text.Trim) Then Return

            ' FindStringExact returns -1 when there is no match, and it ignores case. The lookup
            ' uses the untrimmed text, while the trimmed text is what gets added.
            If ddlLocation.FindStringExact(ddlLocation.Text) < 0 Then

                ' The permission check runs before the confirmation prompt. A user without the
                ' right sees only the refusal and is never asked to confirm.
                If Not Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_EDIT_PRODUCT_LOCATIONS") Then
                    MessageBox.Show("You do not have permission to add new product locations.")
                    Return
                End If

                If MessageBox.Show("The location that you entered does not exist." & vbNewLine + vbNewLine +
                                   "Would you like to add '" + ddlLocation.Text.Trim + "' as a new location?",
                                   "Add New Location", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return
                End If

                ' Add returns the new ID. The list is rebuilt from the store so the new entry
                ' exists before it is selected by value.
                Dim NewLocationId As Integer = Products.Locations.Add(ddlLocation.Text.Trim)
                PopulateLocationsDropDownList()

                ddlLocation.SelectedValue = NewLocationId
            End If

        Catch ex As Exception
            ' Any failure during the permission check, add or reload is reported in a message box
            ' and not rethrown, and the typed text is left in place.
            MessageBox.Show("Could not add new Location - " &
                ex.Message)
        End Try
    End Sub

    Private Sub btnSuppliers_Click(sender As System.Object, e As System.EventArgs) Handles btnSuppliers.Click

        Dim NewSupplierNo As Integer = -1

        ' The value -100 or an empty selection opens the supplier dialog in new mode. Any other
        ' selected value opens it in edit mode for that supplier.
        If ddlSupplier.SelectedValue = -100 Or ddlSupplier.SelectedValue Is Nothing Then
            ' Add a new supplier...
            Dim frmSupplier As New frmSupplierDetails
            frmSupplier.reason = frmSupplierDetails.FormCreateReason.rsnNew

            Dim DLGResult As DialogResult = frmSupplier.ShowDialog

            ' Were we successful in adding the new supplier?
            If DLGResult <> Windows.Forms.DialogResult.OK Then
                ' On Cancel or any non-OK result, the method returns before the supplier list is
                ' reloaded, so the current selection is kept.
                frmSupplier.Dispose()
                Return

            End If

            ' On the OK path the dialog is disposed after its SupplierNo has been read.
            NewSupplierNo = frmSupplier.SupplierNo
            frmSupplier.Dispose()

        Else
            ' Edit an existing supplier...
            Dim frmSupplier As New frmSupplierDetails
            frmSupplier.reason = frmSupplierDetails.FormCreateReason.rsnEdit

            ' With an empty dropdown, SupplierNo is not preset, and the dialog opens in edit mode
            ' without a starting supplier.
            If ddlSupplier.Items.Count > 0 Then
                ' Set the starting item to be what is currently in the dropdown list..
                frmSupplier.SupplierNo = ddlSupplier.SelectedValue
            End If

            Dim DLGResult As DialogResult = frmSupplier.ShowDialog

            ' Were we successful in editing the supplier?
            If DLGResult <> Windows.Forms.DialogResult.OK Then
                frmSupplier.Dispose()
                Return

            End If

            NewSupplierNo = frmSupplier.SupplierNo
            frmSupplier.Dispose()

        End If

        ' The reload happens only after an OK result, so added or renamed suppliers appear before
        ' the selection is restored below.
        PopulateSuppliersDropDownList()

        ' Set the new supplier to be the active selection..
        If NewSupplierNo <> -1 Then
            ' Setting SelectedValue raises ddlSupplier_SelectedValueChanged, which marks
            ' btnSupplier as edited if _initalised is True.
            ddlSupplier.SelectedValue = NewSupplierNo
        End If

    End Sub

    Private Sub btnPriceChecked_Click(sender As System.Object, e As System.EventArgs) Handles btnPriceChecked.Click

        ' The flag and the picture box are flipped together. The picture then stays a visible sign
        ' of _UpdatePriceChangeDate, as long as both matched before the first click.
        _UpdatePriceChangeDate = Not _UpdatePriceChangeDate
        pbPriceChangeDateSet.Visible = Not pbPriceChangeDateSet.Visible

    End Sub

    ''' <summary>
    ''' Shared click handler for all field state buttons. It advances the button's image index to
    ''' the next state and then applies that state to the field and to the price fields that depend
    ''' on it. Each button listed here must carry a ControlEditInfo in its Tag before it reaches
    ''' states 0 or 2.
    ''' </summary>
    Private Sub ValueEditButton_Click(sender As Object, e As EventArgs) Handles btnSupplier.Click,
                                                                                btnSubcategory.Click,
                                                                                btnCategory.Click,
                                                                                btnOurSKU.Click,
                                                                                btnManufacturer.Click,
                                                                                btnEAN.Click,
                                                                                btnShippingWeight.Click,
                                                                                btnManufacturerSKU.Click,
                                                                                btnSupplierSKU.Click,
                                                                                btnDescription.Click,
                                                                                btnPublish.Click,
                                                                                btnRetailMarkup.Click,
                                                                                btnRetailIncVAT.Click,
                                                                                btnTradeMarkup.Click,
                                                                                btnTradeIncVAT.Click,
                                                                                btnRetailMargin.Click,
                                                                                btnRetailPrice.Click,
                                                                                btnTradeMargin.Click,
                                                                                btnTradePrice.Click,
                                                                                btnVAT.Click,
                                                                                btnCostPrice.Click,
                                                                                btnStockLevel.Click,
                                                                                btnLocation.Click,
                                                                                btnAmountToReorder.Click,
                                                                                btnLowStockLevel.Click,
                                                                                btnReorderWhenLow.Click,
                                                                                btnEnableStockControl.Click,
                                                                                btnDiscontinue.Click,
                                                                                btnAutoDiscontinue.Click,
                                                                                btnNotes.Click,
                                                                                btnLoyaltyPoints.Click,
                                                                                btnConditionNotes.Click,
                                                                                btnCondition.Click,
                                                                                btnTags.Click

        Dim ButtonClicked As Button = DirectCast(sender, Button)
        Dim BrushInfo As ControlEditInfo


        ' The image index wraps around to 0 after the last image in ImageList1. With three images,
        ' repeated clicks give 0, 1, 2, 0.
        If ButtonClicked.ImageIndex < ImageList1.Images.Count - 1 Then
            ButtonClicked.ImageIndex += 1
        Else
            ButtonClicked.ImageIndex = 0
        End If

        ' These buttons have no zero state. Reaching index 2 sends them straight back to 0, so
        ' they only alternate between unchanged and changed.
        If ButtonClicked Is btnManufacturer And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnCategory And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnSubcategory And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnVAT And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnTradePrice And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnTradeIncVAT And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnRetailPrice And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnRetailIncVAT And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0
        If ButtonClicked Is btnCondition And ButtonClicked.ImageIndex = 2 Then ButtonClicked.ImageIndex = 0

        ' Clearing _initalised silences the change handlers while the fields below are restored,
        ' zeroed or recomputed. Without it, each programmatic change would reset its button to
        ' edit and undo the states set here.
        _initalised = False

        ' The Tag is read late-bound. A Tag that is Nothing would make the RestoreValue or
        ' ZeroValue call below throw, while state 1 never uses BrushInfo.
        BrushInfo = sender.tag
        ' The index decides the action. At 0 the field's value is restored, at 1 it is left as
        ' typed, and at 2 it is zeroed or erased.
        Select Case ButtonClicked.ImageIndex
            Case 0
                ToolTip1.SetToolTip(ButtonClicked, "The current value will be left unchanged for all selected products")
                BrushInfo.RestoreValue()

                ' ----------Category and Subcategory----------
                If sender Is btnCategory Then
                    ' The subcategory depends on the category, so restoring the category also
                    ' restores the subcategory and marks its button unchanged.
                    CType(btnSubcategory.Tag, ControlEditInfo).RestoreValue()
                    SetButtonImage(btnSubcategory, ButtonImageStates.bisNoChange)
                End If

                ' ----------Price section----------
                If sender Is btnCostPrice Then
                    ' Cost price has been changed
                    PushUpdateFromCostPrice()
                    ' The prices derived from cost are recomputed from the restored cost, so their
                    ' buttons go back to unchanged as well.
                    SetButtonImage(btnTradePrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailPrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If


                ' Restoring the VAT rate marks both inc-VAT figures as unchanged, but unlike the
                ' other price buttons it runs no PushUpdate recompute here.
                If sender Is btnVAT Then
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------TRADE Price middle column----------
                If sender Is btnTradePrice Then
                    ' Trade price has been changed
                    PushUpdateFromTradePrice()
                    ' Restoring trade price drives a recompute, then marks every trade figure
                    ' derived from it as unchanged.
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------TRADE Price right column----------
                If sender Is btnTradeIncVAT Then
                    ' Trade price has been changed
                    PushUpdateFromTradeIncVAT()
                    SetButtonImage(btnTradePrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------TRADE Margin middle column----------
                If sender Is btnTradeMargin Then
                    ' Trade margin has been changed
                    PushUpdateFromTradeMargin()
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisNoChange)
                    ' The trade price button is reset only if the recomputed text equals
                    ' _OriginalTradePrice. In this file, that value is recorded by a right-click
                    ' on txtTradePrice.
                    If txtTradePrice.Text = _OriginalTradePrice Then
                        ' Refreshing margin value also refreshed trade price...
                        SetButtonImage(btnTradePrice, ButtonImageStates.bisNoChange)
                    End If
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------TRADE Markup middle column----------
                If sender Is btnTradeMarkup Then
                    ' Trade markup has been changed
                    PushUpdateFromTradeMarkup()
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradePrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------RETAIL Price middle column----------
                If sender Is btnRetailPrice Then
                    ' Retail price has been changed
                    PushUpdateFromRetailPrice()
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------RETAIL Price right column----------
                If sender Is btnRetailIncVAT Then
                    ' Retail price has been changed
                    PushUpdateFromRetailIncVAT()
                    SetButtonImage(btnRetailPrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------RETAIL Margin middle column----------
                If sender Is btnRetailMargin Then
                    ' Retail margin has been changed
                    PushUpdateFromRetailMargin()
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailPrice, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If

                ' ----------RETAIL Markup middle column----------
                If sender Is btnRetailMarkup Then
                    ' Retail markup has been changed
                    PushUpdateFromRetailMarkup()
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisNoChange)
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisNoChange)
                    ' As with trade margin, the retail price button is reset only when the
                    ' recomputed text matches the value captured by the last right-click on
                    ' txtRetailPrice.
                    If txtRetailPrice.Text = _OriginalRetailPrice Then
                        ' Refreshing markup value also refreshed retail price...
                        SetButtonImage(btnRetailPrice, ButtonImageStates.bisNoChange)
                    End If
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisNoChange)
                End If

            ' No value is touched in this state. The field keeps whatever the user typed, and only
            ' the tooltip changes.
            Case 1
                ' Value to be updated
                ToolTip1.SetToolTip(ButtonClicked, "The current value will changed for all selected products")

            Case 2
                ToolTip1.SetToolTip(ButtonClicked, "The current value will set to zero or erased for all selected products")
                ' ZeroValue acts on the field held in the Tag. The explicit text assignments below
                ' also put a visible "0" in the numeric boxes.
                BrushInfo.ZeroValue()

                If sender Is btnShippingWeight Then
                    ' Setting the text here would normally mark the button as edit. Because
                    ' _initalised is False, the button keeps the zero state it has just reached.
                    txtShippingWeight.Text = "0"
                End If

                ' ----------Price section----------
                If sender Is btnCostPrice Then
                    txtCostPrice.Text = "0"
                    PushUpdateFromCostPrice()
                End If

                ' ----------TRADE Price middle column----------
                If sender Is btnTradePrice Then
                    ' Each zeroed price field is recomputed through its PushUpdate routine. The
                    ' figures that get new values are marked as edit, so the recalculated values
                    ' are applied to every selected product.
                    txtTradePrice.Text = "0"
                    PushUpdateFromTradePrice()
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisEdit)
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisEdit)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisEdit)
                End If

                ' ----------TRADE Margin middle column----------
                If sender Is btnTradeMargin Then
                    txtTradeMargin.Text = "0"
                    ' Trade margin has been changed
                    PushUpdateFromTradeMargin()
                    ' Zeroing the margin puts the markup button in the zero state as well, and
                    ' marks the price and inc-VAT buttons as edit.
                    SetButtonImage(btnTradeMarkup, ButtonImageStates.bisZero)
                    SetButtonImage(btnTradePrice, ButtonImageStates.bisEdit)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisEdit)
                End If

                ' ----------TRADE Markup middle column----------
                If sender Is btnTradeMarkup Then
                    txtTradeMarkup.Text = "0"
                    ' Trade markup has been changed
                    PushUpdateFromTradeMarkup()
                    SetButtonImage(btnTradeMargin, ButtonImageStates.bisZero)
                    SetButtonImage(btnTradePrice, ButtonImageStates.bisEdit)
                    SetButtonImage(btnTradeIncVAT, ButtonImageStates.bisEdit)
                End If

                ' ----------RETAIL Price middle column----------
                If sender Is btnRetailPrice Then
                    txtRetailPrice.Text = "0"
                    ' Retail price has been changed
                    PushUpdateFromRetailPrice()
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisEdit)
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisEdit)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisEdit)
                End If

                ' ----------RETAIL Margin middle column----------
                If sender Is btnRetailMargin Then
                    txtRetailMargin.Text = "0"
                    ' Retail margin has been changed
                    PushUpdateFromRetailMargin()
                    ' This mirrors the trade margin case. The retail markup is shown as zeroed,
                    ' and the retail price and inc-VAT buttons are flagged for update.
                    SetButtonImage(btnRetailMarkup, ButtonImageStates.bisZero)
                    SetButtonImage(btnRetailPrice, ButtonImageStates.bisEdit)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisEdit)
                End If

                ' ----------RETAIL Markup middle column----------
                If sender Is btnRetailMarkup Then
                    txtRetailMarkup.Text = "0"
                    ' Retail markup has been changed
                    PushUpdateFromRetailMarkup()
                    SetButtonImage(btnRetailMargin, ButtonImageStates.bisZero)
                    SetButtonImage(btnRetailPrice, ButtonImageStates.bisEdit)
                    SetButtonImage(btnRetailIncVAT, ButtonImageStates.bisEdit)
                End If

        End Select

        ' Change events are re-enabled only after every button has its final state. An exception
        ' thrown above would leave _initalised False, and later user edits would then stop marking
        ' buttons.
        _initalised = True

    End Sub

    ''' <summary>
    ''' Every handler of this kind maps one input control to its state button and marks it as edit
    ''' on a user change. This is suppressed while _initalised is False.
    ''' </summary>
    Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnDescription, ButtonImageStates.bisEdit)
        End If
    End Sub

    ' Details tab change events
    Private Sub ddlManufacturer_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlManufacturer.SelectedValueChanged
        If _initalised = True Then
            SetButtonImage(Me.btnManufacturer, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub ddlSubcategory_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlSubcategory.SelectedValueChanged
        If _initalised = True Then
            SetButtonImage(Me.btnSubcategory, ButtonImageStates.bisEdit)
        End If
    End Sub

    ' Contact tab change events
    Private Sub ddlSupplier_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlSupplier.SelectedValueChanged
        If _initalised = True Then
            SetButtonImage(Me.btnSupplier, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtSupplierStockNo_TextChanged(sender As Object, e As EventArgs) Handles txtSupplierStockNo.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnSupplierSKU, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtStockCode_TextChanged(sender As Object, e As EventArgs) Handles txtStockCode.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnOurSKU, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtManuStockCode_TextChanged(sender As Object, e As EventArgs) Handles txtManuStockCode.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnManufacturerSKU, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtEANNo_TextChanged(sender As Object, e As EventArgs) Handles txtEANNo.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnEAN, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtShippingWeight_TextChanged(sender As Object, e As EventArgs) Handles txtShippingWeight.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnShippingWeight, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub cbPublish_CheckedChanged(sender As Object, e As EventArgs) Handles cbPublish.CheckedChanged
        If _initalised = True Then
            SetButtonImage(Me.btnPublish, ButtonImageStates.bisEdit)
        End If
    End Sub

    ' Stock section..
    Private Sub txtStockLevel_TextChanged(sender As Object, e As EventArgs) Handles txtStockLevel.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnStockLevel, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub ddlLocation_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlLocation.SelectedValueChanged
        If _initalised = True Then
            SetButtonImage(Me.btnLocation, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtReorderLevel_TextChanged(sender As Object, e As EventArgs) Handles txtReorderLevel.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnLowStockLevel, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtReorderAmount_TextChanged(sender As Object, e As EventArgs) Handles txtReorderAmount.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnAmountToReorder, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub cbDiscontinueWhenDepleted_CheckedChanged(sender As Object, e As EventArgs) Handles cbDiscontinueWhenDepleted.CheckedChanged
        If _initalised = True Then
            SetButtonImage(Me.btnAutoDiscontinue, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub cbDiscontinued_CheckedChanged(sender As Object, e As EventArgs) Handles cbDiscontinued.CheckedChanged
        If _initalised = True Then
            SetButtonImage(Me.btnDiscontinue, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnNotes, ButtonImageStates.bisEdit)
        End If
    End Sub

    Private Sub txtLoyaltyPoints_TextChanged(sender As Object, e As EventArgs) Handles txtLoyaltyPoints.TextChanged
        If _initalised = True Then
            SetButtonImage(Me.btnLoyaltyPoints, ButtonImageStates.bisEdit)
        End If
    End Sub

    ''' <summary>
    ''' The enum value is used directly as the image index, so the ButtonImageStates members must
    ''' match image positions in ImageList1. The tooltip texts match those that
    ''' ValueEditButton_Click uses for indexes 1, 0 and 2. Only the display changes here: no field
    ''' value is restored or zeroed.
    ''' </summary>
    Private Sub SetButtonImage(ByVal btnButton As Button, ByVal ImageState As ButtonImageStates)
        btnButton.ImageIndex = ImageState
        Select Case ImageState
            Case ButtonImageStates.bisEdit
                ToolTip1.SetToolTip(btnButton, "The current value will changed for all selected products")
            Case ButtonImageStates.bisNoChange
                ToolTip1.SetToolTip(btnButton, "The current value will be left unchanged for all selected products")
            Case ButtonImageStates.bisZero
                ToolTip1.SetToolTip(btnButton, "The current value will set to zero or erased for all selected products")
        End Select
    End Sub

    Private Sub tpPricing_GotFocus(sender As Object, e As EventArgs) Handles tpPricing.GotFocus

    End Sub

    Private Sub tpPricing_HandleCreated(sender As Object, e As EventArgs) Handles tpPricing.HandleCreated

    End Sub

    Private Sub tpPricing_Layout(sender As Object, e As LayoutEventArgs) Handles tpPricing.Layout

    End Sub

    Private Sub tpPricing_Enter(sender As Object, e As EventArgs) Handles tpPricing.Enter

    End Sub

#End Region

    ''' <summary>
    ''' This is the last field-to-button mapping. btnCondition has no zero state in
    ''' ValueEditButton_Click, so the button only moves between unchanged and edit.
    ''' </summary>
    Private Sub ddlConditions_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlConditions.SelectedValueChanged
        If _initalised = True Then
            SetButtonImage(Me.btnCondition, ButtonImageStates.bisEdit)
        End If
    End Sub
End Class
