''' <summary>
''' Asked when a product's price is changed from an order or purchase: the new price either goes
''' on the product, or is kept for that order only.
''' </summary>
Public Class frmProductPriceChangePrompt

    ''' <summary>
    ''' True only when "This Order Only" was chosen; closing the dialog otherwise leaves it False.
    ''' </summary>
    Public Property SavePriceForThisOrderOnly As Boolean

    Private Sub btnThisOrderOnly_Click(sender As Object, e As EventArgs) Handles btnThisOrderOnly.Click
        SavePriceForThisOrderOnly = True
    End Sub

End Class
