Imports IXTETOR.db
Imports IXTETOR.Payments
Imports Pelviria.User

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

#Region "POS"

    ''' <summary>
    ''' Runs every till and receipt loader on the thread pool at once, then copies the loaded values
    ''' into the controls. The loaders must only fill the _Original fields and never touch controls,
    ''' because they run off the UI thread.
    ''' </summary>
    Private Async Function LoadSettingsEPOS() As Task
        Dim TasksToRun As New List(Of Task) From {
            Task.Run(AddressOf LoadSettingsEPOSDisplay),
            Task.Run(AddressOf LoadSettingsEPOSFeatures),
            Task.Run(AddressOf LoadSettingsEPOSMenuOptions),
            Task.Run(AddressOf LoadSettingsEPOSFont),
            Task.Run(AddressOf LoadSettingsEPOSCoinDropper),
            Task.Run(AddressOf SetDefaultEposMenuOptions),
            Task.Run(AddressOf LoadCategoryOptions),
            Task.Run(AddressOf LoadClockOptions),
            Task.Run(AddressOf LoadPoleDisplayCharset),
            Task.Run(AddressOf LoadSettingsPOSTheme),
            Task.Run(AddressOf LoadSettingsPOSTotalMethod)}

        Dim CurrentSelectedPrinter As String = String.Empty
        ' The lambda writes to a local variable. That local is read only after WhenAll below, so
        ' the loaded name is complete by then.
        TasksToRun.Add(Task.Run(Sub() CurrentSelectedPrinter = LoadSettingsEPOSReceiptPrinterName()))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsPOSScreenResolution))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsBarcodeOptions))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSStockLevelOptions))
        TasksToRun.Add(Task.Run(AddressOf LoadPaymentOptions))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsPOSBasket))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSReceiptPrinter))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSReceiptLayout))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSTillOpenString))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSReceiptPrintDriver))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSReceiptContents))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSPoleDisplay))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSPoleDisplayText))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSPoleDisplayLayout))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSAdvancedPrinting))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSShowClock))
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSProductButtons))

        ' Controls are set only after every loader has finished. The await resumes on the form's
        ' thread, so the control assignments below happen there.
        Await Task.WhenAll(TasksToRun)

        cbEnableReceiptPrinter.Checked = _OriginalEPOSReceiptEnable
        cbReceiptPrintMultipleLines.Checked = _OriginalEPOSReceiptMultipleLines
        txtPrinterColumns.Text = _OriginalEPOSReceiptColWidth
        txtTillCurrencySymbol.Text = _OriginalEPOSReceiptCurrencyChar
        txtTillOpenString.Text = _OriginalEPOSTillOpenString
        txtPOSPostPrintCommand.Text = _OriginalEPOSReceiptPostPrintCode

        ' Print Driver Mode
        rbPOSPrintDriverTypeESCPOS.Checked = _OriginalEPOSReceiptESCPOS
        ' Both radio buttons come from the same flag, so exactly one of them is checked.
        rbPOSPrintDriverTypeWindows.Checked = Not _OriginalEPOSReceiptESCPOS
        cbPOSPrintLogoOnReceipts.Checked = _OriginalEPOSReceiptPrintLogo

        cbPOSPrintPaymentSummaryOnReceipts.Checked = _OriginalEPOSReceiptShowPaymentSummary
        cbPOSPrintSKUOnReceipts.Checked = _OriginalEPOSReceiptShowProductSKU

        ' The stored printer name is set only here, after its loader task has completed.
        _OriginalEPOSReceiptPrinterName = CurrentSelectedPrinter

        ' The blank first entry lets "no printer" be chosen. If the saved name matches no
        ' installed printer, no selection is made here.
        Dim DefaultPrinter As String = String.Empty
        cbReceiptPrinter.Items.Add(DefaultPrinter)

        ' Any exception while listing printers is swallowed. The list keeps the blank entry plus
        ' any printers added before the failure, and the pole display options below still load.
        Try
            For Each DefaultPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                cbReceiptPrinter.Items.Add(DefaultPrinter)
                If DefaultPrinter = CurrentSelectedPrinter Then
                    cbReceiptPrinter.SelectedIndex = cbReceiptPrinter.Items.IndexOf(DefaultPrinter)
                End If
            Next
        Catch ex As Exception
        End Try

        cbEnablePoleDisplay.Checked = _OriginalEPOSPoleDisplayEnable
        ' NumericUpDown.Value throws if the value is outside Minimum and Maximum, so the saved
        ' port, character count and line count must lie within those ranges.
        nudComPort.Value = _OriginalEPOSPoleDisplayPort
        txtIdlePoleText.Text = _OriginalEPOSPoleDisplayWelcomeMessage
        txtPoleDisplayCurrencySymbol.Text = _OriginalEPOSPoleDisplayCurrencyChar
        txtPoleAmountDueText.Text = _OriginalEPOSPoleAmountDueText
        txtPoleChangeText.Text = _OriginalEPOSPoleChangeText
        nudPoleCharacters.Value = _OriginalEPOSPoleCharactersPerLine
        txtPoleInitCommand.Text = _OriginalEPOSPoleInitCommand
        nudPoleLines.Value = _OriginalEPOSPoleLineCount
        txtPoleTotalText.Text = _OriginalEPOSPoleTotalText

        cbEnableAdvancedPrintOptions.Checked = _OriginalEPOSAdvancedPrintingEnabled
        ' Mirrors the checkbox only once, at load time.
        btnPOSAdvancedPrintOptions.Enabled = cbEnableAdvancedPrintOptions.Checked
        cbPOSShowClock.Checked = _OriginalEPOSShowClock
        cbPOSShowStockLevels.Checked = _OriginalEPOSShowStockLevels
        cbPOSUseProductButtons.Checked = _OriginalEPOSShowProductButtons
    End Function
    ''' <summary>
    ''' Reloads the receipt header, note and footer text and the alignment flags, then writes them
    ''' into the ReceiptOptions dialog.
    ''' </summary>
    Private Async Function LoadSettingsEPOSReceiptAsync() As Task
        Dim TasksToRun As New List(Of Task) From {
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader1),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader2),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader3),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader4),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader5),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeader6),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooterNoteLine1),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooterNoteLine2),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter1),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter2),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter3),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter4),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter5),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooter6),
            Task.Run(AddressOf LoadSettingsEPOSReceiptFooterCenterAlign),
            Task.Run(AddressOf LoadSettingsEPOSReceiptHeaderCenterAlign),
            Task.Run(AddressOf LoadSettingsEPOSReceiptNoteCenterAlign)}

        Await Task.WhenAll(TasksToRun)

        ReceiptOptions.txtReceiptHeader1.Text = _OriginalEPOSReceiptHeader1
        ReceiptOptions.txtReceiptHeader2.Text = _OriginalEPOSReceiptHeader2
        ReceiptOptions.txtReceiptHeader3.Text = _OriginalEPOSReceiptHeader3
        ReceiptOptions.txtReceiptHeader4.Text = _OriginalEPOSReceiptHeader4
        ReceiptOptions.txtReceiptHeader5.Text = _OriginalEPOSReceiptHeader5
        ReceiptOptions.txtReceiptHeader6.Text = _OriginalEPOSReceiptHeader6

        ReceiptOptions.txtReceiptFooterNoteLine1.Text = _OriginalEPOSREceiptFooterNoteLine1
        ReceiptOptions.txtReceiptFooterNoteLine2.Text = _OriginalEPOSREceiptFooterNoteLine2

        ReceiptOptions.txtReceiptFooter1.Text = _OriginalEPOSReceiptFooter1
        ReceiptOptions.txtReceiptFooter2.Text = _OriginalEPOSReceiptFooter2
        ReceiptOptions.txtReceiptFooter3.Text = _OriginalEPOSReceiptFooter3
        ReceiptOptions.txtReceiptFooter4.Text = _OriginalEPOSReceiptFooter4
        ReceiptOptions.txtReceiptFooter5.Text = _OriginalEPOSReceiptFooter5
        ReceiptOptions.txtReceiptFooter6.Text = _OriginalEPOSReceiptFooter6


        ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked = _OriginalEPOSReceiptCenterAlignFooter
        ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked = _OriginalEPOSReceiptCenterAlignHeader
        ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked = _OriginalEPOSReceiptCenterAlignNotes
    End Function

    Private Async Sub btnReceiptText_Click(sender As Object, e As EventArgs) Handles btnReceiptText.Click
        Dim res = ReceiptOptions.ShowDialog

        ' The dialog is reused, so text edited before Cancel would stay in its boxes. Reloading
        ' the stored settings puts them back.
        If res = DialogResult.Cancel Then
            Await LoadSettingsEPOSReceiptAsync()
        End If

    End Sub

#End Region

#Region "Payment Terms"
    Private Async Function LoadsettingsPaymentTerms() As Task
        Try
            ' The two loaders are awaited in this order, one after the other, not in parallel.
            Await Task.Run(AddressOf LoadPaymentTerms)
            Await Task.Run(AddressOf LoadPaymentTermsTable)

            Dim PaymentTermsIdColumn As New DataGridViewTextBoxColumn With {
                    .DataPropertyName = "PaymentTermsId",
                    .HeaderText = "PaymentTermsId",
                    .Name = "PaymentTermsId",
                    .ReadOnly = True,
                    .Visible = False
                    }
            Dim DescriptionColumn As New DataGridViewTextBoxColumn With {
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                    .DataPropertyName = "Description",
                    .HeaderText = "Description",
                    .MaxInputLength = 50,
                    .Name = "Description"
                    }
            Dim linesStyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}

            Dim DaysColumn As New DataGridViewTextBoxColumn With {
                .DataPropertyName = "PaymentDays",
                    .HeaderText = "Payment Days",
                    .Name = "PaymentDays",
                    .DefaultCellStyle = linesStyle
                    }


            ' Columns are added on every call, so this must run only once for the grid or the
            ' columns will repeat.
            dgvPaymentTerms.Columns.Add(PaymentTermsIdColumn)
            dgvPaymentTerms.Columns.Add(DescriptionColumn)
            dgvPaymentTerms.Columns.Add(DaysColumn)

            ' This is set before DataSource, so only the three columns defined here appear and no
            ' extra columns are generated from the table.
            dgvPaymentTerms.AutoGenerateColumns = False
            dgvPaymentTerms.DataSource = dtPaymentTerms
            ' These names replace the literal DataPropertyName values set above, so the bindings
            ' follow the PaymentTerms property names.
            dgvPaymentTerms.Columns("PaymentTermsId").DataPropertyName = PropName(Of Integer)(Function() PaymentTerms(0).PaymentTermsId)
            dgvPaymentTerms.Columns("Description").DataPropertyName = PropName(Of String)(Function() PaymentTerms(0).Description)
            dgvPaymentTerms.Columns("PaymentDays").DataPropertyName = PropName(Of Integer)(Function() PaymentTerms(0).PaymentDays)
            dgvPaymentTerms.Columns("PaymentTermsId").Visible = False

        Catch ex As Exception
            ' Any failure while loading or while building the grid ends up here. The grid may then
            ' be left partly set up.
            MessageBox.Show("Could not load payment terms." & vbNewLine & vbNewLine + ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

#End Region
End Class
