''' <summary>
''' Exports the products (IXTETOR.Export.Products) to a CSV file the user names, with or without
''' discontinued products. Closes with OK once the file is written.
''' </summary>
Public Class frmExportProducts
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbIncludeDiscontinued As New CheckBox With {.Text = "Include discontinued products", .AutoSize = True}
    Friend WithEvents btnExport As New Button With {.Text = "Export...", .AutoSize = True}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Export Products"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({cbIncludeDiscontinued, btnExport, btnCancel})
        Controls.Add(layout)
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Using dialog As New SaveFileDialog With {.DefaultExt = "csv", .Filter = "CSV files (*.csv)|*.csv"}
            ' Cancelling the file dialog returns with this form still open.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                Cursor = Cursors.WaitCursor
                Dim products = Global.IXTETOR.Export.Products.List(cbIncludeDiscontinued.Checked, Nothing)
                ' A Nothing result becomes an empty list, so the conversion and the write still
                ' run on it.
                If products Is Nothing Then products = New List(Of Global.IXTETOR.Export.Products.ListView)
                Pro.WPF.Customers.ExportCustomers.WriteCsv(ToDataTable(products), dialog.FileName)
                ' The form closes with OK only after the write returns. An exception from listing,
                ' converting or writing is shown below and leaves the form open, so the user can
                ' try again.
                DialogResult = DialogResult.OK
            Catch ex As Exception
                MessageBox.Show("Error exporting products" & vbCrLf & ex.Message, "Error Exporting", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Restores the cursor on both the success path and the error path.
                Cursor = Cursors.Default
            End Try
        End Using
    End Sub

End Class
