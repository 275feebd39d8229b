Partial Public Class frmMain

    ' The Stock menu's price checker: checks the cost prices of the stock against the suppliers' price lists.
    Private Sub PriceCheckerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PriceCheckerToolStripMenuItem1.Click
        Dim frm As New frmPriceChecker With {.Owner = Me}
        frm.Show()
    End Sub

End Class
