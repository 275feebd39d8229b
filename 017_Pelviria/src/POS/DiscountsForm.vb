Namespace POS
Public Class DiscountsForm
    ''' <summary>
    ''' Any key not listed here reaches the box, including Backspace and other control keys.
    ''' </summary>
    Dim _invalidNumericKeyPresses As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz!#%&'()*+/{}[]\|`¬:;<>?~@=^_""" ' DIGITS, SIGNS AND SEPARATORS ARE EXCLUDED!

    ' PROPERTIES FOR PASSING DATA BACK TO CALLING FORM
    Public Property ItemDescription As String
    ''' <summary>
    ''' SellPrice is both input and output. On entry it is the original unit price, and every
    ''' percentage is worked from it. On OK it is replaced by the new unit price.
    ''' </summary>
    Public Property SellPrice() As Decimal
    Public Property LineItemId() As Integer
    Public Property SaleTotal() As Decimal
    Public Property LineQuantity() As Integer
    Public Property LineItemSelected() As Boolean
    Public Property OrderFixedDiscount() As Decimal
    Public Property OrderPercentageDiscount() As Decimal


    Private Sub frmDiscounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtItemPrice.Text = Format(SellPrice, "0.00")
        txtSaleTotal.Text = Format(SaleTotal, "0.00")

        ' Decimal converts to String in the current culture's default form, with no fixed number
        ' of decimals.
        txtOrderFixedDiscount.Text = OrderFixedDiscount
        txtOrderPercentageDiscount.Text = OrderPercentageDiscount

        ' With no line selected, only the order discounts can be edited. SellPrice is still
        ' written back from the unchanged price box on OK.
        LinetItemsGroupBox.Enabled = LineItemSelected

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written back, so the properties keep the values the caller set.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The zero check runs before any property is assigned, so answering No leaves every property
    ''' unchanged and keeps the dialog open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If Not btnOk.Enabled OrElse Not IsNumeric(txtItemPrice.Text) OrElse Not IsNumeric(txtOrderFixedDiscount.Text) OrElse Not IsNumeric(txtOrderPercentageDiscount.Text) Then Exit Sub
        'A SELECTED LINE ITEM AT A ZERO PRICE MUST BE CONFIRMED
        If CDec(txtItemPrice.Text) = 0 And LineItemSelected = True Then
            If MessageBox.Show("Are you sure you want to sell this item for a zero price?", "Confirm Zero Price", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
        End If
 
        ' Only the unit price and the two order discounts are written back. SaleTotal and the
        ' percentage boxes are not returned.
        SellPrice = CDec(txtItemPrice.Text)

        OrderFixedDiscount = CDec(txtOrderFixedDiscount.Text)
        OrderPercentageDiscount = CDec(txtOrderPercentageDiscount.Text)

        Me.DialogResult = DialogResult.OK
        ' The caller reads the properties after ShowDialog returns OK.
        Me.Close()

    End Sub

    ' Item Price
    Private Sub txtItemPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemPrice.KeyPress

        ' IF USER PRESSES ENTER, THEN SET TO DEAFULT BUTTON
        If e.KeyChar = Chr(13) Then
            ' The form has a CancelButton but no AcceptButton, so Enter calls the OK handler
            ' directly. The zero-price confirmation still applies.
            btnOk_Click(Me, Nothing)
            Exit Sub
        End If

        ' Then test for other invalid keys
        If InStr(_invalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True

    End Sub
    Private Sub txtItemPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemPrice.TextChanged

        ' IGNORE SINGLE CLICKS ON CONTROL TO GIVE IT THE FOCUS.
        If Me.ActiveControl IsNot txtItemPrice Then Exit Sub

        ' EXIT IF USER IS EMPTYING TEXTBOX TO ENTER A NEW VALUE.
        Try
            If IsNumeric(txtItemPrice.Text) Then

                If Not String.IsNullOrEmpty(txtItemPrice.Text) Then
                    'LINE ITEM
                    txtSaleTotal.Text = Format(CDbl(txtItemPrice.Text) * LineQuantity, "0.00")
                    ' Example: SellPrice 20.00 and new price 15.00 give 100 - 75 = 25.0%. The
                    ' check skips this when the original price is zero.
                    If (Convert.ToDouble(SellPrice) > 0) Then txtItemPercent.Text = Format(100 - ((CDbl(txtItemPrice.Text) / Convert.ToDouble(SellPrice)) * 100), "0.0")
                    ' This is the same figure as the item percentage, because the line total
                    ' scales with the unit price.
                    If (Convert.ToDouble(SaleTotal) > 0) Then txtSalePercent.Text = Format(100 - ((CDbl(txtItemPrice.Text) / Convert.ToDouble(SellPrice)) * 100), "0.0")

                Else
                    txtSaleTotal.Text = "0.0"
                    txtItemPercent.Text = "0.0"
                    txtSalePercent.Text = "0.0"
                End If

                'ALLOW USER TO PRESS TAB TO ACCEPT
                btnOk.Enabled = True
            Else
                ' OK stays disabled until the text parses as a number again.
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            'REVERT IF INVALID NUMBER IS ENTERED.
            txtItemPrice.Text = "0.0"
            txtSaleTotal.Text = "0.0"
            txtItemPercent.Text = "0.0"
            txtSalePercent.Text = "0.0"
        End Try

    End Sub

    ' Sale Price
    Private Sub txtSaleTotal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaleTotal.KeyPress

        ' IF USER PRESSES ENTER, THEN SET TO DEAFULT BUTTON
        If e.KeyChar = Chr(13) Then
            btnOk_Click(Me, Nothing)
            Exit Sub
        End If

        ' Then test for other invalid keys
        If InStr(_invalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True

    End Sub
    Private Sub txtSaleTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSaleTotal.TextChanged

        ' IGNORE SINGLE CLICKS ON CONTROL TO GIVE IT THE FOCUS.
        If Me.ActiveControl IsNot txtSaleTotal Then Exit Sub

        ' EXIT IF USER IS EMPTYING TEXTBOX TO ENTER A NEW VALUE. OK WAITS FOR THE NEW VALUE.
        If String.IsNullOrEmpty(txtSaleTotal.Text) Then
            btnOk.Enabled = False
            Exit Sub
        End If
        Try
            If (IsNumeric(txtSaleTotal.Text) Or String.IsNullOrEmpty(txtSaleTotal.Text)) Then
                ' Rounded to two places, so the unit price times quantity may not equal the typed
                ' total. For example, 10.00 / 3 gives 3.33.
                txtItemPrice.Text = Format(CDbl(txtSaleTotal.Text) / LineQuantity, "0.00")
                btnOk.Enabled = True
                If (Convert.ToDouble(SellPrice) > 0) Then txtItemPercent.Text = Format(100 - ((CDbl(txtItemPrice.Text) / Convert.ToDouble(SellPrice)) * 100), "0.0")
                If (Convert.ToDouble(SaleTotal) > 0) Then txtSalePercent.Text = Format(100 - ((CDbl(txtItemPrice.Text) / Convert.ToDouble(SellPrice)) * 100), "0.0")
            Else
                txtItemPrice.Text = "0.0"
                txtItemPercent.Text = "0.0"
                txtSalePercent.Text = "0.0"
            End If

        Catch ex As Exception
            'REVERT IF INVALID NUMBER ENTERED.
            txtSaleTotal.Text = "0.0"
            txtItemPrice.Text = "0.0"
            txtItemPercent.Text = "0.0"
            txtSalePercent.Text = "0.0"
        End Try

    End Sub

    ' ITEM %
    Private Sub txtItemPercent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemPercent.KeyPress

        ' IF USER PRESSES ENTER, THEN SET TO DEAFULT BUTTON
        If e.KeyChar = Chr(13) Then
            btnOk_Click(Me, Nothing)
            Exit Sub
        End If

        ' Then test for other invalid keys
        If InStr(_invalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True

    End Sub
    Private Sub txtItemPercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemPercent.TextChanged

        ' IGNORE SINGLE CLICKS ON CONTROL TO GIVE IT THE FOCUS.
        If Me.ActiveControl IsNot txtItemPercent Then Exit Sub

        ' EXIT IF USER IS EMPTYING TEXTBOX TO ENTER A NEW VALUE.
        Try
            If IsNumeric(txtItemPercent.Text) Then

                If Not String.IsNullOrEmpty(txtItemPercent.Text) Then
                    ' The percentage always applies to the original SellPrice, so entries do not
                    ' compound. Example: 20.00 at 25% gives a 5.00 discount, so the price is
                    ' 15.00, and a quantity of 2 gives a total of 30.00.
                    Dim Discount As Decimal = CDec(SellPrice * (CDbl(txtItemPercent.Text) / 100))
                    txtItemPrice.Text = Format(SellPrice - Discount, "0.00")
                    txtSaleTotal.Text = Format(CDbl(txtItemPrice.Text) * LineQuantity, "0.00")
                    ' A reduction in the unit price reduces the line total by the same proportion.
                    If (Convert.ToDouble(SaleTotal) > 0) Then txtSalePercent.Text = txtItemPercent.Text
                Else
                    txtSaleTotal.Text = "0.0"
                    txtItemPrice.Text = "0.0"
                    txtSalePercent.Text = "0.0"
                End If

                'ALLOW USER TO PRESS TAB TO ACCEPT
                btnOk.Enabled = True
            Else
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            'REVERT IF INVALID NUMBER IS ENTERED.
            txtItemPrice.Text = "0.0"
            txtSaleTotal.Text = "0.0"
            txtItemPercent.Text = "0.0"
            txtSalePercent.Text = "0.0"
        End Try

    End Sub

    ' SALE % 
    Private Sub txtSalePercent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSalePercent.KeyPress

        ' IF USER PRESSES ENTER, THEN SET TO DEAFULT BUTTON
        If e.KeyChar = Chr(13) Then
            btnOk_Click(Me, Nothing)
            Exit Sub
        End If

        ' Then test for other invalid keys
        If InStr(_invalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True

    End Sub
    Private Sub txtSalePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSalePercent.TextChanged

        ' IGNORE SINGLE CLICKS ON CONTROL TO GIVE IT THE FOCUS.
        If Me.ActiveControl IsNot txtSalePercent Then Exit Sub

        ' EXIT IF USER IS EMPTYING TEXTBOX TO ENTER A NEW VALUE.
        Try
            If IsNumeric(txtSalePercent.Text) Then
                ' EXIT IF USER IS EMPTYING TEXTBOX TO ENTER A NEW VALUE.
                If Not String.IsNullOrEmpty(txtSalePercent.Text) Then
                    ' This uses the same calculation as the item percentage box.
                    Dim Discount As Decimal = CDec(SellPrice * (CDbl(txtSalePercent.Text) / 100))
                    txtItemPrice.Text = Format(SellPrice - Discount, "0.00")
                    txtSaleTotal.Text = Format(CDbl(txtItemPrice.Text) * LineQuantity, "0.00")
                    If (Convert.ToDouble(SaleTotal) > 0) Then txtItemPercent.Text = txtSalePercent.Text
                Else
                    txtSaleTotal.Text = "0.0"
                    txtItemPrice.Text = "0.0"
                    txtItemPercent.Text = "0.0"
                End If

                'ALLOW USER TO PRESS TAB TO ACCEPT
                btnOk.Enabled = True
            Else
                btnOk.Enabled = False
            End If
        Catch ex As Exception
            'REVERT IF INVALID NUMBER IS ENTERED.
            txtItemPrice.Text = "0.0"
            txtSaleTotal.Text = "0.0"
            txtItemPercent.Text = "0.0"
            txtSalePercent.Text = "0.0"
        End Try

    End Sub

End Class
End Namespace
