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
        ' Each loader runs on its own thread-pool task at the same time as the others. Each one
        ' writes a different set of _Original fields, so no two tasks assign the same field. The
        ' same fields are later overwritten from the controls by CommitEPOSData.
        Dim TasksToRun As New List(Of Task)

        ' Starts empty, so if the name loader has not assigned it, the printer match below finds
        ' nothing and the stored name becomes an empty string.
        Dim CurrentSelectedPrinter As String = String.Empty
        ' The lambda writes to a local variable. That local is read only after WhenAll below, so
        ' the loaded name is complete by then.
        TasksToRun.Add(Task.Run(Sub() CurrentSelectedPrinter = LoadSettingsEPOSReceiptPrinterName()))
        ' This method has no Try. If any loader throws, the Await below rethrows once every task
        ' has ended, and none of the control assignments run.
        TasksToRun.Add(Task.Run(AddressOf LoadSettingsEPOSStockLevelOptions))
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

        ' From here on, fields are only read, because every writer task has completed.
        cbEnableReceiptPrinter.Checked = _OriginalEPOSReceiptEnable
        cbReceiptPrintMultipleLines.Checked = _OriginalEPOSReceiptMultipleLines
        ' The column width is shown as the stored value. CommitEPOSData later saves whatever text
        ' is in this box.
        txtPrinterColumns.Text = _OriginalEPOSReceiptColWidth
        txtTillCurrencySymbol.Text = _OriginalEPOSReceiptCurrencyChar
        ' Both the till open string and the post-print command come from the single
        ' LoadSettingsEPOSTillOpenString loader.
        txtTillOpenString.Text = _OriginalEPOSTillOpenString
        txtPOSPostPrintCommand.Text = _OriginalEPOSReceiptPostPrintCode

        ' Print Driver Mode
        rbPOSPrintDriverTypeESCPOS.Checked = _OriginalEPOSReceiptESCPOS
        ' Both radio buttons come from the same flag, so exactly one of them is checked.
        rbPOSPrintDriverTypeWindows.Checked = Not _OriginalEPOSReceiptESCPOS
        ' The logo, payment summary and SKU flags all come from LoadSettingsEPOSReceiptContents.
        cbPOSPrintLogoOnReceipts.Checked = _OriginalEPOSReceiptPrintLogo

        cbPOSPrintPaymentSummaryOnReceipts.Checked = _OriginalEPOSReceiptShowPaymentSummary
        cbPOSPrintSKUOnReceipts.Checked = _OriginalEPOSReceiptShowProductSKU

        ' The stored printer name is set only here, after its loader task has completed.
        _OriginalEPOSReceiptPrinterName = CurrentSelectedPrinter

        ' The blank first entry lets "no printer" be chosen. If the saved name matches no
        ' installed printer, no selection is made here.
        Dim DefaultPrinter As String = String.Empty
        ' Entries are appended to whatever the combo box already holds, because nothing here
        ' clears it first. The blank entry is always at index 0.
        cbReceiptPrinter.Items.Add(DefaultPrinter)

        ' Any exception while listing printers is swallowed. The list keeps the blank entry plus
        ' any printers added before the failure, and the pole display options below still load.
        Try
            ' The loop reuses DefaultPrinter as its control variable, so after the blank entry it
            ' takes each installed printer name in turn.
            For Each DefaultPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                cbReceiptPrinter.Items.Add(DefaultPrinter)
                If DefaultPrinter = CurrentSelectedPrinter Then
                    ' With the blank entry at index 0 and installed printers "A" and "B", a saved
                    ' name of "B" gives items "", "A", "B", and SelectedIndex becomes 2. The
                    ' selection is made while the list is still being filled.
                    cbReceiptPrinter.SelectedIndex = cbReceiptPrinter.Items.IndexOf(DefaultPrinter)
                End If
            Next
        Catch ex As Exception
        End Try

        ' The pole display values were filled by three separate loaders: the display, text and
        ' layout loaders.
        cbEnablePoleDisplay.Checked = _OriginalEPOSPoleDisplayEnable
        ' NumericUpDown.Value throws if the value is outside Minimum and Maximum, so the saved
        ' port, character count and line count must lie within those ranges.
        nudComPort.Value = _OriginalEPOSPoleDisplayPort
        ' The pole text fields come from LoadSettingsEPOSPoleDisplayText.
        txtIdlePoleText.Text = _OriginalEPOSPoleDisplayWelcomeMessage
        txtPoleDisplayCurrencySymbol.Text = _OriginalEPOSPoleDisplayCurrencyChar
        txtPoleAmountDueText.Text = _OriginalEPOSPoleAmountDueText
        txtPoleChangeText.Text = _OriginalEPOSPoleChangeText
        ' The characters per line and line count come from LoadSettingsEPOSPoleDisplayLayout, and
        ' each must fit its NumericUpDown range.
        nudPoleCharacters.Value = _OriginalEPOSPoleCharactersPerLine
        txtPoleInitCommand.Text = _OriginalEPOSPoleInitCommand
        nudPoleLines.Value = _OriginalEPOSPoleLineCount
        txtPoleTotalText.Text = _OriginalEPOSPoleTotalText

        ' The advanced printing flag is loaded by LoadSettingsEPOSAdvancedPrinting.
        cbEnableAdvancedPrintOptions.Checked = _OriginalEPOSAdvancedPrintingEnabled
        ' Mirrors the checkbox only once, at load time.
        btnPOSAdvancedPrintOptions.Enabled = cbEnableAdvancedPrintOptions.Checked
        ' The clock, stock level and product button flags each come from their own loader. Of the
        ' three, CommitEPOSData saves only the clock and stock level flags.
        cbPOSShowClock.Checked = _OriginalEPOSShowClock
        cbPOSShowStockLevels.Checked = _OriginalEPOSShowStockLevels
        cbPOSUseProductButtons.Checked = _OriginalEPOSShowProductButtons
    End Function
    ''' <summary>
    ''' Reloads the receipt header, note and footer text and the alignment flags, then writes them
    ''' into the ReceiptOptions dialog.
    ''' </summary>
    Private Async Function LoadSettingsEPOSReceiptAsync() As Task
        ' There is one task per header line, note line, footer line and alignment flag. Each task
        ' writes one _Original field, so the tasks never share a target.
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

        ' If a loader throws, this Await rethrows and the dialog keeps its current text.
        Await Task.WhenAll(TasksToRun)

        ' ReceiptOptions is the same dialog that btnReceiptText_Click shows. It is also where
        ' CommitEPOSReceipt reads from, so these boxes are the source of the saved receipt text.
        ReceiptOptions.txtReceiptHeader1.Text = _OriginalEPOSReceiptHeader1
        ReceiptOptions.txtReceiptHeader2.Text = _OriginalEPOSReceiptHeader2
        ReceiptOptions.txtReceiptHeader3.Text = _OriginalEPOSReceiptHeader3
        ReceiptOptions.txtReceiptHeader4.Text = _OriginalEPOSReceiptHeader4
        ReceiptOptions.txtReceiptHeader5.Text = _OriginalEPOSReceiptHeader5
        ReceiptOptions.txtReceiptHeader6.Text = _OriginalEPOSReceiptHeader6

        ' The note line fields are spelled with "REceipt". The loaders and CommitEPOSReceipt use
        ' that same spelling.
        ReceiptOptions.txtReceiptFooterNoteLine1.Text = _OriginalEPOSREceiptFooterNoteLine1
        ReceiptOptions.txtReceiptFooterNoteLine2.Text = _OriginalEPOSREceiptFooterNoteLine2

        ReceiptOptions.txtReceiptFooter1.Text = _OriginalEPOSReceiptFooter1
        ReceiptOptions.txtReceiptFooter2.Text = _OriginalEPOSReceiptFooter2
        ReceiptOptions.txtReceiptFooter3.Text = _OriginalEPOSReceiptFooter3
        ReceiptOptions.txtReceiptFooter4.Text = _OriginalEPOSReceiptFooter4
        ReceiptOptions.txtReceiptFooter5.Text = _OriginalEPOSReceiptFooter5
        ReceiptOptions.txtReceiptFooter6.Text = _OriginalEPOSReceiptFooter6


        ' All three alignment checkboxes are set from their own loader, independently of one
        ' another.
        ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked = _OriginalEPOSReceiptCenterAlignFooter
        ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked = _OriginalEPOSReceiptCenterAlignHeader
        ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked = _OriginalEPOSReceiptCenterAlignNotes
    End Function

    ''' <summary>
    ''' ReceiptOptions is shown again and is not disposed here. After OK, the edited text stays in
    ''' its controls until CommitEPOSReceipt reads it.
    ''' </summary>
    Private Async Sub btnReceiptText_Click(sender As Object, e As EventArgs) Handles btnReceiptText.Click
        ' ShowDialog blocks this handler until the dialog closes.
        Dim res = ReceiptOptions.ShowDialog

        ' The dialog is reused, so text edited before Cancel would stay in its boxes. Reloading
        ' the stored settings puts them back.
        If res = DialogResult.Cancel Then
            ' This re-runs every receipt text loader against the stored configuration. It
            ' overwrites both the _Original fields and the dialog's controls with the saved
            ' values.
            Await LoadSettingsEPOSReceiptAsync()
        End If

    End Sub

#End Region

#Region "Payment Terms"
    ''' <summary>
    ''' The method loads the payment terms list, converts it to a table and binds the grid. An
    ''' exception from any step shows a message and is not rethrown.
    ''' </summary>
    Private Async Function LoadsettingsPaymentTerms() As Task
        Try
            ' The two loaders are awaited in this order, one after the other, not in parallel.
            Await Task.Run(AddressOf LoadPaymentTerms)
            ' LoadPaymentTermsTable converts PaymentTerms, which is set only by LoadPaymentTerms.
            ' The table load must therefore wait for the list load.
            Await Task.Run(AddressOf LoadPaymentTermsTable)

            ' The id column stays in the grid so each row keeps its key, but it is hidden and
            ' read-only, so the user cannot change it.
            Dim PaymentTermsIdColumn As New DataGridViewTextBoxColumn With {
                    .DataPropertyName = "PaymentTermsId",
                    .HeaderText = "PaymentTermsId",
                    .Name = "PaymentTermsId",
                    .ReadOnly = True,
                    .Visible = False
                    }
            ' Fill makes the description take the grid's spare width. MaxInputLength limits typed
            ' text to 50 characters.
            Dim DescriptionColumn As New DataGridViewTextBoxColumn With {
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                    .DataPropertyName = "Description",
                    .HeaderText = "Description",
                    .MaxInputLength = 50,
                    .Name = "Description"
                    }
            ' One style object centres the payment day values.
            Dim linesStyle As New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleCenter}

            ' Unlike the id column, the days column is editable.
            Dim DaysColumn As New DataGridViewTextBoxColumn With {
                .DataPropertyName = "PaymentDays",
                    .HeaderText = "Payment Days",
                    .Name = "PaymentDays",
                    .DefaultCellStyle = linesStyle
                    }


            ' Columns are added on every call, so this must run only once for the grid or the
            ' columns will repeat.
            dgvPaymentTerms.Columns.Add(PaymentTermsIdColumn)
            ' The columns are added in this order, so the grid shows the id, then the description,
            ' then the days.
            dgvPaymentTerms.Columns.Add(DescriptionColumn)
            dgvPaymentTerms.Columns.Add(DaysColumn)

            ' This is set before DataSource, so only the three columns defined here appear and no
            ' extra columns are generated from the table.
            dgvPaymentTerms.AutoGenerateColumns = False
            ' Binding to dtPaymentTerms means edits in the grid change the table's rows and their
            ' row states. CommitPaymentTermsData relies on those states through GetChanges.
            dgvPaymentTerms.DataSource = dtPaymentTerms
            ' These names replace the literal DataPropertyName values set above, so the bindings
            ' follow the PaymentTerms property names.
            dgvPaymentTerms.Columns("PaymentTermsId").DataPropertyName = PropName(Of Integer)(Function() PaymentTerms(0).PaymentTermsId)
            ' Each lookup by name relies on the Name values set in the column constructors above.
            dgvPaymentTerms.Columns("Description").DataPropertyName = PropName(Of String)(Function() PaymentTerms(0).Description)
            dgvPaymentTerms.Columns("PaymentDays").DataPropertyName = PropName(Of Integer)(Function() PaymentTerms(0).PaymentDays)
            ' The id column is hidden again after binding. Its value is still held in each row.
            dgvPaymentTerms.Columns("PaymentTermsId").Visible = False

        Catch ex As Exception
            ' Any failure while loading or while building the grid ends up here. The grid may then
            ' be left partly set up.
            MessageBox.Show("Could not load payment terms." & vbNewLine & vbNewLine + ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

#End Region
#Region "Loaders"

    ''' <summary>
    ''' Unlike the other loaders, this one returns its value instead of setting a field.
    ''' LoadSettingsEPOS assigns _OriginalEPOSReceiptPrinterName itself after all loaders finish.
    ''' </summary>
    Private Function LoadSettingsEPOSReceiptPrinterName() As String
        Return IXTETOR.Config.EPOS.ReceiptPrinterName
    End Function

    Private Sub LoadSettingsEPOSStockLevelOptions()
        ' Each loader below only copies values from IXTETOR.Config.EPOS into fields and never
        ' touches a control, so it can run on the thread pool.
        _OriginalEPOSShowStockLevels = IXTETOR.Config.EPOS.ShowStockLevels
    End Sub

    Private Sub LoadSettingsEPOSReceiptPrinter()
        ' This field drives cbEnableReceiptPrinter in LoadSettingsEPOS.
        _OriginalEPOSReceiptEnable = IXTETOR.Config.EPOS.ReceiptPrinterPresent
    End Sub

    Private Sub LoadSettingsEPOSReceiptLayout()
        ' Three layout values are read together in one task.
        _OriginalEPOSReceiptMultipleLines = IXTETOR.Config.EPOS.ReceiptPrintIndividualLineItems
        _OriginalEPOSReceiptColWidth = IXTETOR.Config.EPOS.ReceiptColWidth
        _OriginalEPOSReceiptCurrencyChar = IXTETOR.Config.EPOS.ReceiptCurrencyChar
    End Sub

    Private Sub LoadSettingsEPOSTillOpenString()
        _OriginalEPOSTillOpenString = IXTETOR.Config.EPOS.TillOpenString
        ' The post-print code is loaded here alongside the till open string, not by a loader of
        ' its own.
        _OriginalEPOSReceiptPostPrintCode = IXTETOR.Config.EPOS.ReceiptPrinterPostPrintCode
    End Sub

    Private Sub LoadSettingsEPOSReceiptPrintDriver()
        ' One flag decides both driver radio buttons in LoadSettingsEPOS.
        _OriginalEPOSReceiptESCPOS = IXTETOR.Config.EPOS.ReceiptPrinterESCPOS
    End Sub

    Private Sub LoadSettingsEPOSReceiptContents()
        _OriginalEPOSReceiptPrintLogo = IXTETOR.Config.EPOS.ReceiptPrintLogo
        _OriginalEPOSReceiptShowPaymentSummary = IXTETOR.Config.EPOS.ReceiptPrinterShowPaymentSummary
        _OriginalEPOSReceiptShowProductSKU = IXTETOR.Config.EPOS.ReceiptPrinterShowProductSku
    End Sub

    ''' <summary>
    ''' These four pole settings share one task.
    ''' </summary>
    Private Sub LoadSettingsEPOSPoleDisplay()
        _OriginalEPOSPoleDisplayEnable = IXTETOR.Config.EPOS.PolePresent
        ' The COM port is kept as a string. LoadSettingsEPOS assigns it to nudComPort, and
        ' CommitEPOSData saves it back as a string.
        _OriginalEPOSPoleDisplayPort = CStr(IXTETOR.Config.EPOS.PoleComPort)
        _OriginalEPOSPoleDisplayCurrencyChar = IXTETOR.Config.EPOS.PoleCurrencyChar
        _OriginalEPOSPoleInitCommand = IXTETOR.Config.EPOS.PoleInitCommand
    End Sub

    Private Sub LoadSettingsEPOSPoleDisplayText()
        ' These four texts fill the idle, amount-due, change and total boxes.
        _OriginalEPOSPoleDisplayWelcomeMessage = IXTETOR.Config.EPOS.PoleWelcomeMessage
        _OriginalEPOSPoleAmountDueText = IXTETOR.Config.EPOS.PoleAmountDueText
        _OriginalEPOSPoleChangeText = IXTETOR.Config.EPOS.PoleChangeText
        _OriginalEPOSPoleTotalText = IXTETOR.Config.EPOS.PoleTotalText
    End Sub

    Private Sub LoadSettingsEPOSPoleDisplayLayout()
        ' Both values end up in NumericUpDown controls, so they must fit those controls' ranges.
        _OriginalEPOSPoleCharactersPerLine = IXTETOR.Config.EPOS.PoleCharactersPerLine
        _OriginalEPOSPoleLineCount = IXTETOR.Config.EPOS.PoleLineCount
    End Sub

    Private Sub LoadSettingsEPOSAdvancedPrinting()
        _OriginalEPOSAdvancedPrintingEnabled = IXTETOR.Config.EPOS.PrintEnableAdvanced
    End Sub

    Private Sub LoadSettingsEPOSShowClock()
        _OriginalEPOSShowClock = IXTETOR.Config.EPOS.ShowClock
    End Sub

    Private Sub LoadSettingsEPOSProductButtons()
        _OriginalEPOSShowProductButtons = IXTETOR.Config.EPOS.ShowProductButtons
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader1()
        _OriginalEPOSReceiptHeader1 = IXTETOR.Config.EPOS.ReceiptHeader1
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader2()
        _OriginalEPOSReceiptHeader2 = IXTETOR.Config.EPOS.ReceiptHeader2
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader3()
        _OriginalEPOSReceiptHeader3 = IXTETOR.Config.EPOS.ReceiptHeader3
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader4()
        _OriginalEPOSReceiptHeader4 = IXTETOR.Config.EPOS.ReceiptHeader4
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader5()
        _OriginalEPOSReceiptHeader5 = IXTETOR.Config.EPOS.ReceiptHeader5
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeader6()
        _OriginalEPOSReceiptHeader6 = IXTETOR.Config.EPOS.ReceiptHeader6
    End Sub

    ''' <summary>
    ''' The two note line loaders write to the "REceipt" fields that LoadSettingsEPOSReceiptAsync
    ''' reads.
    ''' </summary>
    Private Sub LoadSettingsEPOSReceiptFooterNoteLine1()
        _OriginalEPOSREceiptFooterNoteLine1 = IXTETOR.Config.EPOS.ReceiptFooterNoteLine1
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooterNoteLine2()
        _OriginalEPOSREceiptFooterNoteLine2 = IXTETOR.Config.EPOS.ReceiptFooterNoteLine2
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter1()
        _OriginalEPOSReceiptFooter1 = IXTETOR.Config.EPOS.ReceiptFooter1
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter2()
        _OriginalEPOSReceiptFooter2 = IXTETOR.Config.EPOS.ReceiptFooter2
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter3()
        _OriginalEPOSReceiptFooter3 = IXTETOR.Config.EPOS.ReceiptFooter3
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter4()
        _OriginalEPOSReceiptFooter4 = IXTETOR.Config.EPOS.ReceiptFooter4
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter5()
        _OriginalEPOSReceiptFooter5 = IXTETOR.Config.EPOS.ReceiptFooter5
    End Sub

    Private Sub LoadSettingsEPOSReceiptFooter6()
        _OriginalEPOSReceiptFooter6 = IXTETOR.Config.EPOS.ReceiptFooter6
    End Sub

    ''' <summary>
    ''' Each alignment flag has its own loader and sets one checkbox in ReceiptOptions.
    ''' </summary>
    Private Sub LoadSettingsEPOSReceiptFooterCenterAlign()
        _OriginalEPOSReceiptCenterAlignFooter = IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignFooterText
    End Sub

    Private Sub LoadSettingsEPOSReceiptHeaderCenterAlign()
        _OriginalEPOSReceiptCenterAlignHeader = IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignHeaderText
    End Sub

    Private Sub LoadSettingsEPOSReceiptNoteCenterAlign()
        _OriginalEPOSReceiptCenterAlignNotes = IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignNoteText
    End Sub

    ''' <summary>
    ''' The list fills PaymentTerms, which LoadPaymentTermsTable then converts.
    ''' </summary>
    Private Sub LoadPaymentTerms()
        PaymentTerms = IXTETOR.Payments.Terms.List(Nothing)
    End Sub

    Private Sub LoadPaymentTermsTable()
        ' The table built here is the grid's data source and the source of GetChanges when saving.
        dtPaymentTerms = ToDataTable(Of PaymentTerm)(PaymentTerms)
    End Sub

#End Region

#Region "Saving (point of sale, receipt text, payment terms)"

    ''' <summary>
    ''' The method blocks its caller until all receipt text writes end. Any failure is shown in a
    ''' message box and not rethrown.
    ''' </summary>
    Private Sub CommitEPOSReceipt()
        Try
            ' Control values are read on the UI thread through Invoke and copied into fields
            ' first, so the background tasks below never touch a control. Invoke also works when
            ' this already runs on the UI thread.
            Me.Invoke(Sub() _OriginalEPOSReceiptHeader1 = ReceiptOptions.txtReceiptHeader1.Text)
            ' Each Invoke runs synchronously, so every field holds its control's value before any
            ' write task starts.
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

            ' The alignment flags are read from the same ReceiptOptions dialog as the text.
            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignFooter = ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignHeader = ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptCenterAlignNotes = ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked)

            ' Each setting is written on its own thread-pool task. They may finish in any order,
            ' so no write may depend on another having completed.
            Dim tasks As New List(Of Task)
            ' Headers, note lines and footers are saved through SetConfigValue with a key name,
            ' each in its own task.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_1", _OriginalEPOSReceiptHeader1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_2", _OriginalEPOSReceiptHeader2)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_3", _OriginalEPOSReceiptHeader3)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_4", _OriginalEPOSReceiptHeader4)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_5", _OriginalEPOSReceiptHeader5)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_HEADER_6", _OriginalEPOSReceiptHeader6)))

            ' Note line keys follow the same pattern as headers and footers.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_1", _OriginalEPOSREceiptFooterNoteLine1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_2", _OriginalEPOSREceiptFooterNoteLine2)))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_1", _OriginalEPOSReceiptFooter1)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_2", _OriginalEPOSReceiptFooter2)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_3", _OriginalEPOSReceiptFooter3)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_4", _OriginalEPOSReceiptFooter4)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_5", _OriginalEPOSReceiptFooter5)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_FOOTER_6", _OriginalEPOSReceiptFooter6)))


            ' The alignment flags are saved through IXTETOR.Config.EPOS property setters, not
            ' SetConfigValue.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignFooterText = _OriginalEPOSReceiptCenterAlignFooter))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignHeaderText = _OriginalEPOSReceiptCenterAlignHeader))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterCenterAlignNoteText = _OriginalEPOSReceiptCenterAlignNotes))

            ' WaitAll blocks until every write has run, even if some fail. Any failure surfaces as
            ' one AggregateException, so ex.Message below is that wrapper's message rather than
            ' the inner error.
            System.Threading.Tasks.Task.WaitAll(tasks.ToArray())
        Catch ex As Exception
            ' By this point the _Original fields already hold the dialog's values, even if some
            ' writes failed. They can then differ from what is stored.
            MessageBox.Show("Could not save changes to point of sale receipt options." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, _
                      "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This method follows the same two-phase pattern as CommitEPOSReceipt: it copies every control
    ''' into a field on the UI thread, then writes each setting in parallel and waits for them all.
    ''' </summary>
    Private Sub CommitEPOSData()
        Try
            ' As in CommitEPOSReceipt, controls are read on the UI thread and the tasks use only
            ' the copied fields.
            Me.Invoke(Sub() _OriginalEPOSReceiptEnable = cbEnableReceiptPrinter.Checked)
            ' The combo box text is saved, so choosing the blank first entry saves an empty
            ' printer name.
            Me.Invoke(Sub() _OriginalEPOSReceiptPrinterName = cbReceiptPrinter.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptESCPOS = rbPOSPrintDriverTypeESCPOS.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptMultipleLines = cbReceiptPrintMultipleLines.Checked)
            ' The column width is saved exactly as typed in the text box.
            Me.Invoke(Sub() _OriginalEPOSReceiptColWidth = txtPrinterColumns.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptCurrencyChar = txtTillCurrencySymbol.Text)
            Me.Invoke(Sub() _OriginalEPOSTillOpenString = txtTillOpenString.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptPostPrintCode = txtPOSPostPrintCommand.Text)
            Me.Invoke(Sub() _OriginalEPOSReceiptPrintLogo = cbPOSPrintLogoOnReceipts.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptShowPaymentSummary = cbPOSPrintPaymentSummaryOnReceipts.Checked)
            Me.Invoke(Sub() _OriginalEPOSReceiptShowProductSKU = cbPOSPrintSKUOnReceipts.Checked)


            ' The pole display values are read next, in the same way.
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayEnable = cbEnablePoleDisplay.Checked)
            ' NumericUpDown.Value is a Decimal, so a port of 3 is stored as "3".
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayPort = CStr(nudComPort.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayWelcomeMessage = txtIdlePoleText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleAmountDueText = txtPoleAmountDueText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleChangeText = txtPoleChangeText.Text)
            ' CInt turns the NumericUpDown Decimal into an Integer, so 20D becomes 20.
            Me.Invoke(Sub() _OriginalEPOSPoleCharactersPerLine = CInt(nudPoleCharacters.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleInitCommand = txtPoleInitCommand.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleLineCount = CInt(nudPoleLines.Value))
            Me.Invoke(Sub() _OriginalEPOSPoleTotalText = txtPoleTotalText.Text)
            Me.Invoke(Sub() _OriginalEPOSPoleDisplayCurrencyChar = txtPoleDisplayCurrencySymbol.Text)

            ' The advanced printing flag is captured here.
            Me.Invoke(Sub() _OriginalEPOSAdvancedPrintingEnabled = cbEnableAdvancedPrintOptions.Checked)

            ' The clock flag is captured here.
            Me.Invoke(Sub() _OriginalEPOSShowClock = cbPOSShowClock.Checked)

            ' The stock level flag is the last control read before the writes begin.
            Me.Invoke(Sub() _OriginalEPOSShowStockLevels = cbPOSShowStockLevels.Checked)

            Dim tasks As New List(Of Task)
            ' Booleans are stored in their string form, "True" or "False".
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_PRESENT", CStr(_OriginalEPOSReceiptEnable), True)))
            ' The printer name goes straight from the combo box text into config.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_NAME", _OriginalEPOSReceiptPrinterName, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_DRIVER_TYPE_ESCPOS", CStr(_OriginalEPOSReceiptESCPOS), True)))
            ' This call passes the Boolean itself, without CStr and without the third argument
            ' that most of its neighbours pass.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINT_INDIVIDUAL_LINE_ITEMS", _OriginalEPOSReceiptMultipleLines)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_COL_WIDTH", _OriginalEPOSReceiptColWidth, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_CURRENCY_CHAR", _OriginalEPOSReceiptCurrencyChar, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_TILL_OPEN_STRING", _OriginalEPOSTillOpenString, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_RECEIPT_PRINTER_POST_PRINT_CODE", _OriginalEPOSReceiptPostPrintCode, True)))
            ' The three receipt content flags are written through EPOS properties, not keyed
            ' SetConfigValue calls.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrintLogo = _OriginalEPOSReceiptPrintLogo))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterShowPaymentSummary = _OriginalEPOSReceiptShowPaymentSummary))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ReceiptPrinterShowProductSku = _OriginalEPOSReceiptShowProductSKU))


            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_PRESENT", CStr(_OriginalEPOSPoleDisplayEnable), True)))
            ' The port was already converted to a string during the capture step above.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_COM_PORT", _OriginalEPOSPoleDisplayPort, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_WELCOME_MESSAGE", _OriginalEPOSPoleDisplayWelcomeMessage)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleAmountDueText = _OriginalEPOSPoleAmountDueText))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleChangeText = _OriginalEPOSPoleChangeText))
            ' The integer pole values are converted back to strings for SetConfigValue.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_CHARACTERS_PER_LINE", CStr(_OriginalEPOSPoleCharactersPerLine), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_INIT_COMMAND", _OriginalEPOSPoleInitCommand, True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_LINE_COUNT", CStr(_OriginalEPOSPoleLineCount), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.PoleTotalText = _OriginalEPOSPoleTotalText))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_POLE_CURRENCY_CHAR", _OriginalEPOSPoleDisplayCurrencyChar, True)))

            ' The advanced printing flag is saved as "True" or "False" through CStr.
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.SetConfigValue("EPOS_PRINT_ENABLE_ADVANCED", CStr(_OriginalEPOSAdvancedPrintingEnabled), True)))
            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ShowClock = _OriginalEPOSShowClock))

            tasks.Add(System.Threading.Tasks.Task.Run(Sub() IXTETOR.Config.EPOS.ShowStockLevels = _OriginalEPOSShowStockLevels))

            ' As in CommitEPOSReceipt, this blocks until every write ends. Any failures arrive
            ' together as one AggregateException.
            System.Threading.Tasks.Task.WaitAll(tasks.ToArray())
        Catch ex As Exception
            MessageBox.Show("Could not save changes to point of sale options." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, _
                        "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' This method saves only the rows the user changed. It blocks until the save finishes and
    ''' reports any failure in a message box.
    ''' </summary>
    Private Sub CommitPaymentTermsData()
        Try
            ' When nothing has changed, no save is attempted and AcceptChanges is not called.
            If HasPaymentTermsDatachanged() Then
                ' GetChanges returns only added, modified and deleted rows, so the save sees just
                ' what the user changed.
                Dim newPaymentTermsData As DataTable = dtPaymentTerms.GetChanges()
                ' Wait rethrows a failed save wrapped in an AggregateException, which the Catch
                ' below handles.
                System.Threading.Tasks.Task.Run(Sub() IXTETOR.Payments.Terms.Update(newPaymentTermsData, Nothing)).Wait()
                ' This runs only after the save returned. If the save throws, the changes stay
                ' pending in dtPaymentTerms and are sent again on the next commit.
                dtPaymentTerms.AcceptChanges()
            End If
        Catch ex As Exception
            ' The message names only one cause and leaves out ex.Message, whatever the actual
            ' failure was.
            MessageBox.Show("Could not save changes to payment term options." & ControlChars.CrLf & ControlChars.CrLf & _
                        "Please make sure no orders or customers are using the term you wish to delete.", _
                        "Save Error", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

End Class
