' A form that loads the sales and purchase transactions for a chosen day range into a grid, shows
' each transaction's payments on its own row or on extra rows beneath it, colours the rows and
' writes the visible grid out as CSV. A toolbar button runs PopulateGridView, which builds
' dtExport, binds it, gives each row a spaced SortOrder so payment rows can slot in after their
' transaction, and then sorts by that order. Every grid sort raises DataGridView1_Sorted, which
' refills the optional nominal and tax breakdown columns and recolours the rows. Those columns are
' unbound, are inserted by the toolbar toggles and are tracked in lists so they can be removed.
' The reconciled-only toggle trims payment data in place, and unchecking it reloads the grid.
Imports IXTETOR
Imports IXTETOR.Config
Imports IXTETOR.db
Imports System.Text
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports IXTETOR.Helpers

Public Class frmExportAllTransactions
    ''' <summary>
    ''' Reconciled colours are darker shades of the ordinary ones. DoColourCoding gives a
    ''' transaction row the dark shade and gives the payment rows below it the light shade of the
    ''' same type.
    ''' </summary>
    ReadOnly SALE_COLOUR As Color = Color.FromArgb(40, 170, 255)
    ReadOnly PURCHASE_COLOUR As Color = Color.FromArgb(50, 170, 0)
    ReadOnly TRANSFER_COLOUR As Color = Color.FromArgb(133, 73, 10)
    ReadOnly RECONCILED_SALE_COLOUR As Color = Color.FromArgb(0, 110, 200)
    ReadOnly RECONCILED_PURCHASE_COLOUR As Color = Color.FromArgb(0, 110, 0)
    ReadOnly RECONCILED_TRANSFER_COLOUR As Color = Color.FromArgb(83, 23, 0)
    ''' <summary>
    ''' This field carries the colour from one row to the next during DoColourCoding, and it keeps
    ''' its value between calls.
    ''' </summary>
    Dim DefaultRowForegroundColour As Color = Color.FromArgb(0, 0, 0)
    Dim dtStartDate As DateTimePicker
    Dim dtEndDate As DateTimePicker
    ''' <summary>
    ''' These lists hold the breakdown columns that the toggles inserted, so the columns can be
    ''' removed again and the fill routines can match on their Tag values.
    ''' </summary>
    Dim NominalBreakdownColumnsArray As New System.Collections.ArrayList
    Dim VatBreakdownColumnsArray As New System.Collections.ArrayList
    ''' <summary>
    ''' ColumnNumber advances this counter, and BindData resets it to start past any breakdown
    ''' columns.
    ''' </summary>
    Dim _ColumnIndex As Integer = 0
    ''' <summary>
    ''' These lists are kept as fields because the PropName lambdas in PopulateGridView refer to
    ''' them for the dtExport column keys.
    ''' </summary>
    Dim SalesAllTransactions As List(Of IXTETOR.Export.AllTransactionsView) = Nothing
    Dim PurchasesAllTransactions As List(Of IXTETOR.Export.AllTransactionsView) = Nothing

    Dim dtExport As DataTable = Nothing

    ''' <summary>
    ''' The CSV is built from the grid as it is shown, not from dtExport, so hidden columns are left
    ''' out and cells use their display formatting.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim FilePath As String = String.Empty

            ' If the save dialog is cancelled, nothing is built or written.
            If (SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            FilePath = SaveFileDialog1.FileName

            Dim csv As New StringBuilder()

            Dim columnHeader As String = String.Empty
            ' The header line uses only visible columns, in grid order, so it lines up with the
            ' visible cells written for each row.
            For Each col As DataGridViewColumn In DataGridView1.Columns

                If (col.Visible) Then
                    ' A comma in a header becomes a space so the header count stays equal to the
                    ' cell count. Cell values below have their commas dropped instead.
                    Dim strHeader As String = col.HeaderText.Replace(",", " ")
                    columnHeader += strHeader & ","
                End If
            Next
            columnHeader = columnHeader.TrimEnd(",")
            csv.Append(columnHeader & vbCrLf)


            ' Each row ends with an extra comma, which is removed, and then a CRLF, so the file
            ' stays one record per line.
            For Each row As DataGridViewRow In DataGridView1.Rows
                For Each cell As DataGridViewCell In row.Cells
                    If (cell.Visible) Then

                        ' Values are not quoted, so any comma, carriage return, line feed or tab
                        ' inside a value is replaced or removed. Otherwise the value would split
                        ' across fields or lines.
                        Dim cellValue As String = cell.FormattedValue.ToString().Replace(",", "")
                        cellValue = cellValue.Replace(vbCr, ".")              'Vbcr
                        cellValue = cellValue.Replace(vbLf, "")               'VbLf
                        cellValue = cellValue.Replace(vbTab, " ")             'VbTab
                        cellValue = cellValue.Replace(vbCrLf, ".")            'VbCrLf
                        csv.Append(cellValue & ",")
                    End If
                Next
                ' This removes the trailing comma after the row's last visible cell.
                csv.Remove(csv.Length - 1, 1)
                csv.Append(vbCrLf)
            Next

            ' This drops the final CRLF so the file does not end with an empty line. With no rows,
            ' it removes the CRLF after the header.
            csv.Remove(csv.Length - 2, 2)


            Dim sw As StreamWriter = Nothing

            Try
                ' Opening the writer fails if the file is locked, and the inner Catch turns that
                ' into the "already open" message. The Finally disposes any writer that was
                ' opened.
                sw = New StreamWriter(FilePath)
                sw.Write(csv)
                MessageBox.Show("Export completed.", "Export Completed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("Cannot export, please make sure the file being saved isn't already open.", "Export Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                If sw IsNot Nothing Then
                    sw.Dispose()
                End If
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rows are processed in grid order, so the result depends on the current sort. For example, a
    ''' Sale row gets (0,110,200), and each following row with a blank Type switches to (40,170,255)
    ''' and keeps it until the next typed row.
    ''' </summary>
    Private Sub DoColourCoding()
        Dim strTransactionType As String
        For Each row As DataGridViewRow In DataGridView1.Rows
            strTransactionType = row.Cells.Item("TypeDataGridViewTextBoxColumn").FormattedValue.ToString
            ' Only transaction rows have a Type. Payment rows added by PopulateGridView have it
            ' blank, so they fall to Case Else.
            Select Case strTransactionType
                Case "Sale"
                    DefaultRowForegroundColour = RECONCILED_SALE_COLOUR
                Case "Purchase"
                    DefaultRowForegroundColour = RECONCILED_PURCHASE_COLOUR
                Case "Transfer"
                    DefaultRowForegroundColour = RECONCILED_TRANSFER_COLOUR
                Case Else
                    ' This maps the dark shade held over from the row above to its light shade. If
                    ' the colour is already light, or still the initial black, it is left as it
                    ' is.
                    Select Case DefaultRowForegroundColour
                        Case RECONCILED_SALE_COLOUR
                            DefaultRowForegroundColour = SALE_COLOUR
                        Case RECONCILED_PURCHASE_COLOUR
                            DefaultRowForegroundColour = PURCHASE_COLOUR
                        Case RECONCILED_TRANSFER_COLOUR
                            DefaultRowForegroundColour = TRANSFER_COLOUR
                        Case Else

                    End Select
            End Select
            row.DefaultCellStyle.ForeColor = DefaultRowForegroundColour
        Next
    End Sub

    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        're-fill the unbound breakdown cells, then tidy up the colours
        DoNominalBreakdowns()
        ' Colour coding runs after both fills.
        DoVATBreakdowns()
        DoColourCoding()
    End Sub

    ''' <summary>
    ''' Checking the button inserts one unbound column per order type and one per purchase type,
    ''' then fills them. Unchecking removes exactly the columns recorded in
    ''' NominalBreakdownColumnsArray.
    ''' </summary>
    Private Sub btnShowNominalBreakdown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowNominalBreakdown.Click
        Try
            If btnShowNominalBreakdown.Checked = False Then
                For Each column As DataGridViewColumn In NominalBreakdownColumnsArray
                    DataGridView1.Columns.Remove(column)
                Next
                NominalBreakdownColumnsArray.Clear()
                Exit Sub
            End If

            ' New columns go directly after the gross total. Each insert moves columnIndex on by
            ' one, so the columns keep the order in which the lists return them.
            Dim columnIndex As Integer = DataGridView1.Columns("GrossTotalDataGridViewTextBoxColumn").Index

            For Each OrderType In IXTETOR.Orders.Types.List(Nothing)
                Dim newCol As New DataGridViewColumn()
                newCol.Name = "Sales Net Total (" & OrderType.Description & ")"

                Dim cellTemplate As DataGridViewCell = New DataGridViewTextBoxCell()
                newCol.CellTemplate = cellTemplate
                ' The Tag is "S" or "P" plus the type id. DoNominalBreakdowns builds the same key
                ' from each row to pick the column, so sale and purchase types with the same id
                ' stay apart.
                newCol.Tag = "S" & OrderType.OrderTypeId
                newCol.DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
                newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                newCol.Width = 70

                DataGridView1.Columns.Insert(columnIndex + 1, newCol)
                columnIndex += 1
                NominalBreakdownColumnsArray.Add(newCol)
            Next
            ' Purchase columns continue from where the sales columns ended, so all sales columns
            ' come before all purchase columns.
            For Each PurchaseType In IXTETOR.Purchases.Types.List(Nothing)
                Dim newCol As New DataGridViewColumn()
                newCol.Name = "Purchases Net Total (" & PurchaseType.Description & ")"
                Dim cellTemplate As DataGridViewCell = New DataGridViewTextBoxCell()
                newCol.CellTemplate = cellTemplate
                newCol.Tag = "P" & PurchaseType.PurchaseTypeId
                newCol.DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
                newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                newCol.Width = 70
                DataGridView1.Columns.Insert(columnIndex + 1, newCol)
                columnIndex += 1
                NominalBreakdownColumnsArray.Add(newCol)
            Next

            ' Any exception while building the columns is caught below and ignored.
            Call DoNominalBreakdowns()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This copies each row's net total into the single breakdown column whose Tag matches the
    ''' row's key. For example, a Sale row with TransactionTypeId 3 gives "S3", so its amount lands
    ''' in the column tagged "S3". Rows of any other type get an empty key and match no column.
    ''' </summary>
    Private Sub DoNominalBreakdowns()
        If btnShowNominalBreakdown.Checked = True Then
            Try
                Dim strTransactionTypeId As String
                Me.Cursor = Cursors.WaitCursor
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' Rows with no net total are skipped, which includes the payment-only rows.
                    If Not String.IsNullOrEmpty(row.Cells("NetTotalDataGridViewTextBoxColumn").FormattedValue) Then

                        ' The formatted text is converted to Decimal implicitly. If that fails,
                        ' the outer Catch ends the pass, and rows not yet reached stay unfilled.
                        Dim amount As Decimal = row.Cells("NetTotalDataGridViewTextBoxColumn").FormattedValue
                        strTransactionTypeId = String.Empty

                        Dim strTransactionType As String = row.Cells("TypeDataGridViewTextBoxColumn").FormattedValue.ToString
                        Select Case strTransactionType
                            Case "Sale"
                                strTransactionTypeId = "S" & row.Cells("TransactionTypeId").FormattedValue.ToString
                            Case "Purchase"
                                strTransactionTypeId = "P" & row.Cells("TransactionTypeId").FormattedValue.ToString
                            Case Else

                        End Select

                        ' Exit For stops at the first match, because each key appears on at most
                        ' one inserted column.
                        For Each column As DataGridViewColumn In NominalBreakdownColumnsArray
                            If (column.Tag = strTransactionTypeId) Then
                                row.Cells(column.Index).Value = amount
                                Exit For
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine("Datagridview row error: " & ex.Message)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each call returns the next integer after the current counter, starting from the offset that
    ''' BindData sets.
    ''' </summary>
    Private Function ColumnNumber() As Integer
        _ColumnIndex = _ColumnIndex + 1
        Return _ColumnIndex
    End Function


    ''' <summary>
    ''' Binding replaces the grid's rows. The sort then orders them by date, and that sort raises
    ''' DataGridView1_Sorted.
    ''' </summary>
    Private Sub BindData()
        DataGridView1.DataSource = dtExport
        _ColumnIndex = 0
        ' The counter starts past any breakdown columns that are currently shown.
        If tsbShowVatBreakdown.Checked = True Then _ColumnIndex += VatBreakdownColumnsArray.Count
        If btnShowNominalBreakdown.Checked = True Then _ColumnIndex += NominalBreakdownColumnsArray.Count
        DataGridView1.Sort(DateOrderedDataGridViewTextBoxColumn, ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' This rebuilds dtExport for the selected days. It runs whenever the load button is pressed or
    ''' the reconciled-only filter is turned off.
    ''' </summary>
    Private Sub PopulateGridView()
        Try
            Me.Cursor = Cursors.WaitCursor

            dtExport = Nothing
            SalesAllTransactions = Nothing
            PurchasesAllTransactions = Nothing
            ' Both queries cover whole days, from the start date's midnight to 23:59:59 on the end
            ' date.
            SalesAllTransactions = IXTETOR.Export.Sales.AllTransactions(ConvertDateFirstThing(dtStartDate.Value), ConvertDateLastThing(dtEndDate.Value), Nothing)
            PurchasesAllTransactions = IXTETOR.Export.Purchases.AllTransactions(ConvertDateFirstThing(dtStartDate.Value), ConvertDateLastThing(dtEndDate.Value), Nothing)

            ' Sales come first and purchases are merged in after them. If there are no sales rows,
            ' the purchases table is used on its own.
            dtExport = ToDataTable(SalesAllTransactions)
            If (PurchasesAllTransactions.Count > 0) Then
                If (dtExport IsNot Nothing) Then
                    dtExport.Merge(ToDataTable(PurchasesAllTransactions))
                Else
                    dtExport = ToDataTable(PurchasesAllTransactions)
                End If
            End If
            If (dtExport IsNot Nothing) Then
                ' AcceptChanges commits the loaded rows, so the payment pass below can tell rows
                ' it adds from rows that were already there.
                dtExport.AcceptChanges()
            End If
            BindData()

            ' Rows are numbered in steps of 1000 in date order: 1000, 2000, 3000 and so on. This
            ' leaves room for a transaction's extra payment rows to sort just after it.
            Dim sOrder As Integer = 1000
            For Each row As DataGridViewRow In DataGridView1.Rows
                row.Cells("SortOrder").Value = sOrder
                sOrder += 1000
            Next

            'this is the amended date range criteria
            Dim Payments = IXTETOR.Payments.List(String.Empty, String.Empty, String.Empty, Nothing, Nothing, String.Empty, String.Empty, ConvertDateFirstThing(dtStartDate.Value), ConvertDateLastThing(dtEndDate.Value), Nothing)
            Dim dtPayments As DataTable = ToDataTable(Payments)
            Dim accounts = IXTETOR.Payments.Accounts.List(Nothing, Nothing)
            Dim methods = IXTETOR.Payments.Methods.List(Nothing)

            ' Each grid row is matched to payments by OurRef, and by the payment type's enum name
            ' equalling the row's Type text.
            For Each row As DataGridViewRow In DataGridView1.Rows
                Dim rowSortOrder As Integer = CInt(row.Cells("SortOrder").FormattedValue)
                Dim indexpayment As Integer = 0

                If (dtPayments IsNot Nothing) Then
                    For Each PaymentRow As DataRow In dtPayments.Rows
                        If (PaymentRow.RowState <> DataRowState.Deleted) Then
                            If (row.Cells("OurRefDataGridViewTextBoxColumn").FormattedValue.ToString = PaymentRow(PropName(Function() Payments(0).OurRef)).ToString _
                            And row.Cells("TypeDataGridViewTextBoxColumn").FormattedValue.ToString = CType(PaymentRow(PropName(Function() Payments(0).PaymentTypeId)), IXTETOR.Payments.PaymentType).ToString) Then
                                Dim dr As DataRow = Nothing
                                ' The first matching payment is written onto the transaction's own
                                ' DataRow, which is found in dtExport by the same OurRef and Type
                                ' test. Each later match gets a new row that sorts directly after
                                ' it.
                                If (indexpayment = 0) Then
                                    For Each row1 As DataRow In dtExport.Rows
                                        If ((row1(PropName(Function() SalesAllTransactions(0).OurRef)) = CType(PaymentRow(PropName(Function() Payments(0).OurRef)), String) And row1(PropName(Function() SalesAllTransactions(0).Type)) = CType(PaymentRow(PropName(Function() Payments(0).PaymentTypeId)), IXTETOR.Payments.PaymentType).ToString)) Then
                                            dr = row1
                                            Exit For
                                        End If
                                    Next
                                Else
                                    ' For example, a transaction at 3000 with three payments keeps
                                    ' the first on its own row, and the other two get rows with
                                    ' SortOrder 3001 and 3002.
                                    rowSortOrder = rowSortOrder + 1
                                    dr = dtExport.NewRow
                                    dr.Item(PropName(Function() SalesAllTransactions(0).SortOrder)) = rowSortOrder
                                End If
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentDate)) = PaymentRow(PropName(Function() Payments(0).PaymentDate))
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentOurRef)) = PaymentRow(PropName(Function() Payments(0).OurRef))
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentDescription)) = PaymentRow(PropName(Function() Payments(0).Description))
                                ' A missing MoneyIn becomes an empty string instead of a number.
                                Dim PaymentIn = CType(PaymentRow(PropName(Function() Payments(0).MoneyIn)), Decimal?)
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentIn)) = If(PaymentIn, "")
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentOut)) = PaymentRow(PropName(Function() Payments(0).MoneyOut))
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentTax)) = PaymentRow(PropName(Function() Payments(0).Tax))

                                ' Method and account ids are replaced by the Description of the
                                ' matching entry in the lists loaded above.
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentMethod)) = methods.FirstOrDefault(Function(x) x.PaymentMethodsId = PaymentRow(PropName(Function() Payments(0).PaymentMethodId))).Description
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentAccount)) = accounts.FirstOrDefault(Function(x) x.PaymentAccountId = PaymentRow(PropName(Function() Payments(0).PaymentAccountId))).Description
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentTransactionType)) = PaymentRow(PropName(Function() Payments(0).PurchaseType))

                                ' Reconciled becomes "True" or empty. btnReconciledOnly_Click
                                ' relies on this text and treats empty as not reconciled.
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentReconciled)) = IIf(PaymentRow(PropName(Function() Payments(0).Reconciled)), "True", String.Empty)
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentComments)) = PaymentRow(PropName(Function() Payments(0).Comments))
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentId)) = PaymentRow(PropName(Function() Payments(0).PaymentId))
                                dr.Item(PropName(Function() SalesAllTransactions(0).PaymentTransactionRef)) = PaymentRow(PropName(Function() Payments(0).TransactionRef))
                                If (indexpayment > 0) Then
                                    dtExport.Rows.Add(dr)
                                End If
                                ' Deleting the payment marks it Deleted, and the RowState check
                                ' above then skips it, so each payment is attached to only one
                                ' grid row.
                                PaymentRow.Delete()
                                indexpayment += 1
                            End If
                        End If
                    Next
                End If
            Next

            ' This commits the added payment rows, so the row count below includes them.
            If (dtExport IsNot Nothing) Then
                dtExport.AcceptChanges()
            End If

            ' Sorting by SortOrder places each payment row under its transaction. The sort also
            ' raises DataGridView1_Sorted.
            DataGridView1.Sort(SortOrder, ComponentModel.ListSortDirection.Ascending)

            Call DoNominalBreakdowns()
            Call DoColourCoding()

            If (dtExport IsNot Nothing) Then
                lblTotalRecords.Text = "Showing " & dtExport.Rows.Count & " rows"
            Else
                lblTotalRecords.Text = String.Empty
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Call PopulateGridView()
    End Sub

    ''' <summary>
    ''' Two date pickers are created in code and hosted in the toolbar, and the tax name
    ''' placeholders in the designer text are filled in.
    ''' </summary>
    Private Sub frmExportAllTransactions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Insert a start date picker
        dtStartDate = New DateTimePicker
        ' Width is scaled by gScreenScaling so the pickers keep their size on scaled displays.
        dtStartDate.Width = 196 * gScreenScaling
        dtStartDate.Value = Now
        ToolStrip1.Items.Insert(1, New ToolStripControlHost(dtStartDate))

        'Insert a end date picker
        dtEndDate = New DateTimePicker
        dtEndDate.Width = 196 * gScreenScaling
        dtEndDate.Value = Now
        ' Index 3 leaves one existing toolbar item between the two pickers, because the start
        ' picker was already inserted at index 1 and moved later items along.
        ToolStrip1.Items.Insert(3, New ToolStripControlHost(dtEndDate))

        Dim regionCurrencyTaxName As String = Global.IXTETOR.Config.Finance.RegionCurrencyTaxName

        ' The tooltip and the two tax column headers contain a format placeholder, which is filled
        ' with the regional tax name.
        tsbShowVatBreakdown.ToolTipText = String.Format(tsbShowVatBreakdown.ToolTipText, regionCurrencyTaxName)
        DataGridView1.Columns("VatTotalDataGridViewTextBoxColumn").HeaderText = String.Format(DataGridView1.Columns("VatTotalDataGridViewTextBoxColumn").HeaderText, regionCurrencyTaxName)
        DataGridView1.Columns("PaymentVATDataGridViewTextBoxColumn").HeaderText = String.Format(DataGridView1.Columns("PaymentVATDataGridViewTextBoxColumn").HeaderText, regionCurrencyTaxName)
    End Sub

    ''' <summary>
    ''' This returns midnight at the start of the given day. For example, a value at 14:20 becomes
    ''' 00:00:00 on the same day.
    ''' </summary>
    Function ConvertDateFirstThing(ByVal dt As Date) As DateTime
        Dim dtNew As DateTime = dt.Date
        Return dtNew
    End Function

    ''' <summary>
    ''' This returns one second before the next midnight. For example, a value at 14:20 becomes
    ''' 23:59:59 on the same day, so a range ending on that day includes all of it.
    ''' </summary>
    Function ConvertDateLastThing(ByVal dt As Date) As DateTime
        Dim dtNew As DateTime = dt.Date
        dtNew = dtNew.AddDays(1)
        dtNew = dtNew.AddSeconds(-1)
        Return dtNew
    End Function

    ''' <summary>
    ''' Rows without a PaymentId are kept, so transactions stay visible. Payment rows whose
    ''' reconciled text is empty or False are removed; on a transaction's own row only the payment
    ''' cells are cleared. Unchecking cannot bring removed rows back, so it reloads the grid.
    ''' </summary>
    Private Sub btnReconciledOnly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReconciledOnly.Click
        ' Removing rows during the For Each would change the collection being enumerated, so rows
        ' are collected first and then removed or cleared afterwards.
        If btnReconciledOnly.Checked Then
            Dim rowsToRemoveArray As New ArrayList
            Dim rowsToClearArray As New ArrayList
            For Each row As DataGridViewRow In DataGridView1.Rows
                Dim intPaymentId As String = row.Cells("PaymentId").FormattedValue.ToString
                If intPaymentId <> String.Empty Then

                    Dim PaymentReconciledColumnValue As String = row.Cells("PaymentReconciledDataGridViewTextBoxColumn").FormattedValue.ToString
                    ' The check is case-insensitive, and a blank value counts as not reconciled.
                    If PaymentReconciledColumnValue.ToUpper = "FALSE" OrElse PaymentReconciledColumnValue.ToUpper = "" Then
                        'Can't remove within the loop, so add it to an array to be handled next...
                        If row.Cells("TypeDataGridViewTextBoxColumn").FormattedValue.ToString <> String.Empty Then
                            rowsToClearArray.Add(row)
                        Else
                            rowsToRemoveArray.Add(row)
                        End If
                    End If
                End If
            Next
            ' Only payment-only rows are removed, so transaction rows always stay in the grid.
            For Each r In rowsToRemoveArray
                DataGridView1.Rows.Remove(r)
            Next
            For Each r As DataGridViewRow In rowsToClearArray
                For Each cell As DataGridViewCell In r.Cells
                    ' Every column whose DataPropertyName starts with "Payment" is blanked, except
                    ' PaymentTerms.
                    If cell.OwningColumn.DataPropertyName.StartsWith("Payment") AndAlso cell.OwningColumn.DataPropertyName <> "PaymentTerms" Then
                        cell.Value = DBNull.Value
                    End If
                Next
            Next
        Else
            ' Turning the filter off reloads the data from scratch.
            Call PopulateGridView()
        End If
    End Sub

    ''' <summary>
    ''' Checking the button inserts one unbound column per tax after the tax total and fills it.
    ''' Unchecking removes only the columns recorded in VatBreakdownColumnsArray.
    ''' </summary>
    Private Sub btnShowVATBreakdown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbShowVatBreakdown.Click
        If tsbShowVatBreakdown.Checked = False Then
            For Each column As DataGridViewColumn In VatBreakdownColumnsArray
                DataGridView1.Columns.Remove(column)
            Next
            VatBreakdownColumnsArray.Clear()
            Exit Sub
        End If

        ' Tax columns go straight after the tax total, in the order IXTETOR.Tax.FormattedList returns.
        ' DoVATBreakdowns fills them by position in that same order, so the two must stay in step.
        Dim columnIndex As Integer = DataGridView1.Columns("VatTotalDataGridViewTextBoxColumn").Index

        For Each tax In IXTETOR.Tax.FormattedList(Nothing)
            Dim newCol As New DataGridViewColumn()
            newCol.Name = tax.FormattedDescription

            Dim cellTemplate As DataGridViewCell = New DataGridViewTextBoxCell()
            newCol.CellTemplate = cellTemplate
            newCol.Tag = tax.TaxId
            newCol.DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
            newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            DataGridView1.Columns.Insert(columnIndex + 1, newCol)
            columnIndex += 1
            VatBreakdownColumnsArray.Add(newCol)
        Next

        Call DoVATBreakdowns()
    End Sub

    ''' <summary>
    ''' This fills the tax breakdown columns by position, starting just after the tax total, and
    ''' looks up the amount for each tax on each Sale or Purchase row. Other rows are left blank.
    ''' </summary>
    Private Sub DoVATBreakdowns()
        If tsbShowVatBreakdown.Checked Then
            Try
                Me.Cursor = Cursors.WaitCursor

                Dim orderId As Integer
                ' The tax list is fetched again here. Its order must match the order used when the
                ' columns were inserted, or amounts will land under the wrong headers.
                Dim taxes As List(Of IXTETOR.Tax.FormattedTax) = IXTETOR.Tax.FormattedList(Nothing)

                For Each row As DataGridViewRow In DataGridView1.Rows
                    If (row.Cells("TypeDataGridViewTextBoxColumn").FormattedValue = "Sale") Then

                        ' OurRef is converted to an Integer order id. That conversion sits outside
                        ' the inner Try, so if it fails, the outer Catch ends the whole pass.
                        orderId = row.Cells("OurRefDataGridViewTextBoxColumn").FormattedValue
                        Dim columnIndex As Integer = DataGridView1.Columns("VatTotalDataGridViewTextBoxColumn").Index + 1
                        Try

                            For Each tax In taxes
                                ' Each tax amount comes from its own lookup by order id and tax
                                ' id, so the number of lookups is the number of sale rows times
                                ' the number of taxes.
                                row.Cells(columnIndex).Value = IXTETOR.Orders.Tax(orderId, tax.TaxId, Nothing)
                                columnIndex += 1
                            Next

                        Catch ex As Exception
                            ' A failed lookup skips the rest of that row's taxes. Cells filled
                            ' before the failure keep their values, and the loop moves on to the
                            ' next row.
                            Console.WriteLine("Reader Error: " & orderId & " - " & ex.Message)
                        End Try
                    End If

                    ' Purchase rows use the same position scheme as sale rows, but take their
                    ' amounts from the purchase tax lookup.
                    If (row.Cells("TypeDataGridViewTextBoxColumn").FormattedValue = "Purchase") Then

                        orderId = row.Cells("OurRefDataGridViewTextBoxColumn").FormattedValue

                        Dim columnIndex As Integer = DataGridView1.Columns("VatTotalDataGridViewTextBoxColumn").Index + 1

                        Try
                            For Each tax In taxes
                                row.Cells(columnIndex).Value = IXTETOR.Purchases.Tax(orderId, tax.TaxId, Nothing)
                                columnIndex += 1
                            Next
                        Catch ex As Exception
                            Console.WriteLine("Reader Error: " & orderId & " - " & ex.Message)
                        End Try
                    End If

                Next
            Catch ex As Exception
                Console.WriteLine("Datagridview row error: " & ex.Message)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub
End Class
