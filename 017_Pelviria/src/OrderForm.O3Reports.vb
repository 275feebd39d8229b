Partial Public Class OrderForm

    ' The Print menu's plain-paper quote, sanitised quote and workshop copy of this order, each shown in its Crystal
    ' report screen; a screen refuses an order without a number.
    Private Sub PrintO3QuoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintO3QuoteToolStripMenuItem.Click
        ShowO3Report(New frmO3QuoteReport With {.OrderNo = OrderNo})
    End Sub

    Private Sub PrintO3SanitisedQuoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintO3SanitisedQuoteToolStripMenuItem.Click
        ShowO3Report(New frmO3SanitisedQuote With {.OrderNo = OrderNo})
    End Sub

    Private Sub PrintO3WorkshopCopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintO3WorkshopCopyToolStripMenuItem.Click
        ShowO3Report(New frmWorkshopCopyReport With {.OrderNo = OrderNo})
    End Sub

    Private Sub ShowO3Report(report As Form)
        Try
            report.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            report.Dispose()
        End Try
    End Sub

End Class
