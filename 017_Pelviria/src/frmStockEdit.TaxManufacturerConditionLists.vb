' Fills the stock edit form's tax, manufacturer and condition drop-down lists, and runs the form's
' first-show setup that depends on them. The Shown handler caches config values, starts all six
' list loads together and waits for them, then sets up the product for edit or new. It then fills
' empty price boxes, selects the tax rate, and recomputes prices and markups from the stored
' margins. The lists must be bound before the product's tax id is selected, and every price and
' margin box must hold a number before the original values are captured for later comparison.
Partial Public Class frmStockEdit
    Inherits Form


#Region "Tax"

    Private Async Function PopulateTaxDropDownListAsync() As Task
        'can be slow; serious potential for holding up UI on startup

        Await Task.Run(AddressOf GetTax)

        ' When no rates come back, the drop-down is left unbound.
        If Tax.Any Then
            ddlVatRates.DataSource = Me.Tax
            ' SelectedValue then yields the TaxId of the chosen row, which is what the Shown
            ' handler sets from Product.TaxId.
            ddlVatRates.ValueMember = PropName(Of Integer)(Function() Me.Tax.Item(0).TaxId)
            ddlVatRates.DisplayMember = PropName(Of String)(Function() Me.Tax.Item(0).FormattedDescription)
        End If

    End Function

    ''' <summary>Loads the VAT rates, as listed for choosing, into Tax (run off the UI thread).</summary>
    Private Sub GetTax()
        ' Tax is written off the UI thread and read only after the Await in
        ' PopulateTaxDropDownListAsync completes.
        Tax = IXTETOR.Tax.FormattedList(Nothing)
    End Sub

#End Region

#Region "Manufacturers"

    Private Async Function PopulateManufacturerDropDownListAsync() As Task

        ' The manufacturer fetch is already asynchronous, so it is awaited directly without
        ' Task.Run.
        Dim toSet As List(Of IXTETOR.Manufacturers.DropDownListData) = Await IXTETOR.Manufacturers.DropDownListDataAsync(Nothing)
        With Me
            .Manufacturers = toSet
        End With

        If Manufacturers.Any Then
            ddlManufacturer.DataSource = Me.Manufacturers
            ddlManufacturer.ValueMember = PropName(Of Integer)(Function() Me.Manufacturers.Item(0).ManufacturerId)
            ddlManufacturer.DisplayMember = PropName(Of String)(Function() Me.Manufacturers.Item(0).Name)
        End If

    End Function

#End Region

#Region "Conditions"

    Private Async Function PopulateConditionDropDownListAsync() As Task

        ' Same pattern as manufacturers: fetch, store in Conditions, and bind only when the list
        ' has rows.
        Dim toSet As List(Of IXTETOR.Products.Conditions.DropDownListData) = Await IXTETOR.Products.Conditions.DropDownListDataAsync(Nothing)
        With Me
            .Conditions = toSet
        End With

        If Conditions.Any Then
            ddlConditions.DataSource = Me.Conditions
            ddlConditions.ValueMember = PropName(Of Integer)(Function() Me.Conditions.Item(0).ConditionId)
            ddlConditions.DisplayMember = PropName(Of String)(Function() Me.Conditions.Item(0).Name)
        End If

    End Function

#End Region

    ''' <summary>
    ''' All six Populate calls start before any is awaited, so the loads overlap while the
    ''' visibility settings below run. If any load fails, WhenAll rethrows after all of them finish.
    ''' </summary>
    Private Async Function InitialiseDataControlsAsync() As Task
        Dim t1 = PopulateSuppliersDropDownListAsync()
        Dim t2 = PopulateCategoriesDropDownListAsync()
        Dim t3 = PopulateLocationsDropDownListAsync()
        Dim t4 = PopulateTaxDropDownListAsync()
        Dim t5 = PopulateManufacturerDropDownListAsync()
        Dim t6 = PopulateConditionDropDownListAsync()

        'Product Allocations - Only a Stock Control feature
        If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmManual Then
            ' Manual and semi-automatic modes both hide the allocation label and button; any other
            ' mode leaves them as designed.
            lblAllocatedFree.Visible = False
            lblAllocatedFreeLabel.Visible = False
            btnViewProductAllocations.Visible = False

        ElseIf StockControlMode = IXTETOR.Config.Products.StockControlModes.scmSemiAutomatic Then
            lblAllocatedFree.Visible = False
            lblAllocatedFreeLabel.Visible = False
            btnViewProductAllocations.Visible = False

        End If

        If Not IXTETOR.Config.DiscountLoyaltyPointsEnabled Then
            ' With loyalty points off, the discount tab stays visible but disabled, and its
            ' tooltip tells the user where to turn it on.
            tpDiscount.Enabled = False
            tpDiscount.ToolTipText = "To enable the discount tab go to Tools > Options > Products > Loyalty Points"
        Else
            tpDiscount.Enabled = True
            tpDiscount.ToolTipText = String.Empty
        End If

        Await Task.WhenAll(t1, t2, t3, t4, t5, t6)
    End Function

    Private Async Sub frmStockEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Cursor = Cursors.WaitCursor

            ' Must finish first, because PublishText, TaxName and StockControlMode are read just
            ' below and inside InitialiseDataControlsAsync.
            Await CacheConfigValuesAsync()

            chkPublish.Text = PublishText
            lblVatRate.Text = TaxName
            lblTradeVAT.Text = "Inc " & TaxName
            lblRetailVAT.Text = "Inc " & TaxName

            If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                lblStockLevel.Text = "Stock Level On Hand"
            End If
            ' The lists must be bound before InitialiseEdit or InitialiseNew, and before the tax
            ' rate is selected further down.
            Await InitialiseDataControlsAsync()

            Select Case FormShowReason

                Case Globals.FormCreateReasons.fcrEdit
                    Await InitialiseEdit()

                Case Globals.FormCreateReasons.fcrNew
                    InitialiseNew()
                Case Globals.FormCreateReasons.fcrUnknown
                    ' Thrown inside the Try, so the Catch below handles it.
                    Throw New Exception("FormShowReason must be specified by caller")

            End Select

            ' An empty box becomes "0" so the Decimal.Parse calls further down always get a
            ' number.
            If Me.txtCostPrice.Text = "" Then Me.txtCostPrice.Text = "0"
            If Me.txtRetailPrice.Text = "" Then Me.txtRetailPrice.Text = "0"
            If Me.txtTradePrice.Text = "" Then Me.txtTradePrice.Text = "0"

            If Me.Product.TaxId.HasValue Then
                Me.ddlVatRates.SelectedValue = Me.Product.TaxId
            Else
                ' A product with no tax id gets 0.
                Me.ddlVatRates.SelectedValue = 0
            End If

            'Recalculate the margins
            If Me.Product.RetailMargin.HasValue Then
                ' The margin is written before CalcRetailPrice and CalcRetailMarkup run, so they
                ' start from the stored margin, or 0 when the product has none.
                Me.txtRetailMargin.Text = CStr(Me.Product.RetailMargin.Value)
            Else
                Me.txtRetailMargin.Text = CStr(0.0R)
            End If
            Me.CalcRetailPrice()
            Me.CalcRetailMarkup()

            If Me.Product.TradeMargin.HasValue Then
                Me.txtTradeMargin.Text = CStr(Me.Product.TradeMargin.Value)
            Else
                Me.txtTradeMargin.Text = CStr(0.0R)
            End If
            Me.CalcTradePrice()
            Me.CalcTradeMarkup()

            Me.DoTooltips()
            Me.DisplayIncVAT()

            'Show/hide the VAT price fields.
            If Me.IsVatRegistered Then
                Me.ddlVatRates.Visible = True

                Me.txtTradeIncVAT.Visible = True
                Me.txtRetailIncVAT.Visible = True

                Me.lblVatRate.Visible = True
                Me.lblTradeVAT.Visible = True
                Me.lblRetailVAT.Visible = True

            Else
                Me.ddlVatRates.Visible = False

                Me.txtTradeIncVAT.Visible = False
                Me.txtRetailIncVAT.Visible = False

                Me.lblVatRate.Visible = False
                Me.lblTradeVAT.Visible = False
                Me.lblRetailVAT.Visible = False

            End If

            ' Store the original costs etc so that when the prices are updated the original costs
            ' (which were loaded in originally) can be compared to the new costs.

            Me._OriginalCostPrice = CStr(Decimal.Parse(Me.txtCostPrice.Text, Globalization.NumberStyles.Any))
            ' Parsing with NumberStyles.Any and converting back normalises the text. For example,
            ' "1,250.00" under a comma-grouping culture becomes 1250.00 and is stored as
            ' "1250.00".
            Me._OriginalRetailPrice = CStr(Decimal.Parse(Me.txtRetailPrice.Text, Globalization.NumberStyles.Any))
            Me._OriginalTradePrice = CStr(Decimal.Parse(Me.txtTradePrice.Text, Globalization.NumberStyles.Any))

            Me._OriginalTradeMargin = CStr(Decimal.Parse(Me.txtTradeMargin.Text, Globalization.NumberStyles.Any))
            Me._OriginalRetailMargin = CStr(Decimal.Parse(Me.txtRetailMargin.Text, Globalization.NumberStyles.Any))

            ' The reorder amount and level are editable only while "reorder when low" is ticked.
            Me.txtReorderAmount.Enabled = Me.cbReorderWhenLow.Checked
            Me.txtReorderLevel.Enabled = Me.cbReorderWhenLow.Checked

            ' Set only after every box holds its starting value.
            Me._initalised = True

            'Enable/disable based on read only status.
            If Me.CreateReadOnly Then
                ' Read-only mode blocks saving through OK and marks the caption.
                Me.btnOk.Enabled = False
                Me.Text = Me.Text & " (Read Only)"
            End If


            Me.txtDescription.Focus()

        Catch ex As Exception
            ' With a debugger attached, the error is shown instead of rethrown. In both cases,
            ' Finally restores the cursor.
            If Debugger.IsAttached Then
                MessageBox.Show(ex.ToString)
            Else
                Throw ex
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
