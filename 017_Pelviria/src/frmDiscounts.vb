''' <summary>
''' Class used to present stock item discount options
''' </summary>
Public Class frmDiscounts
    ''' <summary>
    ''' Each KeyPress handler below rejects a typed character found in this set. Digits, '.', ',',
    ''' '-', '$', space and control keys such as Backspace are not in it, so they still reach the
    ''' box.
    ''' </summary>
    Dim _InvalidNumericKeyPresses As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz!#%&'()*+/{}[]\|`¬:;<>?~@=^_""" ' Used to validate text entry

    Public Property ItemDescription As String
    ''' <summary>
    ''' The caller sets this to the original unit price before showing the form, and every
    ''' percentage is measured against it. It is overwritten with the entered price only when OK
    ''' succeeds.
    ''' </summary>
    Public Property SellPrice As Decimal
    Public Property LineItemId As Integer
    ''' <summary>
    ''' Apart from filling the total box on load, this is only tested for being above zero, which
    ''' decides whether the sale percentage box follows the other edits.
    ''' </summary>
    Public Property SaleTotal As Decimal
    ''' <summary>
    ''' The quantity converts between a unit price and a line total, by multiplying or dividing.
    ''' </summary>
    Public Property LineQuantity As Integer

#Region "Constructors"
    Sub New()
        InitializeComponent() ' This call is required by the Windows Form Designer.

        ' Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves SellPrice at the value the caller passed in.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Enter key handlers call this directly. Checking Enabled here stops Enter from accepting
    ''' text that a TextChanged handler has marked invalid.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Get user entered price and pass it back to the sale control
        If Not btnOk.Enabled OrElse Not IsNumeric(txtItemPrice.Text) Then Exit Sub
        If CDec(txtItemPrice.Text) = 0.0 Then
            ' A zero price needs explicit confirmation. Answering No leaves the dialog open for
            ' further editing.
            If MessageBox.Show("Are you sure you want to sell this item for a zero price?",
                               "Confirm Zero Price",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        End If
        ' Under late binding the text is converted implicitly to Decimal. The caller reads
        ' SellPrice once DialogResult is OK.
        Me.SellPrice = txtItemPrice.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmDiscounts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The starting values are shown with two decimals.
        txtItemPrice.Text = Format(SellPrice, "0.00")
        txtSaleTotal.Text = Format(SaleTotal, "0.00")
    End Sub

    ' Change item price
    Private Sub txtItemPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtItemPrice.KeyPress
        ' Enter behaves like clicking OK, so a price can be typed and accepted without the mouse.
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnOk_Click(Me, Nothing)
        Else
            If InStr(_InvalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True
        End If
    End Sub
    Private Sub txtItemPrice_TextChanged(sender As Object, e As EventArgs) Handles txtItemPrice.TextChanged
        ' Each TextChanged handler acts only when its own box has focus. Writes from code, such as
        ' the load values or one handler updating the other boxes, therefore do not set off the
        ' other handlers in a loop.
        If Me.ActiveControl Is txtItemPrice Then
            ' Do validation first
            Try
                If IsNumeric(txtItemPrice.Text) Then
                    If txtItemPrice.Text <> String.Empty Then
                        Dim discountAmount As Decimal = SellPrice - txtItemPrice.Text
                        ' With SellPrice 10, LineQuantity 3 and 8 typed, the total becomes 24.00
                        ' and the item percentage becomes 100 - 80 = 20.0.
                        txtSaleTotal.Text = Format(txtItemPrice.Text * LineQuantity, "0.00")
                        If SellPrice > 0 Then txtItemPercent.Text = Format(100 - (txtItemPrice.Text / SellPrice) * 100, "0.0")
                        If SaleTotal > 0 Then txtSalePercent.Text = Format(100 - (txtItemPrice.Text / SellPrice) * 100, "0.0")
                    Else
                        Dim discountAmount = SellPrice
                        txtSaleTotal.Text = "0.0"
                        txtItemPercent.Text = "0.0"
                        txtSalePercent.Text = "0.0"
                    End If
                    btnOk.Enabled = True
                Else
                    ' While the text is not numeric OK is disabled, so Enter does nothing until
                    ' the entry is fixed.
                    btnOk.Enabled = False
                End If
            Catch ex As Exception
                ' If any conversion fails, all four boxes are reset to "0.0".
                txtItemPrice.Text = "0.0"
                txtSaleTotal.Text = "0.0"
                txtItemPercent.Text = "0.0"
                txtSalePercent.Text = "0.0"
            End Try
        End If

    End Sub

    ' change sale total
    Private Sub txtSaleTotal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSaleTotal.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnOk_Click(Me, Nothing)
        Else
            If InStr(_InvalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True
        End If
    End Sub
    Private Sub txtSaleTotal_TextChanged(sender As Object, e As EventArgs) Handles txtSaleTotal.TextChanged
        If Me.ActiveControl Is txtSaleTotal Then
            ' A box emptied to type a new total changes no other box, and OK waits for the new total.
            If String.IsNullOrEmpty(txtSaleTotal.Text) Then
                btnOk.Enabled = False
                Exit Sub
            End If
            ' Do validation first
            Try
                If IsNumeric(txtSaleTotal.Text) Or String.IsNullOrEmpty(txtSaleTotal.Text) Then
                    Dim discountAmount As Decimal = SaleTotal - IIf(String.IsNullOrEmpty(txtSaleTotal.Text), 0, txtSaleTotal.Text)
                    ' The unit price is derived back from the total. A total of 24 with quantity 3
                    ' gives 8.00, and against SellPrice 10 the percentages then show 20.0.
                    txtItemPrice.Text = Format(txtSaleTotal.Text / LineQuantity, "0.00")
                    ' Unlike the other handlers, this one enables OK before the percentages are
                    ' worked out.
                    btnOk.Enabled = True
                    If SellPrice > 0 Then txtItemPercent.Text = Format(100 - (txtItemPrice.Text / SellPrice) * 100, "0.0")
                    If SaleTotal > 0 Then txtSalePercent.Text = Format(100 - (txtItemPrice.Text / SellPrice) * 100, "0.0")

                Else
                    txtItemPrice.Text = "0.0"
                    txtItemPercent.Text = "0.0"
                    txtSalePercent.Text = "0.0"
                End If
            Catch ex As Exception
                txtSaleTotal.Text = "0.0"
                txtItemPrice.Text = "0.0"
                txtItemPercent.Text = "0.0"
                txtSalePercent.Text = "0.0"
            End Try
        End If

    End Sub

    ' Change item % discount
    Private Sub txtItemPercent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtItemPercent.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnOk_Click(Me, Nothing)
        Else
            If InStr(_InvalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True
        End If
    End Sub
    Private Sub txtItemPercent_TextChanged(sender As Object, e As EventArgs) Handles txtItemPercent.TextChanged
        If Me.ActiveControl Is txtItemPercent Then
            ' Do validation first
            Try
                If IsNumeric(txtItemPercent.Text) Then
                    Dim discountAmount As Decimal
                    If txtItemPercent.Text <> String.Empty Then
                        ' The percentage is taken from the original SellPrice, not from the
                        ' current price. With SellPrice 10 and 15 typed, the discount is 1.5 and
                        ' the price is 8.50; with quantity 2 the total is 17.00.
                        discountAmount = SellPrice * (txtItemPercent.Text / 100)
                        txtItemPrice.Text = Format(SellPrice - discountAmount, "0.00")
                        txtSaleTotal.Text = Format(txtItemPrice.Text * LineQuantity, "0.00")
                        ' The discount applies per unit, so the sale percentage simply copies the
                        ' item percentage.
                        If SaleTotal > 0 Then txtSalePercent.Text = txtItemPercent.Text
                    Else
                        discountAmount = SellPrice
                        txtSaleTotal.Text = "0.0"
                        txtItemPrice.Text = "0.0"
                        txtSalePercent.Text = "0.0"
                    End If
                    btnOk.Enabled = True
                Else
                    ' Text such as a lone '-' or '.' is not numeric, so OK stays disabled until a
                    ' full number is typed.
                    btnOk.Enabled = False
                End If
            Catch ex As Exception
                txtItemPrice.Text = "0.0"
                txtSaleTotal.Text = "0.0"
                txtItemPercent.Text = "0.0"
                txtSalePercent.Text = "0.0"
            End Try
        End If

    End Sub

    ' Change sales % discount
    Private Sub txtSalePercent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSalePercent.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnOk_Click(Me, Nothing)
        Else
            If InStr(_InvalidNumericKeyPresses, e.KeyChar.ToString) > 0 Then e.Handled = True
        End If
    End Sub
    Private Sub txtSalePercent_TextChanged(sender As Object, e As EventArgs) Handles txtSalePercent.TextChanged
        If Me.ActiveControl Is txtSalePercent Then
            ' Do validation first
            Try
                If IsNumeric(txtSalePercent.Text) Then
                    Dim discountAmount As Decimal
                    If txtSalePercent.Text <> String.Empty Then
                        ' The same calculation as the item percentage is used here: the entered
                        ' figure is applied to the original unit price, and the total follows from
                        ' the quantity.
                        discountAmount = SellPrice * (txtSalePercent.Text / 100)
                        txtItemPrice.Text = Format(SellPrice - discountAmount, "0.00")
                        txtSaleTotal.Text = Format(txtItemPrice.Text * LineQuantity, "0.00")
                        ' The item percentage is mirrored back from this box, just as the item
                        ' handler mirrors into it.
                        If SaleTotal > 0 Then txtItemPercent.Text = txtSalePercent.Text
                    Else
                        discountAmount = SellPrice
                        txtSaleTotal.Text = "0.0"
                        txtItemPrice.Text = "0.0"
                        txtItemPercent.Text = "0.0"
                    End If
                    btnOk.Enabled = True
                Else
                    btnOk.Enabled = False
                End If
            Catch ex As Exception
                ' A failed conversion clears every box to "0.0", the same as in the other
                ' handlers.
                txtItemPrice.Text = "0.0"
                txtSaleTotal.Text = "0.0"
                txtItemPercent.Text = "0.0"
                txtSalePercent.Text = "0.0"
            End Try
        End If
    End Sub

End Class
