Imports System.IO

Namespace Accounts.Export
Public Class ExportPurchases

    ''' <summary>
    ''' Call the file save dialog
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' open the save dialog
        SaveFileDialog1.ShowDialog()

        ' show the file location and name in the text box
        txtFilename.Text = SaveFileDialog1.FileName

        ' enable or disable the export button depending on whether or not
        ' a file location and name is present
        btnOk.Enabled = (txtFilename.Text <> String.Empty)

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try

            Cursor = Cursors.WaitCursor


            Dim purchases As List(Of IXTETOR.Export.Purchases.ListView)


            Dim filterByPaidValue As Boolean? = New Boolean?

            If cbExportPaid.Checked Then
                filterByPaidValue = True
            End If

            ' get a list of purchases according to the search criteria
            purchases = IXTETOR.Export.Purchases.List(filterByPaidValue, DayStart(CDate(dtStartDate.Value)), DayEnd(CDate(dtEndDate.Value)), CType(ddlDateType.SelectedIndex + 1, IXTETOR.Export.Purchases.DateType), cbExportCancelled.Checked, Nothing)

            ' if there are no purchases ....
            If purchases.Count = 0 Then
                MessageBox.Show("There are no purchases to export.", "Nothing to Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Returning inside the Try still runs the Finally that restores the cursor, and
                ' the dialog stays open.
                Return
            End If

            ' make a new DataTable
            Dim dataTable As DataTable = ToDataTable(purchases)

            ' add the tax columns
            Dim taxRateList As List(Of IXTETOR.Tax.FormattedTax) = IXTETOR.Tax.FormattedList(Nothing)

            For Each gstRate In taxRateList

                Dim taxDataColumn As New DataColumn()

                ' The column is named by TaxId so the loop below can address it; the caption is
                ' the readable heading used for the header line.
                taxDataColumn.ColumnName = gstRate.TaxId.ToString()
                taxDataColumn.Caption = gstRate.FormattedDescription

                dataTable.Columns.Add(taxDataColumn)

            Next

            Dim purchaseCount As Integer = 0

            For Each row As DataRow In dataTable.Rows

                For Each taxRate As IXTETOR.Tax.FormattedTax In taxRateList

                    ' purchaseCount always equals the index of row, so this writes the tax for
                    ' that purchase and rate into the column named by its TaxId.
                    dataTable.Rows(purchaseCount).Item(taxRate.TaxId.ToString()) = IXTETOR.Purchases.Tax(CInt(row(PropName(Function() purchases(0).PurchaseNo))), taxRate.TaxId, Nothing)

                Next

                purchaseCount += 1

            Next

            ' prepare our csv
            Dim csv As String = String.Empty

            ' get the column titles
            For Each column As DataColumn In dataTable.Columns
                ' When no mapping key matches the caption, found.Value is empty and the caption
                ' itself becomes the heading.
                Dim found = IXTETOR.Export.Purchases.HumanReadableExportPurchaseListMapping.FirstOrDefault(Function(x) x.Key = column.Caption)
                csv += IIf(String.IsNullOrEmpty(found.Value), column.Caption, found.Value) & ","
            Next

            ' remove the trailing comma
            csv = csv.TrimEnd(","c)
            csv += vbNewLine

            ' loop though DataTable rows
            For Each row As DataRow In dataTable.Rows

                Dim items = row.ItemArray

                For i = 0 To items.Length - 1

                    Dim item = items(i)

                    ' replace any existing commas
                    If item Is DBNull.Value Then item = String.Empty
                    ' Values are not quoted, so commas become spaces to keep the column count,
                    ' e.g. "Smith, J" is written as "Smith  J".
                    item = item.ToString.Replace(","c, " "c)

                    ' add the item to the string
                    csv += item & ","

                Next

                ' remove trailing comma
                csv = csv.TrimEnd(","c)

                csv += vbCrLf
            Next

            ' remove the trailing line break
            csv = csv.TrimEnd(ControlChars.Cr, ControlChars.Lf)

            Using csvwriter As New StreamWriter(txtFilename.Text)

                csvwriter.Write(csv)
                csvwriter.Close()
            End Using

            btnOk.Enabled = False
            btnCancel.Text = "&Close"

        Catch ex As Exception

            MessageBox.Show("Could not export purchase data." & vbNewLine & vbNewLine & ex.Message, "Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returning here skips the success message and the close, so the user can retry.
            Return
        Finally

            Cursor = Cursors.Default

        End Try

        MessageBox.Show("Purchase Data Exported Ok.", "Export Data", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()

    End Sub

    Private Sub frmPurchaseExporter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The list order must match DateType offset by one: index 0 is sent as value 1. Selecting
        ' index 0 here means the export never sends value 0.
        ddlDateType.SelectedIndex = 0
        dtStartDate.Value = Now
        dtEndDate.Value = Now

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
