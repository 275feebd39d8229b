' Keeps the stock edit form's cost, trade and retail price fields consistent while the user types.
' Each KeyUp handler parses its own text box into a backing field, turning empty text, a lone
' minus sign or non-numeric text into zero. It then calls Calc routines that derive the other
' fields of the same tier and write both the fields and the text boxes. Margin is the shared
' pivot: price = cost × 100 / (100 − margin), markup = margin × price / cost, and inc-VAT applies
' the selected VAT rate. Every Calc routine exits at once while the cost price is zero. Two
' validation functions check that the trade and retail boxes convert to numbers.
Option Explicit On
Imports IXTETOR.Accounts
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports System.Drawing


Partial Public Class frmStockEdit
    Inherits Form

#Region " Money formatting "

    ''' <summary>
    ''' Format handler for a data binding. It shows the bound value with exactly two decimal places,
    ''' so 12.5 displays as "12.50".
    ''' </summary>
    Private Sub MyMoneyFormatter(sender As Object, cevent As ConvertEventArgs)
        cevent.Value = String.Format("{0:f2}", cevent.Value)
    End Sub

    ''' <summary>
    ''' Parse handler for a data binding. It converts edited text back to Decimal, and Currency
    ''' number style lets symbols, thousands separators and parentheses through.
    ''' </summary>
    Public Sub ParseValue(sender As Object, cevent As System.Windows.Forms.ConvertEventArgs)

        ' A parse failure is swallowed, so cevent.Value stays as the raw text and the binding
        ' decides what to do with it.
        Try

            ' Only Decimal targets are converted. Any other desired type keeps the value as given.
            If cevent.DesiredType IsNot GetType(Decimal) Then Exit Sub


            cevent.Value = Decimal.Parse(cevent.Value.ToString, System.Globalization.NumberStyles.Currency)

        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the subcategory list whenever the category changes. Old bindings are cleared first
    ''' so the subcategory box is not bound to the previous category's data.
    ''' </summary>
    Private Sub cbType_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlCategory.SelectedValueChanged

        ddlSubcategory.DataBindings.Clear()

        If ddlCategory.SelectedValue IsNot Nothing Then

            ' Subcategories is a form-level field, so its contents change whenever the category
            ' changes.
            Subcategories = Global.IXTETOR.Products.Categories.Subcategories.List(ddlCategory.SelectedValue)
            ddlSubcategory.DataSource = Subcategories
            ddlSubcategory.ValueMember = PropName(Function() Subcategories(0).SubCategoryId)
            ddlSubcategory.DisplayMember = PropName(Function() Subcategories(0).Description)

        End If

        ' Clears the visible text so no subcategory from the new list appears chosen until the
        ' user picks one.
        ddlSubcategory.Text = String.Empty

    End Sub

    ''' <summary>
    ''' The reorder level and amount boxes and their labels are usable only while reorder-when-low
    ''' is ticked.
    ''' </summary>
    Private Sub cbReorderWhenLow_CheckedChanged(sender As Object, e As EventArgs) Handles cbReorderWhenLow.CheckedChanged

        If cbReorderWhenLow.Checked = True Then

            txtReorderLevel.Enabled = True
            txtReorderAmount.Enabled = True
            lblMinStockLevel.Enabled = True
            lblReorderAmount.Enabled = True
        Else
            txtReorderLevel.Enabled = False
            txtReorderAmount.Enabled = False
            lblMinStockLevel.Enabled = False
            lblReorderAmount.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' An emptied box becomes "0" on leaving, so the field never holds blank text.
    ''' </summary>
    Private Sub txtReorderAmount_Leave(sender As Object, e As EventArgs) Handles txtReorderAmount.Leave

        If txtReorderAmount.Text = "" Then
            txtReorderAmount.Text = "0"
        End If

    End Sub

    Private Sub txtReorderLevel_Leave(sender As Object, e As EventArgs) Handles txtReorderLevel.Leave

        If txtReorderLevel.Text = "" Then
            txtReorderLevel.Text = "0"
        End If

    End Sub

    Private Sub txtCostPrice_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCostPrice.KeyUp
        PushUpdateFromCostPrice()
    End Sub

    ''' <summary>
    ''' A cost change keeps both tiers' margins and moves their prices. CalcRetailPrice derives the
    ''' price from the current margin, then CalcRetailMargin recomputes the same margin from that
    ''' price. Example: cost 60 with margin 40 gives price 100, margin 40 and markup 66.67.
    ''' </summary>
    Private Sub PushUpdateFromCostPrice()

        ' A lone "-" is treated as zero so a negative number can be typed one key at a time
        ' without an error.
        If (txtCostPrice.Text = String.Empty OrElse txtCostPrice.Text = "-") Then
            _CostPrice = Decimal.Zero
        ElseIf Not IsNumeric(txtCostPrice.Text) Then
            _CostPrice = Decimal.Zero
        Else
            _CostPrice = txtCostPrice.Text
        End If

        ' Any exception from the recalculation chain is shown to the user rather than left to
        ' escape the KeyUp event.
        Try
            CalcRetailPrice()
            CalcRetailMargin()
            CalcRetailMarkup()
            CalcTradePrice()
            CalcTradeMargin()
            CalcTradeMarkup()

            DisplayIncVAT()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub txtTradePrice_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradePrice.KeyUp

        PushUpdateFromTradePrice()

    End Sub

    ''' <summary>
    ''' The typed trade price is fixed. The margin is derived from it first, because markup and
    ''' inc-VAT both read _TradeMargin.
    ''' </summary>
    Private Sub PushUpdateFromTradePrice()

        If (txtTradePrice.Text = String.Empty OrElse txtTradePrice.Text = "-") Then
            _TradePrice = Decimal.Zero
        ElseIf Not IsNumeric(txtTradePrice.Text) Then
            _TradePrice = Decimal.Zero
        Else
            _TradePrice = txtTradePrice.Text
        End If

        CalcTradeMargin()
        CalcTradeMarkup()
        CalcTradeIncVAT()

    End Sub

    Private Sub txtTradeMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMargin.KeyUp

        PushUpdateFromTradeMargin()

    End Sub

    ''' <summary>
    ''' The margin drives everything here: price from cost and margin, then markup, then inc-VAT.
    ''' </summary>
    Private Sub PushUpdateFromTradeMargin()

        If (txtTradeMargin.Text = String.Empty OrElse txtTradeMargin.Text = "-") Then
            _TradeMargin = 0.0
        ElseIf Not IsNumeric(txtTradeMargin.Text) Then
            _TradeMargin = 0.0
        ElseIf txtTradeMargin.Text >= 100 Then
            _TradeMargin = 0.0
        Else
            _TradeMargin = txtTradeMargin.Text
        End If

        CalcTradePrice()
        CalcTradeMarkup()
        CalcTradeIncVAT()

    End Sub

    Private Sub txtTradeIncVAT_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeIncVAT.KeyUp

        PushUpdateFromTradeIncVAT()

    End Sub

    ''' <summary>
    ''' Works backwards from the inc-VAT figure: the margin comes from the text box, and the price
    ''' and markup then follow from that margin.
    ''' </summary>
    Private Sub PushUpdateFromTradeIncVAT()

        If (txtTradeIncVAT.Text = String.Empty OrElse txtTradeIncVAT.Text = "-") Then
            _TradeIncVAT = Decimal.Zero
        ElseIf Not IsNumeric(txtTradeIncVAT.Text) Then
            _TradeIncVAT = Decimal.Zero
        Else
            _TradeIncVAT = CDbl(txtTradeIncVAT.Text)
        End If

        CalcTradeMarginFromTradeIncVAT()
        CalcTradePrice()
        CalcTradeMarkup()

    End Sub

    Private Sub txtTradeMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTradeMarkup.KeyUp

        PushUpdateFromTradeMarkup()

    End Sub

    ''' <summary>
    ''' Converts markup to margin first so the price and inc-VAT follow the single margin-based
    ''' formula.
    ''' </summary>
    Private Sub PushUpdateFromTradeMarkup()

        If (txtTradeMarkup.Text = String.Empty OrElse txtTradeMarkup.Text = "-") Then
            _TradeMarkup = 0
        ElseIf Not IsNumeric(txtTradeMarkup.Text) Then
            _TradeMarkup = 0
        Else
            _TradeMarkup = txtTradeMarkup.Text
        End If

        CalcTradeMarginFromMarkup()
        CalcTradePrice()
        CalcTradeIncVAT()

    End Sub

    ''' <summary>
    ''' Price = cost × 100 / (100 − margin). Example: cost 60 and margin 25 gives 80. The text box
    ''' gets four decimal places.
    ''' </summary>
    Private Sub CalcTradePrice()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _TradePrice = _CostPrice / (100 - _TradeMargin) * 100
            txtTradePrice.Text = String.Format("{0:#####0.0000}", _TradePrice)
        Catch ex As Exception
            txtTradePrice.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' Margin = (price − cost) / price × 100. Example: price 80 and cost 60 gives 25. Any failure
    ''' in the division resets both the field and the box to 0.
    ''' </summary>
    Private Sub CalcTradeMargin()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _TradeMargin = (_TradePrice - _CostPrice) / _TradePrice * 100
            txtTradeMargin.Text = _TradeMargin
        Catch ex As Exception
            _TradeMargin = 0.0
            txtTradeMargin.Text = 0
        End Try

    End Sub

    ''' <summary>
    ''' Margin = (1 − 1 / (markup/100 + 1)) × 100. Example: markup 33.33 gives 1 − 1/1.3333 = 0.25,
    ''' so the margin is 25.
    ''' </summary>
    Private Sub CalcTradeMarginFromMarkup()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _TradeMargin = (1 - (1 / ((_TradeMarkup / 100) + 1))) * 100
            txtTradeMargin.Text = _TradeMargin
        Catch ex As Exception
            txtTradeMargin.Text = 0
        End Try

    End Sub

    ''' <summary>
    ''' Markup = margin × price / cost, which equals (price − cost) / cost × 100. Example: 25 × 80 /
    ''' 60 gives 33.33.
    ''' </summary>
    Private Sub CalcTradeMarkup()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            txtTradeMarkup.Text = CDec(_TradeMargin * _TradePrice / _CostPrice)
        Catch ex As Exception
            txtTradeMarkup.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' Removes VAT from the box's text, then margin = 100 − cost × 100 / exVAT. Example: 96 inc VAT
    ''' at 20% gives 80 ex VAT, and with cost 60 the margin is 25.
    ''' </summary>
    Private Sub CalcTradeMarginFromTradeIncVAT()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            Dim taxRate = GetTaxRateFromTaxArray(ddlVatRates.SelectedValue)

            Dim Price As Decimal = txtTradeIncVAT.Text / (1 + taxRate / 100)

            _TradeMargin = 100 - (_CostPrice / (Price / 100))

            txtTradeMargin.Text = _TradeMargin

        Catch ex As Exception
            txtTradeMargin.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' With no VAT rate selected, the ex-VAT price is shown to two places instead. This routine has
    ''' no exception handler, so a failure in the tax lookup or arithmetic reaches its caller.
    ''' </summary>
    Private Sub CalcTradeIncVAT()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        If ddlVatRates.SelectedValue Is Nothing Then
            txtTradeIncVAT.Text = String.Format("{0:f2}", _TradePrice)
            Exit Sub
        End If

        Dim taxRate = GetTaxRateFromTaxArray(ddlVatRates.SelectedValue)

        ' The price is recomputed from cost and margin, not read from _TradePrice, and rounded to
        ' four places, midpoint away from zero, before VAT is added. Example: cost 60, margin 25
        ' and rate 20 gives 80 × 1.2 = 96.0000.
        Dim Price As Decimal = Math.Round(_CostPrice / (100 - _TradeMargin) * 100, 4, MidpointRounding.AwayFromZero)
        txtTradeIncVAT.Text = String.Format("{0:#####0.0000}", Price * (1 + taxRate / 100))



    End Sub

    ''' <summary>
    ''' Returns False until the form is initialised. It checks price, inc-VAT, markup and margin in
    ''' that order and stops at the first failure, so at most one message box appears.
    ''' </summary>
    Private Function ValidateTradePrices() As Boolean

        If Not _initalised Then Return False

        Try
            Dim CheckTradePrice As SqlMoney
            ' CDbl throws InvalidCastException for text that is not a number. Assigning to
            ' SqlMoney throws OverflowException when the value is beyond the money range.
            CheckTradePrice = CDbl(txtTradePrice.Text)
        Catch ex As OverflowException
            MessageBox.Show("Trade price must be less than " & SqlMoney.MaxValue.ToString & ".", "Trade Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Trade price must be a valid number.", "Trade Price Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            Dim CheckTradePriceIncVAT As SqlMoney
            CheckTradePriceIncVAT = CDbl(txtTradeIncVAT.Text)
        Catch ex As OverflowException
            MessageBox.Show("Trade price inc VAT must be less than " & SqlMoney.MaxValue.ToString & ".", "Trade Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Trade price inc VAT must be a valid number.", "Trade Price Inc VAT Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Try
            Dim CheckTradeMarkup As SqlDouble
            CheckTradeMarkup = CDbl(txtTradeMarkup.Text)
        Catch ex As OverflowException
            MessageBox.Show("Trade markup must be less than " & SqlDouble.MaxValue.ToString & ".", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Trade markup must be a valid number.", "Trade Markup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        ' The margin also has a range rule: 100 or more is rejected, matching the limit the KeyUp
        ' handler enforces.
        Try
            Dim CheckTradeMargin As SqlDouble
            CheckTradeMargin = CDbl(txtTradeMargin.Text)
            If CheckTradeMargin >= 100 Then
                MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As OverflowException
            MessageBox.Show("Trade margin must be less than 100.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidCastException
            MessageBox.Show("Trade margin must be a valid number.", "Trade Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns False, with no message, when the retail price text does not convert to Decimal or
    ''' the form is not yet initialised.
    ''' </summary>
    Private Function RetailPriceValidation() As Boolean

        If Not _initalised Then Return False

        Try
            Dim CheckRetailPrice As Decimal
            CheckRetailPrice = txtRetailPrice.Text
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Private Sub txtRetailPrice_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailPrice.KeyUp
        PushUpdateFromRetailPrice()
    End Sub

    ''' <summary>
    ''' The retail tier mirrors the trade tier. The typed price fixes the margin first, then markup
    ''' and inc-VAT follow from it.
    ''' </summary>
    Private Sub PushUpdateFromRetailPrice()

        If (txtRetailPrice.Text = String.Empty OrElse txtRetailPrice.Text = "-") Then
            _RetailPrice = Decimal.Zero
        ElseIf Not IsNumeric(txtRetailPrice.Text) Then
            _RetailPrice = Decimal.Zero
        Else
            _RetailPrice = txtRetailPrice.Text
        End If

        CalcRetailMargin()
        CalcRetailMarkup()
        CalcRetailIncVAT()

    End Sub

    Private Sub txtRetailMargin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailMargin.KeyUp
        PushUpdateFromRetailMargin()
    End Sub

    Private Sub PushUpdateFromRetailMargin()

        If (txtRetailMargin.Text = String.Empty OrElse txtRetailMargin.Text = "-") Then
            _RetailMargin = 0.0
        ElseIf Not IsNumeric(txtRetailMargin.Text) Then
            _RetailMargin = 0.0
        ElseIf txtRetailMargin.Text >= 100 Then
            _RetailMargin = 0.0
        Else
            _RetailMargin = txtRetailMargin.Text
        End If

        CalcRetailPrice()
        CalcRetailMarkup()
        CalcRetailIncVAT()

    End Sub

    Private Sub txtRetailIncVAT_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailIncVAT.KeyUp
        PushUpdateFromRetailIncVAT()
    End Sub

    ''' <summary>
    ''' The inc-VAT figure sets the margin, then price and markup are derived from that margin.
    ''' </summary>
    Private Sub PushUpdateFromRetailIncVAT()

        If (txtRetailIncVAT.Text = String.Empty OrElse txtRetailIncVAT.Text = "-") Then
            _RetailIncVat = Decimal.Zero
        ElseIf Not IsNumeric(txtRetailIncVAT.Text) Then
            _RetailIncVat = Decimal.Zero
        Else
            _RetailIncVat = CDbl(txtRetailIncVAT.Text)
        End If

        CalcRetailMarginFromRetailIncVAT()
        CalcRetailPrice()
        CalcRetailMarkup()

    End Sub

    Private Sub txtRetailMarkup_KeyUp(sender As Object, e As KeyEventArgs) Handles txtRetailMarkup.KeyUp
        PushUpdateFromRetailMarkup()
    End Sub

    Private Sub PushUpdateFromRetailMarkup()

        If (txtRetailMarkup.Text = String.Empty OrElse txtRetailMarkup.Text = "-") Then
            _RetailMarkup = 0
        ElseIf Not IsNumeric(txtRetailMarkup.Text) Then
            _RetailMarkup = 0
        Else
            _RetailMarkup = txtRetailMarkup.Text
        End If

        CalcRetailMarginFromMarkup()
        CalcRetailPrice()
        CalcRetailIncVAT()

    End Sub

    ''' <summary>
    ''' Same formula as the trade tier, using _RetailMargin.
    ''' </summary>
    Private Sub CalcRetailPrice()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _RetailPrice = _CostPrice / (100 - _RetailMargin) * 100
            txtRetailPrice.Text = String.Format("{0:#####0.0000}", _RetailPrice)
        Catch ex As Exception
            txtRetailPrice.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' A failed division resets the retail margin field and box to 0.
    ''' </summary>
    Private Sub CalcRetailMargin()
        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _RetailMargin = (_RetailPrice - _CostPrice) / _RetailPrice * 100
            txtRetailMargin.Text = _RetailMargin
        Catch ex As Exception
            _RetailMargin = 0.0
            txtRetailMargin.Text = 0
        End Try

    End Sub

    Private Sub CalcRetailMarginFromMarkup()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            _RetailMargin = (1 - (1 / ((_RetailMarkup / 100) + 1))) * 100
            txtRetailMargin.Text = _RetailMargin
        Catch ex As Exception
            txtRetailMargin.Text = 0
        End Try

    End Sub

    Private Sub CalcRetailMarkup()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            txtRetailMarkup.Text = CDec(_RetailMargin * _RetailPrice / _CostPrice)
        Catch ex As Exception
            txtRetailMarkup.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' Example: 120 inc VAT at 20% gives 100 ex VAT, and with cost 75 the margin is 100 − 75 = 25.
    ''' </summary>
    Private Sub CalcRetailMarginFromRetailIncVAT()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            Dim taxRate = GetTaxRateFromTaxArray(ddlVatRates.SelectedValue)

            Dim Price As Decimal = txtRetailIncVAT.Text / (1 + taxRate / 100)
            _RetailMargin = 100 - (_CostPrice / (Price / 100))
            txtRetailMargin.Text = _RetailMargin

        Catch ex As Exception
            txtRetailMargin.Text = "0"
        End Try


    End Sub

    ''' <summary>
    ''' Sets the retail price directly by removing VAT from the inc-VAT text, without touching the
    ''' margin or markup.
    ''' </summary>
    Private Sub CalcExVATRetailPrice()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        Try
            Dim taxRate = GetTaxRateFromTaxArray(ddlVatRates.SelectedValue)

            _RetailPrice = txtRetailIncVAT.Text / (1 + taxRate / 100)
            txtRetailPrice.Text = String.Format("{0:#####0.0000}", _RetailPrice)
        Catch ex As Exception
            txtRetailPrice.Text = "0"
        End Try

    End Sub

    ''' <summary>
    ''' When a VAT rate is selected, the inc-VAT price is recomputed from cost and margin, rounded
    ''' to four places, then grossed up by the rate.
    ''' </summary>
    Private Sub CalcRetailIncVAT()

        If Convert.ToDouble(_CostPrice) = 0.0 Then Exit Sub

        If ddlVatRates.SelectedValue Is Nothing Then
            txtRetailIncVAT.Text = String.Format("{0:f2}", _RetailPrice)
            Exit Sub
        End If

        Dim taxRate = GetTaxRateFromTaxArray(ddlVatRates.SelectedValue)

        Dim Price = Math.Round(_CostPrice / (100 - _RetailMargin) * 100, 4, MidpointRounding.AwayFromZero)
        txtRetailIncVAT.Text = String.Format("{0:#####0.0000}", Price * (1 + taxRate / 100))


    End Sub

End Class
