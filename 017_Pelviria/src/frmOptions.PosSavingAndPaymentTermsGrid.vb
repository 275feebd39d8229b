' Saves point-of-sale receipt, printer and pole display settings, maintains the payment terms
' grid, and validates the customer types grid for the options form. The two EPOS commit methods
' first copy each control's value into a form field through Me.Invoke, then start one thread-pool
' task per setting that reads those fields and writes the configuration, and block until all
' writes finish. Payment term edits stay in dtPaymentTerms until CommitPaymentTermsData sends only
' the changed rows and then marks them accepted. Customer type edits are checked for blank and
' duplicate names, and each accepted edit reloads the default customer type list while keeping its
' selection where possible.
Imports System.ComponentModel
Imports System.Threading
Imports Pelviria.My.Resources
Imports IXTETOR
Imports IXTETOR.CRM
Imports IXTETOR.Customers
Imports IXTETOR.db
Imports IXTETOR.ProductReference
Imports IXTETOR.Reports
Imports IXTETOR.Stitching
Imports IXTETOR.TableTops
Imports IXTETOR.WareHouse
Imports System.Threading.Tasks

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the receipt header, note and footer text and the three alignment flags into their
    ''' _Original fields, then writes all of them to configuration in parallel and waits. The fields
    ''' are filled completely before any task starts because each task lambda reads its field when
    ''' it runs, not when it is created; moving a capture below the Task.Run calls could write an
    ''' older value.
    ''' </summary>
    Private Sub CommitEPOSReceipt()
        Try
            ' Each read is marshalled with Me.Invoke so the control is touched on the thread that
            ' owns the form, since this method may run off that thread. Invoke is synchronous, so
            ' the field is set before the next line.
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader1 = ReceiptOptions.txtReceiptHeader1.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader2 = ReceiptOptions.txtReceiptHeader2.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader3 = ReceiptOptions.txtReceiptHeader3.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader4 = ReceiptOptions.txtReceiptHeader4.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader5 = ReceiptOptions.txtReceiptHeader5.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader6 = ReceiptOptions.txtReceiptHeader6.Text)
            Me.Invoke(Sub() _OriginalEPOSREceiptFooterNoteLine1 = ReceiptOptions.txtReceiptFooterNoteLine1.Text)
            Me.Invoke(Sub() _OriginalEPOSREceiptFooterNoteLine2 = ReceiptOptions.txtReceiptFooterNoteLine2.Text)

            Me.Invoke(Sub() _OriginalEPOSReceiptFooter1 = ReceiptOptions.txtReceiptFooter1.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptFooter2 = ReceiptOptions.txtReceiptFooter2.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptFooter3 = ReceiptOptions.txtReceiptFooter3.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptFooter4 = ReceiptOptions.txtReceiptFooter4.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptFooter5 = ReceiptOptions.txtReceiptFooter5.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptFooter6 = ReceiptOptions.txtReceiptFooter6.Text)

            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignFooter = ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignHeader = ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignNotes = ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked)

            ' Each setting is written by its own task, so writes run concurrently and in no fixed
            ' order. No key depends on another here, so the order does not matter.
            Dim tasks As New List(Of Task)
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_1", _OriginalEPOSReceiptHeader1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_2", _OriginalEPOSReceiptHeader2)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_3", _OriginalEPOSReceiptHeader3)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_4", _OriginalEPOSReceiptHeader4)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_5", _OriginalEPOSReceiptHeader5)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_6", _OriginalEPOSReceiptHeader6)))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_1", _OriginalEPOSREceiptFooterNoteLine1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_2", _OriginalEPOSREceiptFooterNoteLine2)))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_1", _OriginalEPOSReceiptFooter1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_2", _OriginalEPOSReceiptFooter2)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_3", _OriginalEPOSReceiptFooter3)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_4", _OriginalEPOSReceiptFooter4)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_5", _OriginalEPOSReceiptFooter5)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_6", _OriginalEPOSReceiptFooter6)))


            ' The alignment flags go through typed properties on IXTETOR.Config.EPOS, not string
            ' keys, so they stay Boolean.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignFooterText = _OriginalEPOSReceiptCenterAlignFooter))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignHeaderText = _OriginalEPOSReceiptCenterAlignHeader))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignNoteText = _OriginalEPOSReceiptCenterAlignNotes))

            ' WaitAll blocks until every write has ended. If any task throws, WaitAll raises an
            ' AggregateException after all tasks finish, and the Catch below shows its message.
            ' Writes that already succeeded are not rolled back.
            System.Threading.Tasks.Task.WaitAll(tasks.ToArray())
        Catch ex As Exception
            MessageBox.Show("Could not save changes to point of sale receipt options." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, _
                      "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same capture-then-write cycle for receipt printer, pole display, advanced printing,
    ''' clock and stock level settings. Every _Original field is captured before the task list is
    ''' built, so the background writes read only fields, never controls.
    ''' </summary>
    Private Sub CommitEPOSData()
        Try
            Me.Invoke(Sub() _OriginalEPOSReceiptEnable = cbEnableReceiptPrinter.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptPrinterName = cbReceiptPrinter.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptESCPOS = rbPOSPrintDriverTypeESCPOS.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptMultipleLines = cbReceiptPrintMultipleLines.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptColWidth = txtPrinterColumns.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptCurrencyChar = txtTillCurrencySymbol.Text)
            Me.Invoke(Sub() _OriginalEPOSTillOpenString = txtTillOpenString.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptPostPrintCode = txtPOSPostPrintCommand.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptPrintLogo = cbPOSPrintLogoOnReceipts.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptShowPaymentSummary = cbPOSPrintPaymentSummaryOnReceipts.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptShowProductSKU = cbPOSPrintSKUOnReceipts.Checked)


            Me.Invoke(Sub() _OriginalEPOSPoleDisplayEnable = cbEnablePoleDisplay.Checked)
            ' The NumericUpDown value is a Decimal, so CStr turns a port of 3 into the text "3"
            ' before it is stored as a string key.
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayPort = CStr(nudComPort.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayWelcomeMessage = txtIdlePoleText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleAmountDueText = txtPoleAmountDueText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleChangeText = txtPoleChangeText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleCharactersPerLine = CInt(nudPoleCharacters.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleInitCommand = txtPoleInitCommand.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleLineCount = CInt(nudPoleLines.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleTotalText = txtPoleTotalText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayCurrencyChar = txtPoleDisplayCurrencySymbol.Text)

            Me.Invoke(Sub() _OriginalEPOSAdvancedPrintingEnabled = cbEnableAdvancedPrintOptions.Checked)

            Me.Invoke(Sub() _OriginalEPOSShowClock = cbPOSShowClock.Checked)

            Me.Invoke(Sub() _OriginalEPOSShowStockLevels = cbPOSShowStockLevels.Checked)

            Dim tasks As New List(Of Task)
            ' Boolean fields are turned into text with CStr, so a checked box is stored as "True"
            ' and an unchecked one as "False".
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_PRESENT", CStr(_OriginalEPOSReceiptEnable), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_NAME", _OriginalEPOSReceiptPrinterName, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_DRIVER_TYPE_ESCPOS", CStr(_OriginalEPOSReceiptESCPOS), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINT_INDIVIDUAL_LINE_ITEMS", _OriginalEPOSReceiptMultipleLines)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_COL_WIDTH", _OriginalEPOSReceiptColWidth, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_CURRENCY_CHAR", _OriginalEPOSReceiptCurrencyChar, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_TILL_OPEN_STRING", _OriginalEPOSTillOpenString, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_POST_PRINT_CODE", _OriginalEPOSReceiptPostPrintCode, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrintLogo = _OriginalEPOSReceiptPrintLogo))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterShowPaymentSummary = _OriginalEPOSReceiptShowPaymentSummary))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterShowProductSku = _OriginalEPOSReceiptShowProductSKU))


            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_PRESENT", CStr(_OriginalEPOSPoleDisplayEnable), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_COM_PORT", _OriginalEPOSPoleDisplayPort, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_WELCOME_MESSAGE", _OriginalEPOSPoleDisplayWelcomeMessage)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleAmountDueText = _OriginalEPOSPoleAmountDueText))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleChangeText = _OriginalEPOSPoleChangeText))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_CHARACTERS_PER_LINE", CStr(_OriginalEPOSPoleCharactersPerLine), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_INIT_COMMAND", _OriginalEPOSPoleInitCommand, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_LINE_COUNT", CStr(_OriginalEPOSPoleLineCount), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleTotalText = _OriginalEPOSPoleTotalText))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_CURRENCY_CHAR", _OriginalEPOSPoleDisplayCurrencyChar, True)))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_PRINT_ENABLE_ADVANCED", CStr(_OriginalEPOSAdvancedPrintingEnabled), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ShowClock = _OriginalEPOSShowClock))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ShowStockLevels = _OriginalEPOSShowStockLevels))

            ' Same blocking wait as the receipt commit. A failure in any one setting shows a
            ' single error box, while the other settings may already have been saved.
            System.Threading.Tasks.Task.WaitAll(tasks.ToArray())
        Catch ex As Exception
            MessageBox.Show("Could not save changes to point of sale options." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, _
                        "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Clears the row's error marker once editing ends. This removes the icon set by the DataError
    ''' handler after the user enters a valid value or presses Esc.
    ''' </summary>
    Private Sub dgvPaymentTerms_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        dgvPaymentTerms.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Handles values the grid could not commit. Cancel keeps the cell in its failed state, and
    ''' ThrowException = False stops the grid's own exception dialog, so only the messages below
    ''' appear. The checks run in order and the first match wins. For example, "abc" fails the
    ''' numeric check, "-3" fails the negative check, "2.5" fails the decimal point check, and
    ''' "3000000000" fails the Int32 range check.
    ''' </summary>
    Private Sub dgvPaymentTerms_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        e.Cancel = True
        e.ThrowException = False
        ' A row that already shows an error, raised again with no exception, returns here so the
        ' same message box is not shown repeatedly while the user is still in the cell.
        If dgvPaymentTerms.Rows(e.RowIndex).ErrorText <> String.Empty And e.Exception Is Nothing Then Exit Sub

        If Not IsNumeric(dgvPaymentTerms.Rows(e.RowIndex).Cells("PaymentDaysDataGridViewTextBoxColumn").FormattedValue) Then
            dgvPaymentTerms.Rows(e.RowIndex).ErrorText = "Payment Days must be a number"
            MessageBox.Show("Payment Days must be a number." & ControlChars.CrLf & ControlChars.CrLf & "Click Ok then press [Esc] to cancel changes.", _
                            "Data Entry Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        ElseIf dgvPaymentTerms.Rows(e.RowIndex).Cells("PaymentDaysDataGridViewTextBoxColumn").FormattedValue < 0 Then
            dgvPaymentTerms.Rows(e.RowIndex).ErrorText = "Payment Days must be a positive number"
            MessageBox.Show("Payment Days must be a positive number." & ControlChars.CrLf & ControlChars.CrLf & "Click Ok then press [Esc] to cancel changes.", _
                            "Data Entry Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        ElseIf dgvPaymentTerms.Rows(e.RowIndex).Cells("PaymentDaysDataGridViewTextBoxColumn").FormattedValue.ToString().Contains(".") Then
            dgvPaymentTerms.Rows(e.RowIndex).ErrorText = "Payment Days must be a whole number"
            MessageBox.Show("Payment Days must be a whole number, with no decimal point." & ControlChars.CrLf & ControlChars.CrLf & "Click Ok then press [Esc] to cancel changes.", _
                            "Data Entry Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        ElseIf dgvPaymentTerms.Rows(e.RowIndex).Cells("PaymentDaysDataGridViewTextBoxColumn").FormattedValue > Int32.MaxValue Then
            dgvPaymentTerms.Rows(e.RowIndex).ErrorText = "Payment Days must be less than " & Int32.MaxValue & "."
            MessageBox.Show("Payment Days must be less than " & Int32.MaxValue & "." & ControlChars.CrLf & ControlChars.CrLf & "Click Ok then press [Esc] to cancel changes.", _
                            "Data Entry Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        ElseIf String.IsNullOrEmpty(dgvPaymentTerms.Rows(e.RowIndex).Cells("DescriptionDataGridViewTextBoxColumn").FormattedValue) AndAlso dgvPaymentTerms.Rows(e.RowIndex).IsNewRow = False Then
            dgvPaymentTerms.Rows(e.RowIndex).ErrorText = "Description cannot be blank."
            MessageBox.Show("Description cannot be blank." & ControlChars.CrLf & ControlChars.CrLf & "Click Ok then press [Esc] to cancel changes.", _
                            "Data Entry Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Draws the payment term with id 1 in bold. This is the same id that the delete handler
    ''' refuses to remove.
    ''' </summary>
    Private Sub dgPaymentTerms_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        If CInt(dgvPaymentTerms.Rows.Item(e.RowIndex).Cells("PaymentTermsIdDataGridViewTextBoxColumn").Value) = 1 Then
            ' The font is set only while the row has none. Setting it causes another repaint, so
            ' without this check every paint would create a new Font and trigger paint again.
            If dgvPaymentTerms.Rows.Item(e.RowIndex).DefaultCellStyle.Font Is Nothing Then
                Dim myStyle As DataGridViewCellStyle = dgvPaymentTerms.DefaultCellStyle
                ' The bold font takes its family and size from the grid's default cell style, so
                ' it matches the other rows apart from weight.
                Dim myFont As New Font(myStyle.Font.FontFamily, myStyle.Font.Size, FontStyle.Bold)
                dgvPaymentTerms.Rows.Item(e.RowIndex).DefaultCellStyle.Font = myFont
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether a row deletion may go ahead. Id 1 is always refused. Any id for which
    ''' IXTETOR.Payments.Terms.Count returns more than 0 is refused. Every other row needs the user
    ''' to confirm. Setting e.Cancel keeps the row in both the grid and dtPaymentTerms.
    ''' </summary>
    Private Sub dgPaymentTerms_UserDeletingRow(ByVal sender As Object, _
    ByVal e As DataGridViewRowCancelEventArgs)
        Dim selectedpaymentTermsId As Integer = e.Row.Cells("PaymentTermsIdDataGridViewTextBoxColumn").Value
        If selectedpaymentTermsId = 1 Then
            MessageBox.Show("You cannot delete this payment term as it is used as the default for new orders." & ControlChars.CrLf & ControlChars.CrLf & _
                            "However you can change its description and payment days.", _
                            "Delete Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf IXTETOR.Payments.Terms.Count(selectedpaymentTermsId) > 0 Then
            MessageBox.Show("You cannot delete a payment term if it is being referenced by an order, purchase, customer or supplier record.", _
                            "Delete Error", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            e.Cancel = True
        Else
            ' Answering No cancels the delete. Answering Yes lets the grid remove the row, and the
            ' table records it as a deleted row that CommitPaymentTermsData will send later.
            If MessageBox.Show("Are you sure you want to delete payment term '" & _
                e.Row.Cells("DescriptionDataGridViewTextBoxColumn").Value & "'?", _
                "Confirm Delete", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves pending payment term edits only when HasPaymentTermsDatachanged reports changes.
    ''' GetChanges takes just the added, modified and deleted rows, so unchanged terms are not sent.
    ''' </summary>
    Private Sub CommitPaymentTermsData()
        Try
            If HasPaymentTermsDatachanged() Then
                Dim newPaymentTermsData As DataTable = dtPaymentTerms.GetChanges()
                ' The update runs on a thread-pool task, and Wait blocks until it ends. A failure
                ' comes back wrapped in an AggregateException and goes to the Catch.
                System.Threading.Tasks.Task.Run(Sub() IXTETOR.Payments.Terms.Update(newPaymentTermsData)).Wait()
                ' AcceptChanges runs only after Update succeeds. It marks every row as unchanged,
                ' so a later commit does not send the same rows again. If Update throws, this line
                ' is skipped and the edits stay pending for another attempt.
                dtPaymentTerms.AcceptChanges()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to payment term options." & ControlChars.CrLf & ControlChars.CrLf & _
                        "Please make sure no orders or customers are using the term you wish to delete.", _
                        "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Clears the row error set by the validation below once the cell leaves edit mode.
    ''' </summary>
    Private Sub dgvCustomerTypes_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCustomerTypes.CellEndEdit
        dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = String.Empty

    End Sub

    ''' <summary>
    ''' Validates the CustomerType column only, and only after _Initialised is set, so the grid's
    ''' first load is not checked. A value that matches another committed row, ignoring case,
    ''' cancels the edit and keeps the user in the cell. For example, "trade" is rejected when a row
    ''' already holds "TRADE".
    ''' </summary>
    Private Sub dgvCustomerTypes_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvCustomerTypes.CellValidating
        If _Initialised Then
            If dgvCustomerTypes.Columns(e.ColumnIndex).Name = "CustomerType" Then

                ' The row's error is reset before checking, so an error from an earlier attempt
                ' does not stay once the value becomes valid.
                dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = ""

                For Each row As DataGridViewRow In dgvCustomerTypes.Rows
                    With row
                        ' The row being edited and the placeholder new row are skipped, so a value
                        ' is never compared with itself or with an empty template row.
                        If .Index <> e.RowIndex And .IsNewRow = False Then
                            If .Cells("CustomerType").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                                dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = "Customer Types must be unique."
                                MessageBox.Show("Customer Types must be unique." & ControlChars.CrLf & ControlChars.CrLf & _
                                                "Click Ok then press [Esc] to cancel changes.", _
                                                "Data Entry Error", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Error)
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    End With
                Next

                ' An empty name is not kept. CancelEdit puts back the cell's previous value, and
                ' e.Cancel stops the blank value from being committed.
                If String.IsNullOrEmpty(e.FormattedValue) Then
                    dgvCustomerTypes.CancelEdit()
                    e.Cancel = True
                    Exit Sub
                End If

                ' Runs only for a value that passed both checks. It reloads the default customer
                ' type dropdown so it lists the types as they are now.
                RefreshCustomerTypesDefaultDataSet()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the customer type lists and rebinds ddlDefaultCustomerType while keeping the user's
    ''' current choice if that id still exists. For example, if id 4 was selected and the reloaded
    ''' list still has 4, it stays selected. If 4 is gone, the first item is chosen.
    ''' </summary>
    Private Sub RefreshCustomerTypesDefaultDataSet()

        ' SelectedValue is an Object. When nothing is selected, the conversion gives 0, which then
        ' falls through to index 0 below.
        Dim currentCustomerTypeID As Integer = ddlDefaultCustomerType.SelectedValue

        ' Bindings are cleared before the data source is replaced so no old binding pushes a value
        ' into the control during the rebind.
        ddlDefaultCustomerType.DataBindings.Clear()

        CustomerTypes = IXTETOR.Customers.Types.List()
        CustomerTypes2 = IXTETOR.Customers.Types.List()

        ' The data source is set to Nothing before DisplayMember and ValueMember are set, so the
        ' new list binds only once and with the right members.
        ddlDefaultCustomerType.DataSource = Nothing
        ddlDefaultCustomerType.DisplayMember = "Description"
        ddlDefaultCustomerType.ValueMember = "CustomerTypeId"
        ddlDefaultCustomerType.DataSource = CustomerTypes

        Dim itemsFound As Boolean = False
        ' The loop only checks whether the saved id is present. Setting SelectedValue inside it
        ' restores that choice on the new list.
        For Each item As IXTETOR.Customers.Types.CustomerTypesList In CustomerTypes
            If item.CustomerTypeId = currentCustomerTypeID Then
                ddlDefaultCustomerType.SelectedValue = currentCustomerTypeID
                itemsFound = True
            End If
        Next
        If itemsFound = False Then ddlDefaultCustomerType.SelectedIndex = 0
    End Sub

End Class
