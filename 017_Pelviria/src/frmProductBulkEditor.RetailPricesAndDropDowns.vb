' Keeps a product's trade and retail figures (price, margin, markup and VAT-inclusive price) in
' step as the user types, validates them, and fills the manufacturer, location, condition and
' supplier lists. Each retail KeyUp handler parses its own box into a shared field such as
' _RetailPrice or _RetailMargin. It then calls the Calc routines in an order where each later step
' reads the fields the earlier ones just set, and all of them read _CostPrice. The validation
' functions pass everything until _initalised is set, and after that they check only boxes whose
' button is in the edit state. The manufacturer button opens a dialog and then rebinds and
' reselects the list.
Imports System.Math
Imports IXTETOR.db
Imports System.ComponentModel
Imports System.Linq.Expressions

Partial Public Class frmProductBulkEditor


#Region " Trade Values "

    ''' <summary>
    ''' Works out the trade VAT-inclusive price from cost and trade margin. It shows _TradePrice at
    ''' two decimals first, and that text stays only when no VAT rate is selected. When a rate is
    ''' selected, it recomputes the ex-VAT price from the margin instead. For example, cost 60 and
    ''' margin 40 give 60/60*100 = 100, and a 20 rate turns that into 120.0000.
    ''' </summary>
    Private Sub CalcTradeIncVAT()
        ' Without a cost or a margin there is nothing to derive, so the box is cleared rather than
        ' showing a stale figure.
        If (String.IsNullOrEmpty(txtCostPrice.Text) = True) Or (String.IsNullOrEmpty(txtTradeMargin.Text) = True) Then
            txtTradeIncVAT.Text = String.Empty
            Exit Sub
        End If

        If IsNumeric(txtTradePrice.Text) = True Then
            If CDec(txtTradePrice.Text) = 0.0 Then
                txtTradeIncVAT.Text = 0
                Exit Sub
            End If
        End If

        ' A margin of 100 or more would make the divisor (100 - margin) zero or negative below, so
        ' 0 is shown instead.
        If _TradeMargin >= 100 Then
            txtTradeIncVAT.Text = 0
            Exit Sub
        End If

        Dim s As String = String.Format("{0:f2}", _TradePrice)
        txtTradeIncVAT.Text = s

        If Not ddlVatRates.SelectedValue Is Nothing Then
            If Not ddlVatRates.Text = String.Empty Then
                Dim taxRateValue As Decimal = GetTaxRateFromTaxArray(CInt(ddlVatRates.SelectedValue))
                ' The ex-VAT price is rounded to four places, away from zero, before VAT is
                ' applied, so the VAT step works on the same figure the price box would show.
                Dim RetailPriceEx As Decimal = CDec(Round(_CostPrice / (100 - _TradeMargin) * 100.0, 4, MidpointRounding.AwayFromZero))
                Dim RetailPriceIncVAT As Decimal = CDec(RetailPriceEx * (1 + (taxRateValue / 100)))
                s = String.Format("{0:#####0.0000}", RetailPriceIncVAT)
                txtTradeIncVAT.Text = s
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs four checks in a fixed order: price, inc-VAT price, markup, margin. It stops at the
    ''' first failure and returns False, usually after a message box; unexpected exceptions return
    ''' False silently. A box is checked only while its button shows the edit image.
    ''' </summary>
    Private Function ValidateTradePrices() As Boolean
        If _initalised = False Then
            Return True
        End If

        Try
            If btnTradePrice.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                'Make sure that the new price is < sqlmoney max value
                Dim retailPriceValue As Double = CDbl(txtTradePrice.Text)
                Dim sqlRetailValidation As SqlTypes.SqlMoney = CType(retailPriceValue, SqlTypes.SqlMoney)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Trade price must be less than " & SqlTypes.SqlMoney.MaxValue.ToString & ".", "Trade Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Trade price must be a valid number.", "Trade Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnTradeIncVAT.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                'Make sure that the new price is < sqlmoney max value
                Dim retailPriceIncVatValue As Double = CDbl(txtTradeIncVAT.Text)
                Dim sqlRetailValidation As SqlTypes.SqlMoney = CType(retailPriceIncVatValue, SqlTypes.SqlMoney)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Trade price inc VAT must be less than " & SqlTypes.SqlMoney.MaxValue.ToString & ".", "Trade Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Trade price inc VAT must be a valid number.", "Trade Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnTradeMarkup.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                Dim retailMarkupValue As Double = CDbl(txtTradeMarkup.Text)
                Dim sqlRetailMarkupValidation As SqlTypes.SqlDouble = CType(retailMarkupValue, SqlTypes.SqlDouble)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Trade markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Trade markup must be a valid number.", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnTradeMargin.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                Dim retailMarginValue As Double = CDbl(txtTradeMargin.Text)
                Dim sqlRetailMarginValidation As SqlTypes.SqlDouble = CType(retailMarginValue, SqlTypes.SqlDouble)
                ' Margins must stay below 100 because the price formulas divide by (100 - margin).
                If sqlRetailMarginValidation >= 100 Then
                    MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Trade margin must be a valid number.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

#Region " Retail Values "

    ''' <summary>
    ''' Returns False only when the retail price text cannot be converted to Decimal. The converted
    ''' value is not compared with anything.
    ''' </summary>
    Private Function RetailPriceValidation() As Boolean
        If _initalised = False Then
            Return True
        End If

        Try
            'Make sure that the new price is = or > digit value
            Dim newRetailPrice As Decimal = CDec(txtRetailPrice.Text)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Private Sub txtRetailPrice_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRetailPrice.KeyUp
        PushUpdateFromRetailPrice()
    End Sub
    ''' <summary>
    ''' Treats an empty box or a lone "-" (a negative number still being typed) as 0, and does the
    ''' same for any other non-numeric text. It then recalculates margin first, because markup and
    ''' inc-VAT both read the new _RetailMargin.
    ''' </summary>
    Private Sub PushUpdateFromRetailPrice()
        If txtRetailPrice.Text = String.Empty OrElse txtRetailPrice.Text = "-" Then
            _RetailPrice = CDec(0)
        Else
            If Not IsNumeric(txtRetailPrice.Text) Then
                _RetailPrice = CDec(0)
            Else
                _RetailPrice = CDec(txtRetailPrice.Text)
            End If
        End If

        CalcRetailMargin()
        CalcRetailMarkup()
        CalcRetailIncVAT()
    End Sub

    Private Sub txtRetailMargin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRetailMargin.KeyUp
        PushUpdateFromRetailMargin()
    End Sub
    ''' <summary>
    ''' A margin of 100 or more is stored as 0 so that CalcRetailPrice never divides by zero or a
    ''' negative amount. The order matters: the price is rebuilt from the margin, and markup then
    ''' uses both. The margin box itself is not rewritten, so the user's text stays as typed.
    ''' </summary>
    Private Sub PushUpdateFromRetailMargin()
        If txtRetailMargin.Text = String.Empty OrElse txtRetailMargin.Text = "-" Then
            _RetailMargin = CDbl(0)
        Else
            If Not IsNumeric(txtRetailMargin.Text) Then
                _RetailMargin = CDbl(0)
            Else
                If CDbl(txtRetailMargin.Text) >= 100 Then
                    _RetailMargin = CDbl(0)
                Else
                    _RetailMargin = CDbl(txtRetailMargin.Text)
                End If
            End If
        End If

        CalcRetailPrice()
        CalcRetailMarkup()
        CalcRetailIncVAT()
    End Sub

    Private Sub txtRetailIncVAT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRetailIncVAT.KeyUp
        PushUpdateFromRetailIncVAT()
    End Sub
    ''' <summary>
    ''' The typed gross price is converted to a margin first; price and markup are then rebuilt from
    ''' that margin. CalcRetailIncVAT is not called, so the box being edited is not overwritten.
    ''' </summary>
    Private Sub PushUpdateFromRetailIncVAT()
        If txtRetailIncVAT.Text = String.Empty OrElse txtRetailIncVAT.Text = "-" Then
            _RetailIncVat = CDec(0)
        Else
            If Not IsNumeric(txtRetailIncVAT.Text) Then
                _RetailIncVat = CDec(0)
            Else
                _RetailIncVat = CDec(CDbl(txtRetailIncVAT.Text))
            End If
        End If

        CalcRetailMarginFromRetailIncVAT()
        CalcRetailPrice()
        CalcRetailMarkup()
    End Sub

    Private Sub txtRetailMarkup_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRetailMarkup.KeyUp
        PushUpdateFromRetailMarkup()
    End Sub
    ''' <summary>
    ''' Markup is turned into a margin, then into price and inc-VAT. CalcRetailMarkup is not called,
    ''' so the typed markup stays as entered.
    ''' </summary>
    Private Sub PushUpdateFromRetailMarkup()
        If txtRetailMarkup.Text = String.Empty OrElse txtRetailMarkup.Text = "-" Then
            _RetailMarkup = CDbl(0)
        Else
            If Not IsNumeric(txtRetailMarkup.Text) Then
                _RetailMarkup = CDbl(0)
            Else
                _RetailMarkup = CDbl(txtRetailMarkup.Text)
            End If
        End If

        CalcRetailMarginFromMarkup()
        CalcRetailPrice()
        CalcRetailIncVAT()
    End Sub

    ''' <summary>
    ''' Derives the ex-VAT retail price from cost and margin: price = cost / (100 - margin) * 100.
    ''' For example, cost 60 and margin 25 give 60/75*100 = 80.
    ''' </summary>
    Private Sub CalcRetailPrice()
        If String.IsNullOrEmpty(txtCostPrice.Text) = True Then
            _RetailPrice = CDec(0)
            txtRetailPrice.Text = String.Empty
            Exit Sub
        End If

        Try
            _RetailPrice = CDec((_CostPrice / (100 - _RetailMargin) * 100.0))
            txtRetailPrice.Text = String.Format("{0:#####0.0000}", _RetailPrice)
        Catch ex As Exception
            txtRetailPrice.Text = "0"
        End Try
    End Sub
    ''' <summary>
    ''' Margin as a percentage of the selling price: (price - cost) / price * 100. For example,
    ''' price 80 and cost 60 give 25. If this throws, for example on a zero price, the box shows 0
    ''' but _RetailMargin keeps its old value.
    ''' </summary>
    Private Sub CalcRetailMargin()
        Try
            _RetailMargin = CDec(((_RetailPrice - _CostPrice) / _RetailPrice) * 100)
            txtRetailMargin.Text = CStr(_RetailMargin)
        Catch ex As Exception
            txtRetailMargin.Text = CStr(0)
        End Try
    End Sub
    ''' <summary>
    ''' Converts markup on cost to margin on price: (1 - 1/(markup/100 + 1)) * 100. For example, a
    ''' markup of 50 gives 1 - 1/1.5, which is about 33.33.
    ''' </summary>
    Private Sub CalcRetailMarginFromMarkup()
        Try
            _RetailMargin = CDbl((1 - (1 / (_RetailMarkup / 100 + 1))) * 100)
            txtRetailMargin.Text = CStr(_RetailMargin)
        Catch ex As Exception
            txtRetailMargin.Text = CStr(0)
        End Try
    End Sub
    ''' <summary>
    ''' Markup is derived as margin * price / cost, which equals (price - cost) / cost * 100. For
    ''' example, margin 25, price 80 and cost 60 give 33.33. A zero cost lands in the Catch and
    ''' shows 0. Unlike the other Calc routines, it stores nothing in _RetailMarkup.
    ''' </summary>
    Private Sub CalcRetailMarkup()
        Try
            txtRetailMarkup.Text = CStr(CDec(_RetailMargin * CDec(_RetailPrice) / CDec(_CostPrice)))
        Catch ex As Exception
            txtRetailMarkup.Text = "0"
        End Try
    End Sub
    ''' <summary>
    ''' Works back from the gross price in the box rather than from _RetailIncVat. It removes VAT at
    ''' the selected rate, then margin = 100 - cost / (exVat / 100). For example, 96 at a 20 rate
    ''' gives 80 ex-VAT, and with cost 60 that is 100 - 75 = 25. Any failure shows 0 and leaves
    ''' _RetailMargin unchanged.
    ''' </summary>
    Private Sub CalcRetailMarginFromRetailIncVAT()

        Try
            Dim taxRateValue As Decimal = GetTaxRateFromTaxArray(CInt(ddlVatRates.SelectedValue))
            Dim exVatPrice As Decimal = CDec(txtRetailIncVAT.Text / (1 + (taxRateValue / 100)))
            _RetailMargin = CDbl(100 - (_CostPrice / (exVatPrice / 100)))
            txtRetailMargin.Text = CStr(_RetailMargin)
        Catch
            txtRetailMargin.Text = "0"
        End Try

    End Sub
    ''' <summary>
    ''' Same steps as CalcTradeIncVAT, but using the retail margin and price and working in Double
    ''' rather than Decimal. With no VAT rate selected, the box keeps _RetailPrice at two decimals.
    ''' </summary>
    Private Sub CalcRetailIncVAT()
        If (String.IsNullOrEmpty(txtCostPrice.Text) = True) Or (String.IsNullOrEmpty(txtRetailMargin.Text) = True) Then
            txtRetailIncVAT.Text = String.Empty
            Exit Sub
        End If

        If IsNumeric(txtRetailPrice.Text) = True Then
            If CDec(txtRetailPrice.Text) = 0.0 Then
                txtRetailIncVAT.Text = 0
                Exit Sub
            End If
        End If

        If _RetailMargin >= 100 Then
            txtRetailIncVAT.Text = 0
            Exit Sub
        End If

        Dim s As String = String.Format("{0:f2}", _RetailPrice)
        txtRetailIncVAT.Text = s

        If Not ddlVatRates.SelectedValue Is Nothing Then
            If Not ddlVatRates.Text = String.Empty Then
                Dim taxRateValue As Decimal = GetTaxRateFromTaxArray(CInt(ddlVatRates.SelectedValue))
                Dim RetailPriceEx As Double = Round(_CostPrice / (100 - _RetailMargin) * 100.0, 4, MidpointRounding.AwayFromZero)
                Dim RetailPriceIncVAT As Double = RetailPriceEx * (1 + (taxRateValue / 100))
                s = String.Format("{0:#####0.0000}", RetailPriceIncVAT)
                txtRetailIncVAT.Text = s
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors ValidateTradePrices for the four retail boxes: same order, the same edit-image
    ''' condition on each button, and the same first-failure return.
    ''' </summary>
    Private Function ValidateRetailPrices() As Boolean
        If _initalised = False Then
            Return True
        End If

        Try
            If btnRetailPrice.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                'Make sure that the new price is < sqlmoney max value
                Dim retailPriceValue As Double = CDbl(txtRetailPrice.Text)
                Dim sqlRetailValidation As SqlTypes.SqlMoney = CType(retailPriceValue, SqlTypes.SqlMoney)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Retail price must be less than " & SqlTypes.SqlMoney.MaxValue.ToString & ".", "Retail Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Retail price must be a valid number.", "Retail Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnRetailIncVAT.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                'Make sure that the new price is < sqlmoney max value
                Dim retailPriceIncVatValue As Double = CDbl(txtRetailIncVAT.Text)
                Dim sqlRetailValidation As SqlTypes.SqlMoney = CType(retailPriceIncVatValue, SqlTypes.SqlMoney)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Retail price inc VAT must be less than " & SqlTypes.SqlMoney.MaxValue.ToString & ".", "Retail Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Retail price inc VAT must be a valid number.", "Retail Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnRetailMarkup.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                Dim retailMarkupValue As Double = CDbl(txtRetailMarkup.Text)
                Dim sqlRetailMarkupValidation As SqlTypes.SqlDouble = CType(retailMarkupValue, SqlTypes.SqlDouble)
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Retail markup must be less than " & SqlTypes.SqlDouble.MaxValue.ToString & ".", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Retail markup must be a valid number.", "Retail Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            If btnRetailMargin.ImageIndex = Convert.ToInt32(ButtonImageStates.bisEdit) Then
                Dim retailMarginValue As Double = CDbl(txtRetailMargin.Text)
                Dim sqlRetailMarginValidation As SqlTypes.SqlDouble = CType(retailMarginValue, SqlTypes.SqlDouble)
                ' Keeps the same below-100 rule that PushUpdateFromRetailMargin enforces while
                ' typing, since a margin of 100 would zero the divisor in CalcRetailPrice.
                If sqlRetailMarginValidation >= 100 Then
                    MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        Catch exOVR As OverflowException
            MessageBox.Show("Retail margin must be less than 100.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch exFCE As InvalidCastException
            MessageBox.Show("Retail margin must be a valid number.", "Retail Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    Private Sub txtRetailIncVAT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetailIncVAT.Leave
        IsRetailIncVATValid()
    End Sub
    Private Function IsRetailIncVATValid() As Boolean


        Return True
    End Function
    ''' <summary>
    ''' A new VAT rate changes both gross prices, so they are recomputed on every change. The VAT
    ''' button is marked as edited only once _initalised is set, so changes raised while the form is
    ''' loading leave it alone.
    ''' </summary>
    Private Sub ddlVatRates_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlVatRates.SelectedValueChanged

        DisplayIncVAT()
        If _initalised = True Then
            SetButtonImage(btnVAT, ButtonImageStates.bisEdit)
        End If
    End Sub
    ''' <summary>
    ''' Retail and trade share one Try, so an exception in the retail calculation also skips the
    ''' trade one, and the error is swallowed.
    ''' </summary>
    Private Sub DisplayIncVAT()
        Try
            CalcRetailIncVAT()
            CalcTradeIncVAT()
        Catch
        End Try

    End Sub

#End Region

#Region " Form Events "

    Private Sub frmStockEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtDescription.Focus()
        ' Places the publish button 11 pixels to the left of the publish checkbox once the form is
        ' visible.
        btnPublish.Left = cbPublish.Left - 11
    End Sub

#End Region

#Region " Buttons "

#Region " General "

    ''' <summary>
    ''' Opens the manufacturer dialog with the user and message bus resolved from the container. The
    ''' dialog is preselected with the current choice, but only when the list has items.
    ''' </summary>
    Private Sub btnManufacturers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnManufacturers.Click
        Dim manId As Integer = 0
        Dim manFrm As New frmManufacturers(Unity.UnityContainerExtensions.Resolve(Of Pelviria.User.IPelviriaUser)(Pro.WPF.IoC.Container), Unity.UnityContainerExtensions.Resolve(Of Pelviria.MessageBus.IMessageBus)(Pro.WPF.IoC.Container))
        If ddlManufacturer.Items.Count > 0 Then
            manId = CInt(ddlManufacturer.SelectedValue)
            manFrm.ManufacturerId = manId
        End If
        ' The ID must be read before Dispose. Repopulating the list resets the selection to the
        ' blank first entry.
        manFrm.ShowDialog()
        Dim retId As Integer = manFrm.ManufacturerId
        manFrm.Dispose()
        PopulateManufacturerDropDownList()
        ' A returned -1 means no choice came back from the dialog, so the earlier selection is
        ' restored instead, but only if it was a positive ID.
        If retId <> -1 Then
            ddlManufacturer.SelectedValue = retId
            Exit Sub
        End If
        If manId > 0 Then
            ddlManufacturer.SelectedValue = manId
        End If
    End Sub

#End Region

#End Region

#Region " Drop Down Lists "

    ''' <summary>
    ''' Reloads manufacturers and inserts a blank Manufacturer at index 0 as the "none" entry, then
    ''' selects it. PropName reads the property name out of the lambda, so the binding members
    ''' follow any rename of the property. With no manufacturers, nothing is rebound and the old
    ''' data source stays.
    ''' </summary>
    Private Sub PopulateManufacturerDropDownList()
        Manufacturers = IXTETOR.Manufacturers.List(Nothing)
        If Manufacturers.Count > 0 Then
            Dim man As New Manufacturer
            Manufacturers.Insert(0, man)
            ddlManufacturer.DataSource = Manufacturers
            ddlManufacturer.ValueMember = PropName(Function() Manufacturers(0).ManufacturerId)
            ddlManufacturer.DisplayMember = PropName(Function() Manufacturers(0).Name)
            ddlManufacturer.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other lists, locations get no blank first entry and no selection is set, so the
    ''' control's default selection applies.
    ''' </summary>
    Private Sub PopulateLocationsDropDownList()
        Locations = IXTETOR.Products.Locations.List(Nothing)
        If Locations.Count > 0 Then
            ddlLocation.DataSource = Locations
            ddlLocation.ValueMember = PropName(Function() Locations(0).LocationId)
            ddlLocation.DisplayMember = PropName(Function() Locations(0).Description)
        End If
    End Sub

    ''' <summary>
    ''' Conditions get a blank first entry like manufacturers, but SelectedIndex is not set here.
    ''' </summary>
    Private Sub PopulateConditionDropDownList()
        Conditions = IXTETOR.Products.Conditions.List(Nothing)
        If Conditions.Count > 0 Then
            Dim c As New ProductCondition
            Conditions.Insert(0, c)
            ddlConditions.DataSource = Conditions
            ddlConditions.ValueMember = PropName(Function() Conditions(0).Id)
            ddlConditions.DisplayMember = PropName(Function() Conditions(0).Description)
        End If
    End Sub

    Private Sub PopulateSuppliersDropDownList()
        ' The empty string is passed as the first argument to the supplier list call. As with
        ' manufacturers, a blank Supplier is inserted first and selected.
        Suppliers = IXTETOR.Suppliers.List("", Nothing)
        If Suppliers.Count > 0 Then
            Dim sup As New Supplier
            Suppliers.Insert(0, sup)
            ddlSupplier.DataSource = Suppliers
            ddlSupplier.ValueMember = PropName(Function() Suppliers(0).SupplierId)
            ddlSupplier.DisplayMember = PropName(Function() Suppliers(0).Name)
            ddlSupplier.SelectedIndex = 0
        End If
    End Sub

#End Region

End Class
