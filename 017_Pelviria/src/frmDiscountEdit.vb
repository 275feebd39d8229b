''' <summary>
''' Dialog for editing a discount: Load shows DiscountAmount, OK parses the text back into it and
''' reports OK only when the value changed.
''' </summary>
Public Class frmDiscountEdit

    Public Property DiscountAmount As Decimal

    Private Sub frmDiscountEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtDiscountAmount.Text = DiscountAmount
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK

        Dim dis As Decimal
        ' A failed parse leaves dis at 0, so non-numeric text sets the discount to zero.
        Decimal.TryParse(txtDiscountAmount.Text, dis)

        ' An unchanged value returns Cancel, even though OK was pressed.
        If _DiscountAmount = dis Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        _DiscountAmount = dis
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
