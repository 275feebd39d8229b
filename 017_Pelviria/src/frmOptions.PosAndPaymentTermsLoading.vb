' Fills the options form's point-of-sale, receipt-text and payment-terms controls from values
' already held in the form's _Original fields and in dtPaymentTerms. The two EPOS loaders start
' one Task.Run per setting. Each task pushes its assignment back onto the form's thread with
' Invoke, so the controls are written on the UI thread while the tasks themselves run on the
' thread pool. Each loader then awaits Task.WhenAll before it completes. The receipt-text loader
' also runs again when the ReceiptOptions dialog is cancelled, and the payment-terms loader builds
' and binds the payment-terms grid, reporting any failure in a message box.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the saved receipt printer and customer display settings into their controls. Each
    ''' assignment runs as its own task, which sets its control on the form's thread through Invoke,
    ''' and the method returns only after all of them have finished.
    ''' </summary>
    Private Async Function LoadSettingsEPOS() As Task
        ' The tasks run concurrently, so the order in which these controls receive their values is
        ' not fixed. Invoke blocks each worker until the form's thread has run the assignment.
        Dim _tasks As New List(Of Task) From {
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.cbEnableReceiptPrinter.Checked = Me._OriginalEPOSReceiptEnable)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.cbReceiptPrintMultipleLines.Checked = Me._OriginalEPOSReceiptMultipleLines)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.txtPrinterColumns.Text = Me._OriginalEPOSReceiptColWidth)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.txtTillCurrencySymbol.Text = Me._OriginalEPOSReceiptCurrencyChar)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.txtTillOpenString.Text = Me._OriginalEPOSTillOpenString)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.txtPOSPostPrintCommand.Text = Me._OriginalEPOSReceiptPostPrintCode)
                     End Sub),
            Task.Run(Sub()
                         ' This line and the next give the two radio buttons opposite values from
                         ' the same flag: True checks the ESC/POS option and clears the Windows
                         ' option, and False does the reverse.
                         Me.Invoke(Sub() Me.rbPOSPrintDriverTypeESCPOS.Checked = Me._OriginalEPOSReceiptESCPOS)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.rbPOSPrintDriverTypeWindows.Checked = Not Me._OriginalEPOSReceiptESCPOS)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.cbPOSPrintLogoOnReceipts.Checked = Me._OriginalEPOSReceiptPrintLogo)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.cbPOSPrintPaymentSummaryOnReceipts.Checked = Me._OriginalEPOSReceiptShowPaymentSummary)
                     End Sub),
            Task.Run(Sub()
                         Me.Invoke(Sub() Me.cbPOSPrintSKUOnReceipts.Checked = Me._OriginalEPOSReceiptShowProductSKU)
                     End Sub)
            }
        ' _selected is captured by the printer task below and read by its loop, so it is assigned
        ' inside that task before the loop starts.
        Dim _selected As String = String.Empty
        _tasks.Add(Task.Run(Sub()
                                _selected = Me._OriginalEPOSReceiptPrinterName
                                Dim _printername As String = String.Empty
                                ' An empty entry is added first, at index 0, ahead of the
                                ' installed printers. If the saved name matches no installed
                                ' printer, SelectedIndex is not set here.
                                Me.Invoke(Sub() Me.cbReceiptPrinter.Items.Add(_printername))
                                ' Any exception from enumerating printers or updating the combo
                                ' box ends the loop silently. Entries added before the failure
                                ' stay in the list.
                                Try
                                    ' The loop variable is the _printername declared above, and
                                    ' the Invoke lambdas capture it. Because Invoke is
                                    ' synchronous, each lambda reads the current printer's name.
                                    For Each _printername In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                                        Me.Invoke(Sub() Me.cbReceiptPrinter.Items.Add(_printername))
                                        If _printername = _selected Then
                                            ' For installed printers "A" and "B" with "B" saved,
                                            ' the items become "", "A", "B" and IndexOf returns 2.
                                            ' IndexOf returns the first matching entry.
                                            Me.Invoke(Sub() Me.cbReceiptPrinter.SelectedIndex = Me.cbReceiptPrinter.Items.IndexOf(_printername))
                                        End If
                                    Next
                                Catch
                                End Try
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.cbEnablePoleDisplay.Checked = Me._OriginalEPOSPoleDisplayEnable)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                ' NumericUpDown.Value throws when the number lies outside the
                                ' control's Minimum and Maximum. That exception faults the task
                                ' and is rethrown by the Await on Task.WhenAll.
                                Me.Invoke(Sub() Me.nudComPort.Value = Me._OriginalEPOSPoleDisplayPort)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtIdlePoleText.Text = Me._OriginalEPOSPoleDisplayWelcomeMessage)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtPoleDisplayCurrencySymbol.Text = Me._OriginalEPOSPoleDisplayCurrencyChar)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtPoleAmountDueText.Text = Me._OriginalEPOSPoleAmountDueText)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtPoleChangeText.Text = Me._OriginalEPOSPoleChangeText)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                ' The field is wrapped in a Decimal because NumericUpDown.Value is
                                ' Decimal. The range rule noted for nudComPort applies here and to
                                ' nudPoleLines.
                                Me.Invoke(Sub() Me.nudPoleCharacters.Value = New Decimal(Me._OriginalEPOSPoleCharactersPerLine))
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtPoleInitCommand.Text = Me._OriginalEPOSPoleInitCommand)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.nudPoleLines.Value = New Decimal(Me._OriginalEPOSPoleLineCount))
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.txtPoleTotalText.Text = Me._OriginalEPOSPoleTotalText)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.cbEnableAdvancedPrintOptions.Checked = Me._OriginalEPOSAdvancedPrintingEnabled)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.btnPOSAdvancedPrintOptions.Enabled = Me.cbEnableAdvancedPrintOptions.Checked)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.cbPOSShowClock.Checked = Me._OriginalEPOSShowClock)
                            End Sub))
        _tasks.Add(Task.Run(Sub()
                                Me.Invoke(Sub() Me.cbPOSShowStockLevels.Checked = Me._OriginalEPOSShowStockLevels)
                            End Sub))
        ' The method completes only after every task has finished. If any task faulted, the Await
        ' rethrows an exception from the faulted tasks.
        Await Task.WhenAll(_tasks)
    End Function

    ''' <summary>
    ''' Copies the saved receipt header, note and footer text and the alignment flags into the
    ''' ReceiptOptions dialog's controls, each on the form's thread through Invoke.
    ''' </summary>
    Private Async Function LoadSettingsEPOSReceiptAsync() As Task
        ' Follows the same per-control Task.Run and Invoke pattern as LoadSettingsEPOS, but writes
        ' to controls on the ReceiptOptions dialog.
        Dim _tasks As New List(Of Task) From {
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader1.Text = Me._OriginalEPOSReceiptHeader1)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader2.Text = Me._OriginalEPOSReceiptHeader2)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader3.Text = Me._OriginalEPOSReceiptHeader3)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader4.Text = Me._OriginalEPOSReceiptHeader4)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader5.Text = Me._OriginalEPOSReceiptHeader5)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptHeader6.Text = Me._OriginalEPOSReceiptHeader6)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooterNoteLine1.Text = Me._OriginalEPOSREceiptFooterNoteLine1)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooterNoteLine2.Text = Me._OriginalEPOSREceiptFooterNoteLine2)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter1.Text = Me._OriginalEPOSReceiptFooter1)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter2.Text = Me._OriginalEPOSReceiptFooter2)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter3.Text = Me._OriginalEPOSReceiptFooter3)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter4.Text = Me._OriginalEPOSReceiptFooter4)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter5.Text = Me._OriginalEPOSReceiptFooter5)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.txtReceiptFooter6.Text = Me._OriginalEPOSReceiptFooter6)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked = Me._OriginalEPOSReceiptCenterAlignFooter)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked = Me._OriginalEPOSReceiptCenterAlignHeader)
                 End Sub),
        Task.Run(Sub()
                     Me.Invoke(Sub() Me.ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked = Me._OriginalEPOSReceiptCenterAlignNotes)
                 End Sub)
        }
        ' Completes after all seventeen assignments have run, and rethrows if any of them failed.
        Await Task.WhenAll(_tasks)
    End Function

    ''' <summary>
    ''' As an Async Sub event handler, it returns to the message loop at the Await. An exception
    ''' from the reload surfaces on the form's synchronization context rather than to a caller.
    ''' </summary>
    Private Async Sub btnReceiptText_Click(sender As Object, e As EventArgs) Handles btnReceiptText.Click
        With Me
            ' Only Cancel triggers a reload, which overwrites any edits made in the dialog with
            ' the saved values. Any other result leaves the dialog's controls as the user left
            ' them.
            If .ReceiptOptions.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Await .LoadSettingsEPOSReceiptAsync()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the payment-terms selection handler, then defines the grid's columns and binds it to
    ''' dtPaymentTerms. Any exception at any step is caught and shown to the user instead of being
    ''' thrown to the caller.
    ''' </summary>
    Private Async Function LoadsettingsPaymentTerms() As Task
        Try

            ' Runs the selection handler on a pool thread twice. Each call is awaited, so the
            ' second starts only after the first finishes.
            Await Task.Run(Sub() Me.lbPaymentTerms_SelectedIndexChanged(Me, New System.EventArgs()))
            Await Task.Run(Sub() Me.lbPaymentTerms_SelectedIndexChanged(Me, New System.EventArgs()))

            ' The columns are created by hand. The identifier column is read-only and hidden, and
            ' the Description column fills the remaining width and accepts at most 50 characters.
            Me.dgvPaymentTerms.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "PaymentTermsId", .HeaderText = "PaymentTermsId", .readonly = True, .Visible = False, .Name = "PaymentTermsId"})
            Me.dgvPaymentTerms.Columns.Add(New DataGridViewTextBoxColumn With {.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .DataPropertyName = "Description", .HeaderText = "Description", .MaxInputLength = 50, .Name = "Description"})
            Dim _cellstyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}
            ' The shared cell style centres the Payment Days values in their cells.
            Me.dgvPaymentTerms.Columns.Add(New DataGridViewTextBoxColumn With {.headertext = "Payment Days", .DataPropertyName = "PaymentDays", .DefaultCellStyle = _cellstyle, .Name = "PaymentDays"})
            ' AutoGenerateColumns is turned off before DataSource is set, so binding does not add
            ' extra columns for dtPaymentTerms fields beyond the three defined above.
            Me.dgvPaymentTerms.autogeneratecolumns = False
            Me.dgvPaymentTerms.DataSource = Me.dtPaymentTerms
            ' After binding, each column's DataPropertyName is replaced with the name
            ' Globals.PropName returns for the matching PaymentTerms member. The column Name
            ' strings are used only to look the columns up.
            Me.dgvPaymentTerms.Columns("PaymentTermsId").DataPropertyName = Globals.PropName(Function() PaymentTerms(0).PaymentTermsId)
            Me.dgvPaymentTerms.Columns("Description").DataPropertyName = Globals.PropName(Function() PaymentTerms(0).Description)
            Me.dgvPaymentTerms.Columns("PaymentDays").DataPropertyName = Globals.PropName(Function() PaymentTerms(0).PaymentDays)
            Me.dgvPaymentTerms.Columns("PaymentTermsId").Visible = False
        Catch ex As Exception
            ' The exception's message appears after two line breaks, below a fixed heading, in an
            ' OK-only error box.
            MessageBox.Show("Could not load payment terms." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

End Class
