Imports System.ComponentModel
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports IXTETOR.Export
Imports Pelviria

''' <summary>
''' Finance > Export all transactions: the grid that is written to the CSV file, as the form fills it (a transaction's
''' first payment on the transaction's own row, later payments on rows of their own).
''' </summary>
Public Class ExportAllTransactionsTests

    <Fact>
    Public Sub ReconciledOnlyKeepsTransactionWhoseFirstPaymentIsUnreconciled()
        Using form As New frmExportAllTransactions()
            Dim grid = CType(form.Controls.Find("DataGridView1", True).Single(), DataGridView)
            ' A table of AllTransactionsView rows as Globals.ToDataTable makes it (Globals can't load under Mono).
            Dim props = TypeDescriptor.GetProperties(GetType(AllTransactionsView)).Cast(Of PropertyDescriptor)().ToList()
            Dim table As New DataTable()
            props.ForEach(Sub(p) table.Columns.Add(p.Name, If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)))
            For Each view In {New AllTransactionsView With {.Type = "Sale", .OurRef = "1001", .PaymentTerms = "30 Days", .NetTotal = 100D, .SortOrder = 1000,
                                                             .PaymentId = "7", .PaymentIn = 50D, .PaymentReconciled = ""},
                              New AllTransactionsView With {.SortOrder = 1001, .PaymentId = "8", .PaymentIn = 70D, .PaymentReconciled = "True"}}
                table.Rows.Add(props.Select(Function(p) If(p.GetValue(view), DBNull.Value)).ToArray())
            Next
            grid.DataSource = table
            Dim reconciledOnly = CType(GetType(frmExportAllTransactions).GetProperty("btnReconciledOnly", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ToolStripButton)
            reconciledOnly.Checked = True

            GetType(frmExportAllTransactions).GetMethod("btnReconciledOnly_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {reconciledOnly, EventArgs.Empty})

            ' The sale stays, with its terms, and without its unreconciled payment; the reconciled payment stays.
            Dim Cell = Function(row As DataGridViewRow, column As String) row.Cells(column).FormattedValue.ToString()
            Assert.Equal({("1001", "30 Days", ""), ("", "", "8")},
                         grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) (Cell(r, "OurRefDataGridViewTextBoxColumn"), Cell(r, "PaymentTermsDataGridViewTextBoxColumn"), Cell(r, "PaymentId"))))
        End Using
    End Sub

End Class
