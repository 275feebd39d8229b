' Lets the user pick customers with outstanding balances and send each one's statement paperwork
' to the document store, to email, or to a printer in one run. Load fills the paperwork drop-down,
' then starts a BackgroundWorker that fetches the customer list; its completion handler builds the
' grid columns, totals the balances and places the header controls. Row checkboxes, and header
' checkboxes that set a whole column, choose the targets. btnOK_Click then runs HandleDms,
' HandleEmails and HandlePrinting in that order, and each adds per-customer failures to the shared
' _errorList text. The form closes only when that text stays empty.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports Pelviria.Classes
Imports IXTETOR
Imports IXTETOR.Paperwork
Imports IXTETOR.Paperwork.Menus

Namespace Accounts
''' <summary>
''' Window for bulk customer statements. Column layout and header checkbox placement are recomputed
''' on load, show, resize, scroll, column width changes and DPI changes, because the header
''' checkboxes are separate controls laid over the grid.
''' </summary>
Public Class BulkStatementsForm
  Inherits DpiAwareForm

  ''' <summary>
  ''' Set in the Shown handler. DpiChanged events raised before this is True are ignored, so only
  ''' changes after the first show rescale the grid.
  ''' </summary>
  Private _formShown As Boolean = False

  ''' <summary>
  ''' Item type for tscbPaperwork. It wraps one paperwork menu row so btnOK_Click and the selection
  ''' handler can get the row back from SelectedItem.
  ''' </summary>
  Private Class PaperworkDropDownList
    Public mnu As DataRow = Nothing
    Public Sub New(dr As DataRow)
      mnu = dr
    End Sub
    ''' <summary>
    ''' The combo box shows this text. A ReportsPrintMenu instance exists here only as the
    ''' expression PropName reads to find the ReportDescription column key.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim printMenu As New ReportsPrintMenu
      Return CStr(mnu(PropName(Function() printMenu.ReportDescription)))
    End Function
  End Class

  Private ReadOnly _emailRegEx As New Regex("^([\w\-\.]+)@((\[([0-9]{1,3}\.){3}[0-9]{1,3}\])|(([\w\-]+\.)+)([a-zA-Z]{2,25}))$")

  ''' <summary>
  ''' Tooltip text for the email column cells while email integration is off. InitialiseCheckBoxes
  ''' also greys that column out.
  ''' </summary>
  Private ReadOnly _enableEmailMessage As String = "Enable the following option to allow you to send statements via email: " & vbCrLf & "'Tools > Options > General > Document Management > Enable Microsoft Outlook integration'"
  Private ReadOnly _enableDmsMessage As String = "Enable the following option to allow you to export statements to PDF format:" & vbCrLf & "'Tools > Options > General > Document Management > Enable Document Management'"
  Private ReadOnly _errorEmailAddress As String = "Invalid Email Address, please edit the customer record and enter valid email address."

  ''' <summary>
  ''' Holds the document browser for the customer being processed. HandleDms and HandleEmails create
  ''' a new one for each ticked row and pass it to the report form.
  ''' </summary>
  Private WithEvents _documentForm As frmDocumentBrowser = Nothing


  ''' <summary>
  ''' This contains the printer to use for the bulk run
  ''' </summary>
  ''' <remarks></remarks>
  Private _invoicePrinter As String = String.Empty

  ''' <summary>
  ''' This contains all errors that have happened during the bulk invoice run
  ''' </summary>
  ''' <remarks></remarks>
  Private _errorList As String = String.Empty

  ''' <summary>
  ''' Used only as the expression passed to PropName when reading ReportId, PrintQty and
  ''' ReportDescription from paperwork rows.
  ''' </summary>
  Private ReadOnly _reportPrintMenu As New ReportsPrintMenu


  ''' <summary>
  ''' The main datasource
  ''' </summary>
  ''' <remarks> </remarks>
  Private _bulkStatements As New List(Of IXTETOR.Customers.BulkStatements.ListView)

  ''' <summary>
  ''' Column widths used to centre the header checkboxes over their columns. They start at the
  ''' unscaled widths InitColumns gives these columns, and Load multiplies them by gScreenScaling.
  ''' </summary>
  Private _sendEmailColumnWidth As Integer = 99
  Private _sendDmsColumnWidth As Integer = 90
  Private _sendPrinterColumnWidth As Integer = 90
    ''' <summary>
    ''' While True, DataBindingComplete skips InitialiseCheckBoxes. InitColumns sets it around
    ''' assigning the DataSource, before its own columns exist.
    ''' </summary>
    Private _initDataBind As Boolean = False
  ''' <summary>
  ''' Collects customer numbers (not order numbers) whose DMS, email or print step threw. It is
  ''' created on first use, so it stays Nothing until a failure occurs.
  ''' </summary>
  Private _errorListOrderNos As List(Of Integer) = Nothing
  ''' <summary>
  ''' Re-entrancy guards. Code that resets a header checkbox sets the flag first, so the matching
  ''' CheckedChanged handler returns without pushing values into every row or showing its dialog
  ''' again.
  ''' </summary>
  Private _initSendEmail As Boolean = False
  Private _initPrintDms As Boolean = False

  ''' <summary>
  ''' The saved window location is passed to ForceInitialDpiChange before InitializeComponent builds
  ''' the controls.
  ''' </summary>
  Public Sub New()
    ForceInitialDpiChange(My.Settings.frmBulkStatementsWindowLocation)
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Load only starts the data fetch. The grid columns do not exist yet, so the
  ''' PositionColumnDependents call here returns early, and the real layout happens in
  ''' bw_RunWorkerCompleted and Shown.
  ''' </summary>
  Private Sub frmBulkStatements_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      Cursor = Cursors.WaitCursor
      RestoreWindowPosition()
      ' Centres the wait panel over the grid. For example, a grid 600 high with a panel 100 high
      ' gives Top = 250.
      pnWaitForData.Top = (dgvBulkStatements.Height / 2) - (pnWaitForData.Height / 2)
      pnWaitForData.Left = (dgvBulkStatements.Width / 2) - (pnWaitForData.Width / 2)

      ' Scaling must happen before any PositionColumnDependents call, because that method centres
      ' the header checkboxes using these widths.
      _sendEmailColumnWidth *= gScreenScaling
      _sendDmsColumnWidth *= gScreenScaling
      _sendPrinterColumnWidth *= gScreenScaling

      ' Filling the drop-down also selects the first statement report, which raises
      ' SelectedIndexChanged and stores it as the default paperwork.
      PopulatePaperwork()
      BindDataGrid()
      tscbPaperwork.Width *= gScreenScaling

      PositionToolstripCheckboxesDpiIndependent()
      PositionColumnDependents()
    Catch ex As Exception
      MessageBox.Show("Could not load statements: " & ex.Message, "Error Loading Statements", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Close()
    Finally
      Cursor = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' After Shown the grid has its final size, so layout is repeated here. The flag also enables DPI
  ''' rescaling from this point on.
  ''' </summary>
  Private Sub frmBulkStatements_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    PositionColumnDependents()
    _formShown = True
  End Sub

  ''' <summary>
  ''' Window size, location and state are restored only after the Closed handler has saved them at
  ''' least once.
  ''' </summary>
  Private Sub RestoreWindowPosition()
    If My.Settings.frmBulkStatementsWindowSettingsSavedForFirstTime Then
      Dim windowSizer As New Pelviria.WPF.Framework.Views.WinFormsWindowSizer
      windowSizer.Restore(Me, My.Settings.frmBulkStatementsWindowSize, My.Settings.frmBulkStatementsWindowLocation, My.Settings.frmBulkStatementsWindowState)
    End If
  End Sub

  ''' <summary>
  ''' Populate the "All Customer Statements" variable from the db
  ''' </summary>
  ''' <remarks> </remarks>
  Private Sub PopulateBulkStatements()
    '-- Add all the all customer statements to the bulk statements list
    _bulkStatements = Nothing
    ' Runs on the BackgroundWorker thread, so it only assigns the field. Grid binding waits for
    ' the completion handler on the UI thread.
    _bulkStatements = IXTETOR.Customers.BulkStatements.List()
  End Sub

  ''' <summary>
  ''' Declared WithEvents, so the "Handles DataThread.DoWork" clause follows whichever worker is
  ''' currently assigned. RunWorkerCompleted is wired by hand in BindDataGrid. ThreadList keeps
  ''' every worker still running so a new load can cancel older ones.
  ''' </summary>
  Protected WithEvents DataThread As BackgroundWorker = Nothing
  Protected ThreadList As New ArrayList

  ''' <summary>
  ''' Starts an asynchronous load. Any earlier workers only get a cancellation request, and their
  ''' completion handlers discard the result because e.Cancelled is set.
  ''' </summary>
  Private Sub BindDataGrid()
    Try
      Cursor = System.Windows.Forms.Cursors.WaitCursor
      For Each thread As BackgroundWorker In ThreadList
        thread.CancelAsync()
      Next
      ' A new worker is created for each load and tracked in ThreadList. bw_RunWorkerCompleted
      ' removes it again when it finishes.
      DataThread = New BackgroundWorker : ThreadList.Add(DataThread)
      DataThread.WorkerSupportsCancellation = True
      AddHandler DataThread.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
      ' The worker passes itself as the argument so BackgroundProcess can read its own
      ' CancellationPending.
      DataThread.RunWorkerAsync(DataThread)
      pnWaitForData.Visible = True
    Catch ex As Exception
      MessageBox.Show("Could not load bulk statements thread." & vbCrLf & vbCrLf & ex.ToString())
    Finally
      Cursor = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' Sums the displayed TotalDue cells, which are bound to OutstandingBalance. With no rows the
  ''' label shows 0.00.
  ''' </summary>
  Private Sub CalculateTotals()
    Dim total As Decimal = 0
    For Each row As DataGridViewRow In dgvBulkStatements.Rows
      total += row.Cells("TotalDue").Value
    Next
    ' Negative totals appear in brackets. For example, -1234.5 is shown as "(1,234.50)".
    lblTotalDue.Text = total.ToString("#,##0.00;(#,##0.00)")
  End Sub

  ''' <summary>
  ''' Initialise the email and dms checkboxes - logic here is complicated... good luck
  ''' </summary>
  ''' <remarks> </remarks>
  Private Sub InitialiseCheckBoxes()
    ' These texts stay empty when the matching feature is enabled, so the per-row loop below also
    ' clears any old tooltips.
    Dim enableEmailTooltip As String = String.Empty
    Dim enableDmsTooltip As String = String.Empty
    Dim emailAddressTooltip As String = String.Empty

    ' A disabled feature greys out its whole column and gives it a tooltip. The cells can still be
    ' clicked, but CellClick refuses to tick them.
    If Not Config.DocumentManagementOutlookEnabled Then
      enableEmailTooltip = _enableEmailMessage
      dgvBulkStatements.Columns("SendEmail").DefaultCellStyle.BackColor = Color.LightGray
      dgvBulkStatements.Columns("SendEmail").ToolTipText = enableEmailTooltip
    End If

    If Not Config.DocumentManagementEnabled Then
      enableDmsTooltip = _enableDmsMessage
      dgvBulkStatements.Columns("PrintDMS").DefaultCellStyle.BackColor = Color.LightGray
      dgvBulkStatements.Columns("PrintDMS").ToolTipText = enableDmsTooltip
    End If

    ' Per row, an address that is present but fails the regex is shown in tomato with an error
    ' tooltip. DBNull or Nothing addresses are left unmarked.
    For Each row As DataGridViewRow In dgvBulkStatements.Rows
      emailAddressTooltip = String.Empty
      If row.Cells("EmailAddress").Value IsNot DBNull.Value AndAlso row.Cells("EmailAddress").Value IsNot Nothing AndAlso Not _emailRegEx.IsMatch(CType(row.Cells("EmailAddress").Value, String)) Then
        emailAddressTooltip = _errorEmailAddress
        row.Cells("EmailAddress").Style.ForeColor = Color.Tomato
      End If
      row.Cells("EmailAddress").ToolTipText = emailAddressTooltip
      row.Cells("SendEmail").ToolTipText = enableEmailTooltip
      row.Cells("PrintDMS").ToolTipText = enableDmsTooltip
    Next
  End Sub

  ''' <summary>
  ''' Columns are looked up by header text, so renaming a header in InitColumns breaks placement
  ''' here. A header that is not found returns 0, which places the dependent control over the first
  ''' column.
  ''' </summary>
  Private Function GetColumnIndexByHeaderText(headerText As String) As Integer
    For Each column As DataGridViewColumn In dgvBulkStatements.Columns
      If column.HeaderText = headerText Then Return column.Index
    Next
    Return 0
  End Function

#Region "Data grid functions"

  ''' <summary>
  ''' Any width change shifts later columns, so the overlaid header checkboxes and total label are
  ''' placed again.
  ''' </summary>
  Private Sub dgvBulkInvoicing_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvBulkStatements.ColumnWidthChanged
    PositionColumnDependents()
  End Sub

  Private Sub dgvBulkInvoicing_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvBulkStatements.DataBindingComplete
    Try
            ' Ignores the binding raised while InitColumns assigns the DataSource. InitColumns
            ' calls InitialiseCheckBoxes itself once its columns are built.
            If _initDataBind = True Then Return
            InitialiseCheckBoxes()
    Catch ex As Exception
      MessageBox.Show("dgvBulkStatements_DataBindingComplete() - " & ex.Message)
    End Try
  End Sub

  Private Sub dgvBulkInvoicing_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBulkStatements.CellClick
    ''--- a click of the send email column
    If e.RowIndex >= 0 Then
      ' Only checkbox cells toggle. Clicks on the header row (RowIndex -1) and on text cells are
      ' ignored.
      If TypeOf (dgvBulkStatements.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is DataGridViewCheckBoxCell Then
        Dim allowCheck As Boolean = True

        '-- E-MAIL COLUMN
        Select Case dgvBulkStatements.Columns(e.ColumnIndex).HeaderText
          ' A tick in the email column needs integration enabled and an address that is present,
          ' non-empty and matches _emailRegEx. Each failure shows its own dialog.
          Case "Send as Email"
            '-- email is required for the customer's shipto address
            If Not Config.DocumentManagementOutlookEnabled Then
              PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "https://www.pelviria.example/Help/options_general_document_management_system")
              allowCheck = False
            Else
              '-- check the email address is ok
              Dim boolNoEmailAddress As Boolean = False
              Dim boolEmptyEmailAddress As Boolean = False
              ' A DBNull address is checked before the string cast, because CType on DBNull to
              ' String would throw.
              If dgvBulkStatements.Rows(e.RowIndex).Cells("EmailAddress").Value Is DBNull.Value Then
                boolNoEmailAddress = True
              ElseIf String.IsNullOrEmpty(CType(dgvBulkStatements.Rows(e.RowIndex).Cells("EmailAddress").Value, String)) Then
                boolEmptyEmailAddress = True
              End If
              If boolNoEmailAddress Or boolEmptyEmailAddress Then
                PelviriaDlg.Show("Customer has no email address", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Customer has no email address", False, False, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")
                allowCheck = False
              ElseIf Not _emailRegEx.IsMatch(CType(dgvBulkStatements.Rows(e.RowIndex).Cells("EmailAddress").Value, String)) Then
                allowCheck = False
                PelviriaDlg.Show(_errorEmailAddress, "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Invalid Email Address", False, False, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")
              End If
            End If

            '-- d.m.s. column -- test if we have dms or not. checkbox is removed if no dms
          Case "Print to DMS"
            ' Refused silently, because the greyed column and its tooltip already explain why.
            If Not Config.DocumentManagementEnabled Then allowCheck = False
        End Select

        ' The value is flipped here by hand, so every rule above decides whether a click takes
        ' effect. The printer column has no rule and always toggles.
        If allowCheck Then dgvBulkStatements.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not dgvBulkStatements.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

      End If
    End If
  End Sub

#End Region

#Region "Button click events"

  ''' <summary>
  ''' The list is created on first use. Callers may pass -1 when a failure happened before the
  ''' customer number was read.
  ''' </summary>
  Private Sub AddOrderNoToErrorList(orderNo As Integer)
    If _errorListOrderNos Is Nothing Then
      _errorListOrderNos = New List(Of Integer)
    End If
    _errorListOrderNos.Add(orderNo)
  End Sub


  ''' <summary>
  ''' Handle dms button click
  ''' </summary>
  ''' <param name="report"> The report which will be processed</param>
  ''' <remarks> </remarks>
  Private Sub HandleDms(report As DataRow)
    ' Failures for a single customer are caught inside the loop, so one bad row does not stop the
    ' rest. Only errors outside the loop reach the outer message box.
    Try
      '-- No dms configured
      If Not Config.DocumentManagementEnabled Then Return

      ' Reset to -1 after each failure, so a later error that occurs before the number is read is
      ' reported as -1 instead of the previous customer.
      Dim _customerNo As Integer = -1
      For Each row As DataGridViewRow In dgvBulkStatements.Rows
        Try
          ' Rows need a ticked PrintDMS cell and a numeric CustomerNo. Anything else is skipped
          ' without an error.
          If CBool(row.Cells("PrintDMS").Value) AndAlso IsNumeric(row.Cells("CustomerNo").Value) Then
            _customerNo = CInt(row.Cells("CustomerNo").Value)

            ' A document browser set to customer mode for this customer goes to the report form,
            ' which saves the PDF through it.
            _documentForm = New frmDocumentBrowser
            _documentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
            _documentForm.CustomerNo = _customerNo

            Dim customerActionList As New List(Of Integer)
            customerActionList.Add(IXTETOR.Customers.ActiveId(_customerNo))

            ' The report form receives the customer's ActiveId, plus the ReportId and PrintQty
            ' read by literal column name from the selected paperwork row. The report type is
            ' fixed to Customer.
            Dim result As New frmPelviriaReportForm(customerActionList, CInt(report("ReportId")), Nothing, CInt(report("PrintQty")), False, False, Nothing, _documentForm) With {.ReportType = IXTETOR.Paperwork.ReportTypes.Customer}
            result.SaveReportToPDFForBulkInvoicer()

          End If
        Catch ex As Exception
          ' Failures are recorded rather than shown at once. btnOK_Click shows the whole collected
          ' text in one dialog after all three steps.
          AddOrderNoToErrorList(_customerNo)
          _errorList &= "Save to DMS Error: " & _customerNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
          _customerNo = -1
        End Try
      Next
    Catch ex As Exception
      MessageBox.Show("Could not save to DMS: " & ex.Message, "Error Saving to DMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Handles the email button click
  ''' </summary>
  ''' <param name="report"> The report which will be processed</param>
  ''' <remarks> </remarks>
  Private Sub HandleEmails(report As DataRow)
    ' Has the same row loop and error handling as HandleDms, but works from the SendEmail column
    ' and takes the report type from the paperwork's own report record.
    Try
      '-- No outlook integration enabled
      If Not Config.DocumentManagementOutlookEnabled Then Return

      Dim _customerNo As Integer = -1
      For Each row As DataGridViewRow In dgvBulkStatements.Rows
        Try
          If CBool(row.Cells("SendEmail").Value) AndAlso IsNumeric(row.Cells("CustomerNo").Value) Then
            _customerNo = CInt(row.Cells("CustomerNo").Value)

            _documentForm = New frmDocumentBrowser
            _documentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
            _documentForm.CustomerNo = _customerNo

            Dim customerActionList As New List(Of Integer)
            customerActionList.Add(IXTETOR.Customers.ActiveId(_customerNo))

            ' The report type comes from the selected ReportId each time rather than being fixed
            ' to Customer as in HandleDms.
            Dim _reportTypeId As Integer = Paperwork.Report(CInt(report("ReportId"))).ReportTypeId
            Dim result As New frmPelviriaReportForm(customerActionList, CInt(report("ReportId")), Nothing, CInt(report("PrintQty")), False, False, Nothing, _documentForm) With {.ReportType = _reportTypeId}
            ' The customer number goes to the attach call so the email is built for that customer.
            result.AttachReportViaOutlookForBulkInvoicer(_customerNo)

          End If
        Catch ex As Exception
          AddOrderNoToErrorList(_customerNo)
          _errorList &= "Send as Email Error: " & _customerNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
          _customerNo = -1
        End Try
      Next
    Catch ex As Exception
      MessageBox.Show("Could not compose email: " & ex.Message, "Error Composing Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Handles the printing, if a printer has been selected
  ''' </summary>
  ''' <param name="report"> THe report which will be processed </param>
  ''' <remarks> </remarks>
  Private Sub HandlePrinting(report As DataRow)
    ' Printing depends on _invoicePrinter, which btnOK_Click fills before calling here. If it is
    ' still empty, for example because the picker returned no printer, no row is printed and no
    ' error is recorded.
    Try
      ' Rows are processed one after another. Each ticked row opens its own report form, with the
      ' chosen printer name passed in.
      If Not String.IsNullOrEmpty(_invoicePrinter) Then
        Dim _customerNo As Integer = -1
        For Each row As DataGridViewRow In dgvBulkStatements.Rows
          Try
            If CBool(row.Cells("PrintPrinter").Value) AndAlso IsNumeric(row.Cells("CustomerNo").Value) Then
              _customerNo = CInt(row.Cells("CustomerNo").Value)
              ' Columns here are read through PropName, unlike the literal "ReportId" and
              ' "PrintQty" in HandleDms and HandleEmails.
              Dim _reportTypeId As Integer = Paperwork.Report(CInt(report(PropName(Function() _reportPrintMenu.ReportId))), Nothing).ReportTypeId

              Dim customerActionList As New List(Of Integer)
              customerActionList.Add(IXTETOR.Customers.ActiveId(_customerNo))
              Dim result As New frmPelviriaReportForm(customerActionList, CInt(report(PropName(Function() _reportPrintMenu.ReportId))), Nothing, CInt(report(PropName(Function() _reportPrintMenu.PrintQty))), False, False, _invoicePrinter, Nothing) With {.ReportType = _reportTypeId}
              ' Show, not ShowDialog, so the loop opens a form for each ticked row without waiting
              ' for any of them.
              result.Show()

            End If
          Catch ex As Exception
            AddOrderNoToErrorList(_customerNo)
            _errorList &= "Print to Printer Error: " & _customerNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
            _customerNo = -1
          End Try
        Next
      End If

    Catch ex As Exception
      MessageBox.Show("Could not print document: " & ex.Message, "Error Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Process the checkboxes
  ''' </summary>
  ''' <param name="sender"> </param>
  ''' <param name="e"> </param>
  ''' <remarks> </remarks>
  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    ' Order matters here: validate paperwork, validate rows, count selections, resolve the
    ' printer, run DMS, email and print, show the errors, then clear the header ticks. The form
    ' closes only if no step added to _errorList.
    Try
      '-- first get the paperwork selected, display error if none selected
      If tscbPaperwork.SelectedItem Is Nothing Then
        PelviriaDlg.Show("Please select which paperwork you'd like to handle in bulk.", "Select Paperwork", MessageBoxButtons.OK, MessageBoxIcon.Information, "Please select which paperwork you'd like to handle in bulk.", False, False, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")
        Return
      End If

      ' An empty grid means the background load returned no customers, or has not finished yet.
      If dgvBulkStatements.Rows.Count = 0 Then
        PelviriaDlg.Show("There are no customers with an outstanding balance.", "Nothing To Do", MessageBoxButtons.OK, MessageBoxIcon.Information, "There are no customers with an outstanding balance", False, False, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")
        Return
      End If

      '-- Get the paperwork
      Dim paperwork As DataRow = (CType(tscbPaperwork.SelectedItem, PaperworkDropDownList)).mnu

      Cursor = Cursors.WaitCursor


      '-- FIND OUT IF WE HAVE ANY JOBS TO PROCESS
      Dim emailLines As Integer = 0     '-- email
      Dim dmsLines As Integer = 0       '-- save to dms
      Dim printerLines As Integer = 0   '-- print to a printer

      ' The counts only decide which steps run. Each Handle method scans the rows again itself.
      For Each row As DataGridViewRow In dgvBulkStatements.Rows
        If CBool(row.Cells("PrintDMS").Value) = True Then dmsLines += 1
        If CBool(row.Cells("SendEmail").Value) Then emailLines += 1
        If CBool(row.Cells("PrintPrinter").Value) = True Then printerLines += 1
      Next
      ' At least one tick in any column is needed. For example, 0 DMS, 2 email and 0 printer ticks
      ' is enough to go on.
      If dmsLines + emailLines + printerLines = 0 Then
        PelviriaDlg.Show("You have not selected any customers to process." & vbCrLf & vbCrLf & "Please make a selection before proceeding.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "You have not selected any customers to process.", False, False, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")
        Return
      End If


      '-- SELECT WHICH PRINTER WE ARE SENDING BULK INVOICES TO IF APPLICABLE
      If printerLines > 0 Then

        ' This local shadows the field. A printer already set up for the report is used directly;
        ' an empty name opens the picker dialog, and the field is set from whichever source
        ' applies.
        Dim _invoicePrinter As String = ReportMenuHandler.GetPrinterName(CInt(paperwork(PropName(Function() _reportPrintMenu.ReportId))))

        If _invoicePrinter = String.Empty Then
          ' The picker is modal and disposed right after its InvoicePrinter value is read.
          Dim bulkInvoicingSelectPrinters As New frmBulkInvoicingSelectPrinters
          bulkInvoicingSelectPrinters.ShowDialog()
          Me._invoicePrinter = bulkInvoicingSelectPrinters.InvoicePrinter
          bulkInvoicingSelectPrinters.Dispose()
        Else
          Me._invoicePrinter = _invoicePrinter
        End If

      End If


      '-- SAVING TO DOCUMENT MANAGEMENT SYSTEM
      If dmsLines > 0 Then HandleDms(paperwork)

      '-- EMAILING, IF SOMETHING IN THE EMAIL LIST ADD EACH EMAIL TO OUTLOOK
      If emailLines > 0 Then HandleEmails(paperwork)

      '-- PRINTING - GET THE PRINTER
      If printerLines > 0 Then HandlePrinting(paperwork)

      ' Shows every collected DMS, email and print failure together.
      If Not String.IsNullOrEmpty(_errorList) Then PelviriaDlg.Show(_errorList, "Error Preparing Bulk Statements", MessageBoxButtons.OK, MessageBoxIcon.Error, String.Empty, False, True, String.Empty, "https://www.pelviria.example/Help/finance_bulk_invoicing")

      ' Clearing each header checkbox runs its CheckedChanged handler, which writes False into the
      ' matching row cells.
      cbPrintDMS.Checked = False
      _initPrintDms = True
      cbSendEmail.Checked = False
      _initPrintDms = False
      cbPrintPrinting.Checked = False

      ' Errors keep the form open with the user's remaining selections so the failed customers can
      ' be retried. The text is cleared so the next run starts empty.
      If String.IsNullOrEmpty(_errorList) Then
        DialogResult = DialogResult.OK
        Close()
      Else
        _errorList = String.Empty
      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Bulk Statements Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      DialogResult = DialogResult.Abort
      Close()
    Finally
      Cursor = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' Closes with DialogResult.Cancel only after the user confirms.
  ''' </summary>
  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

    If MessageBox.Show("Are you sure you wish to exit?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
      Me.DialogResult = DialogResult.Cancel
      Me.Close()
    End If
  End Sub

#End Region

#Region "toolstrip checkbox events"

  ''' <summary>
  ''' Sets SendEmail to the header's state on every row whose address passes the regex. Rows without
  ''' a valid address are left alone.
  ''' </summary>
  Private Sub cbSendEmail_CheckedChanged(sender As Object, e As EventArgs) Handles cbSendEmail.CheckedChanged
    Try
      ' Set while this handler resets the header itself, so the reset does not run the row loop
      ' again.
      If _initSendEmail = True Then Return

      Dim hasEmailableRow As Boolean = False
      If Config.DocumentManagementOutlookEnabled Then
        For Each row As DataGridViewRow In dgvBulkStatements.Rows

          ' The DBNull test comes first so the string cast only sees real values.
          If row.Cells("EmailAddress").Value IsNot DBNull.Value AndAlso _emailRegEx.IsMatch(CType(row.Cells("EmailAddress").Value, String)) Then
            row.Cells("SendEmail").Value = cbSendEmail.Checked
            hasEmailableRow = True
          End If
        Next
        ' If no row has a valid address, the header tick is undone under the guard flag and the
        ' user is told why.
        If Not hasEmailableRow Then
          PelviriaDlg.Show("None of the customers have an email address specified", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Information, "None of the customers have an email address specified", False, False, Nothing, "https://www.pelviria.example/Help/finance_bulk_invoicing")
          ' The flag is set only around the reset, then cleared so later user clicks work
          ' normally.
          _initSendEmail = True
          cbSendEmail.Checked = False
          _initSendEmail = False
        End If
      Else
        PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "https://www.pelviria.example/Help/options_general_document_management_system")
        _initSendEmail = True
        cbSendEmail.Checked = False
        _initSendEmail = False

      End If

    Catch ex As Exception
      MessageBox.Show("Could not select all statements to be sent by email: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Copies the header state to every row's PrintDMS cell when document management is enabled.
  ''' Otherwise it shows a dialog and resets the header under the guard flag.
  ''' </summary>
  Private Sub cbPrintDMS_CheckedChanged(sender As Object, e As EventArgs) Handles cbPrintDMS.CheckedChanged
    Try
      ' btnOK_Click also sets this flag, around its reset of the email header checkbox.
      If _initPrintDms = True Then Return
      If Config.DocumentManagementEnabled Then
        For Each row As DataGridViewRow In dgvBulkStatements.Rows
          row.Cells("PrintDMS").Value = cbPrintDMS.Checked
        Next
      Else
        PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Document Management' to enable this feature.", "Document Management Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "https://www.pelviria.example/Help/options_general_document_management_system")
        _initPrintDms = True
        cbPrintDMS.Checked = False
        _initPrintDms = False
      End If
    Catch ex As Exception
      MessageBox.Show("Could not select all statements to be printed to the DMS: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Has no feature check and no guard, because the printer column accepts ticks on every row.
  ''' </summary>
  Private Sub cbPrintPrinting_CheckedChanged(sender As Object, e As EventArgs) Handles cbPrintPrinting.CheckedChanged
    Try
      For Each row As DataGridViewRow In dgvBulkStatements.Rows
        row.Cells("PrintPrinter").Value = cbPrintPrinting.Checked
      Next
    Catch ex As Exception
      MessageBox.Show("Could not select all statements to be printed to a printer: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Removes the Email folder under the TEMP directory, contents included. Any failure is ignored
  ''' so closing is never blocked.
  ''' </summary>
  Private Sub frmBulkInvoicing_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Try
      ' The path is built the same way here and in Delete. If TEMP is unset, the check looks for a
      ' path relative to the working directory.
      If Directory.Exists(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\Email") Then
        Directory.Delete(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\Email", True)
      End If
    Catch
    End Try
  End Sub

#End Region

#Region "Resizing"


  ''' <summary>
  ''' Places the help button relative to the toolstrip separator, scaled for the current screen
  ''' scaling.
  ''' </summary>
  Private Sub PositionToolstripCheckboxesDpiIndependent()
    Dim mtrx As New Pro.WPF.Classes.ToolStripMetrics
    ' The button sits 12 px right of the separator at 100% scaling, or 18 px at 150%.
    PelviriaHelpButton1.Left = mtrx.GetItemPositionRight(ToolStrip1, NameOf(HelpButtonSeparator)) + (12 * gScreenScaling)
    ' At scaling 1.0 nothing changes. At 1.5 the expression is -2.5, so the button moves down by
    ' about 2 to 3 px.
    PelviriaHelpButton1.Top -= (1 - gScreenScaling) * 5
  End Sub

  ''' <summary>
  ''' Position all the column dependents, for instance the order no label and checkbox header
  ''' </summary>
  ''' <remarks> </remarks>
  Private Sub PositionColumnDependents()
    ' Columns only exist after InitColumns, so calls made before the data arrives do nothing.
    If dgvBulkStatements.Columns.Count = 0 Then Return ' There are no columns defined so just exit

    '-- total due
    lblTotalDue.Location = New Point(dgvBulkStatements.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Total Due"), -1, True).X, lblTotalDue.Location.Y)
    ' Matches the label's width to the Total Due header cell. The X position above uses the same
    ' rectangle.
    lblTotalDue.Width = dgvBulkStatements.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Total Due"), -1, True).Width

    Dim halfCheckBoxWidth As Integer

    '-- email
    Dim emailRect As Rectangle = dgvBulkStatements.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Send as Email"), -1, True)
    ' Header rectangles come from the visible area with overflow cut off, so a column scrolled out
    ' of view gives Left 0, and its checkbox is hidden below.
    Dim emailLeftPos As Integer = emailRect.Left
    halfCheckBoxWidth = cbSendEmail.Width / 2
    ' Centres the checkbox over the column. For example, a column at x=500 and 99 wide with a
    ' checkbox 14 wide gives 500 + 49.5 - 7, about 542.
    cbSendEmail.Left = emailLeftPos + (_sendEmailColumnWidth / 2) - halfCheckBoxWidth
    ' Hidden when Left is 0, which also happens for a column that starts exactly at the grid's
    ' left edge.
    cbSendEmail.Visible = emailLeftPos > 0

    '-- d.m.s.
    Dim dmsRect As Rectangle = dgvBulkStatements.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Print to DMS"), -1, True)
    Dim dmsLeftPos As Integer = dmsRect.Left
    halfCheckBoxWidth = cbPrintDMS.Width / 2
    cbPrintDMS.Left = dmsLeftPos + (_sendDmsColumnWidth / 2) - halfCheckBoxWidth
    cbPrintDMS.Visible = dmsLeftPos > 0

    '-- printer
    Dim printerRect As Rectangle = dgvBulkStatements.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Print to Printer"), -1, True)
    Dim printerLeftPos As Integer = printerRect.Left
    halfCheckBoxWidth = cbPrintPrinting.Width / 2
    cbPrintPrinting.Left = printerLeftPos + (_sendPrinterColumnWidth / 2) - halfCheckBoxWidth
    cbPrintPrinting.Visible = printerLeftPos > 0

    ' The "select all" label sits 10 px left of the email header checkbox and is shown or hidden
    ' with it.
    lblSelectAll.Left = cbSendEmail.Left - lblSelectAll.Width - 10
    lblSelectAll.Visible = emailLeftPos > 0
  End Sub

#End Region

  ''' <summary>
  ''' Resizing keeps the wait panel centred on the grid and places the header controls again.
  ''' </summary>
  Private Sub frmBulkInvoicing_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    pnWaitForData.Top = (dgvBulkStatements.Height / 2) - (pnWaitForData.Height / 2)
    pnWaitForData.Left = (dgvBulkStatements.Width / 2) - (pnWaitForData.Width / 2)
    PositionColumnDependents()
  End Sub

#Region "Data Threading"

  ''' <summary>
  ''' Hides the wait panel at once and requests cancellation. The worker only checks that request
  ''' after the list call returns, so the load still finishes and its result is thrown away.
  ''' </summary>
  Private Sub AbortThread()
    pnWaitForData.Visible = False
    ' The null check covers a click before any load has started.
    If DataThread IsNot Nothing Then DataThread.CancelAsync()
  End Sub

  ''' <summary>
  ''' Runs on the worker thread. It must not touch controls, and any exception reaches the
  ''' completion handler through e.Error.
  ''' </summary>
  Private Sub BackgroundProcess(sender As Object, e As DoWorkEventArgs) Handles DataThread.DoWork
    Try
      PopulateBulkStatements()
      ' Checked only after the fetch finishes. A cancelled worker marks its result as cancelled so
      ' the completion handler leaves the grid unchanged.
      If CType(e.Argument, BackgroundWorker).CancellationPending Then
        e.Cancel = True
      End If
    Catch ex As Exception
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. Only the result of a worker that was not cancelled is bound, and
  ''' Finally always hides the panel and removes the worker from ThreadList, even after an early
  ''' Return.
  ''' </summary>
  Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)

    Try
      ' A cancelled result comes from a superseded or aborted load, so the grid keeps its current
      ' contents.
      If e.Cancelled = True Then Return
      If e.Error IsNot Nothing Then
        MessageBox.Show("Could not load bulk statements data." & vbCrLf & vbCrLf & e.Error.ToString)
        Return
      End If
      ' Columns must be built before the totals, because CalculateTotals reads the TotalDue cells
      ' by name.
      InitColumns()
      CalculateTotals()
      pnWaitForData.Visible = False
      PositionColumnDependents()

    Catch ex As InvalidOperationException
      ' Swallow this expecation. This is thrown if the user closes the form during the 
      ' background processes. The exception is because the thread was running and has tried
      ' to change the UI during closure. Nothing we can do but swallow it.

    Catch ex As Exception
      MessageBox.Show("Could not load bulk statements." & vbCrLf & vbCrLf & ex.ToString)

    Finally
      ' Repeats the hide so the panel goes away on the cancel and error paths too.
      pnWaitForData.Visible = False
      ThreadList.Remove(sender)
      Cursor = Cursors.Default
    End Try
  End Sub

#End Region

  ''' <summary>
  ''' The link on the wait panel lets the user stop waiting for the data.
  ''' </summary>
  Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    AbortThread()
  End Sub

  ''' <summary>
  ''' Saves the chosen report's ReportId as the default bulk paperwork. A non-numeric id is skipped
  ''' without an error.
  ''' </summary>
  Private Sub tscbPaperwork_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbPaperwork.SelectedIndexChanged
    Try
      ' Get the paperwork
      Dim paperwork As DataRow = (CType(tscbPaperwork.SelectedItem, PaperworkDropDownList)).mnu

      ' PopulatePaperwork's automatic selection also passes through here, so opening the form can
      ' change the stored default.
      If IsNumeric(paperwork(PropName(Function() _reportPrintMenu.ReportId))) Then Config.BulkInvoicingDefaultPaperworkId = CInt(paperwork(PropName(Function() _reportPrintMenu.ReportId)))
    Catch ex As Exception
      MessageBox.Show("Failed to set default paperwork." & vbCrLf & vbCrLf & ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Loads the "Customers.Print" menu, keeps only items whose report type description is
  ''' "Customer", and preselects the first one whose description contains "statement" in any case.
  ''' If none matches, nothing is selected and btnOK_Click asks for a choice.
  ''' </summary>
  Private Sub PopulatePaperwork()
    Dim _paperworkList As List(Of Paperwork.Menus.ReportsPrintMenu) = Paperwork.Menus.List("Customers.Print")

    ' Converted to a DataTable so each item can keep its DataRow, which the handlers index by
    ' column name.
    Dim _paperworkTable As DataTable = _paperworkList.ToDataTable()

    '-- Find the reports we want
    For Each row As DataRow In _paperworkTable.Rows
      ' The element expression only gives PropName a property; it is not evaluated against the
      ' list here.
      If row(PropName(Function() _paperworkList(0).ReportTypeDescription)) = "Customer" Then
        tscbPaperwork.Items.Add(New PaperworkDropDownList(row))
      End If
    Next

    ' Exit For keeps the first match. Later items with "statement" in their description are never
    ' selected.
    For indx As Integer = 0 To Me.tscbPaperwork.Items.Count - 1
      If CType(tscbPaperwork.Items(indx), PaperworkDropDownList).mnu(PropName(Function() _reportPrintMenu.ReportDescription)).ToString().ToLower().Contains("statement") Then
        tscbPaperwork.SelectedIndex = indx
        Exit For
      End If
    Next
  End Sub

#Region "Populate Columns For Statements"
  ''' <summary>
  ''' Binds the fetched list, then replaces the columns with a fixed set: four read-only bound text
  ''' columns and three unbound checkbox columns. Names, headers and widths must stay in line with
  ''' the lookups, by name and by header, used elsewhere.
  ''' </summary>
  Private Sub InitColumns()

    ' The guard is set only while the DataSource is assigned. InitialiseCheckBoxes runs at the
    ' end, once the real columns exist.
    _initDataBind = True
    dgvBulkStatements.DataSource = _bulkStatements.ToDataTable()
    _initDataBind = False

    ' Removes any columns created from the source, so only the columns added below are shown.
    ' Binding still works through each column's DataPropertyName.
    dgvBulkStatements.Columns.Clear()

    ' Widths are scaled by gScreenScaling. The last three match the unscaled widths used to centre
    ' the header checkboxes.
    Dim c As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    c.Name = "CustomerNo"
    c.HeaderText = "Customer No"
    c.DataPropertyName = "CustomerNo"
    c.ReadOnly = True
    c.Width = 100 * gScreenScaling
    dgvBulkStatements.Columns.Add(c)

    c = New DataGridViewTextBoxColumn
    c.Name = "CustomerName"
    c.HeaderText = "Customer Name"
    c.DataPropertyName = "CustomerName"
    c.ReadOnly = True
    c.Width = 250 * gScreenScaling
    dgvBulkStatements.Columns.Add(c)

    c = New DataGridViewTextBoxColumn
    c.Name = "TotalDue"
    c.HeaderText = "Total Due"
    ' Named TotalDue but bound to OutstandingBalance. CalculateTotals reads it by the name
    ' TotalDue.
    c.DataPropertyName = "OutstandingBalance"
    c.ReadOnly = True
    c.Width = 80 * gScreenScaling
    Dim i As Integer = dgvBulkStatements.Columns.Add(c)
    With dgvBulkStatements.Columns(i)
      .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
      .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
      ' Uses the same bracket-negative format as the total label.
      .DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
    End With

    c = New DataGridViewTextBoxColumn
    c.Name = "EmailAddress"
    c.HeaderText = "Email Address"
    c.DataPropertyName = "EmailAddress"
    c.ReadOnly = True
    c.Width = 250 * gScreenScaling
    dgvBulkStatements.Columns.Add(c)

    ' Unbound checkbox columns that cannot be resized. Their values exist only in the grid and are
    ' what the Handle methods read.
    Dim ck As New DataGridViewCheckBoxColumn
    ck.Name = "SendEmail"
    ck.HeaderText = "Send as Email"
    ck.Width = 99 * gScreenScaling
    ck.Resizable = DataGridViewTriState.False
    dgvBulkStatements.Columns.Add(ck)

    ck = New DataGridViewCheckBoxColumn
    ck.Name = "PrintDMS"
    ck.HeaderText = "Print to DMS"
    ck.Width = 90 * gScreenScaling
    ck.Resizable = DataGridViewTriState.False
    dgvBulkStatements.Columns.Add(ck)

    ck = New DataGridViewCheckBoxColumn
    ck.Name = "PrintPrinter"
    ck.HeaderText = "Print to Printer"
    ck.Width = 90 * gScreenScaling
    ck.Resizable = DataGridViewTriState.False
    dgvBulkStatements.Columns.Add(ck)

    InitialiseCheckBoxes()
    PositionColumnDependents()

  End Sub

  ''' <summary>
  ''' Horizontal scrolling moves the header cells, so the overlaid controls are placed again.
  ''' </summary>
  Private Sub dgvBulkInvoicing_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvBulkStatements.Scroll
    PositionColumnDependents()
  End Sub

  ''' <summary>
  ''' Saves window location, size and state, and sets the flag that lets RestoreWindowPosition use
  ''' them next time.
  ''' </summary>
  Private Sub BulkStatementsForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    'Since we are using manual "stretching" of columns we need to propery persist them
    My.Settings.frmBulkStatementsWindowLocation = Me.Location
    My.Settings.frmBulkStatementsWindowSize = Me.Size
    My.Settings.frmBulkStatementsWindowSettingsSavedForFirstTime = True
    My.Settings.frmBulkStatementsWindowState = Me.WindowState

  End Sub

  ''' <summary>
  ''' Logs every DPI change, but rescales only after the form has been shown.
  ''' </summary>
  Private Sub BulkStatementsForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
    Pro.WPF.ViewModels.Debugging.Tracer.Log("BulkStatementsForm_DpiChanged()")
    Pro.WPF.ViewModels.Debugging.Tracer.Log($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}")

    ' Before Shown, Load has already scaled the layout with gScreenScaling.
    If _formShown Then
      Pro.WPF.ViewModels.Debugging.Tracer.Log("   _formShown is true - DoDpiScaling()")
      DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
    End If
  End Sub

  ''' <summary>
  ''' Scales column widths and row heights by the ratio of the new to the old DPI, then defers
  ''' repositioning of the header controls.
  ''' </summary>
  Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
    ' For example, moving from 96 to 144 DPI gives 1.5, so a 100-wide column becomes 150.
    Dim scaling As Single = newDpiScaling / oldDpiScaling
    For Each column As DataGridViewColumn In dgvBulkStatements.Columns
      With column
        .Width *= scaling
      End With
    Next

    For Each row As DataGridViewRow In dgvBulkStatements.Rows
      With row
        .Height *= scaling
      End With
    Next

    ' BeginInvoke runs AfterDpiChange after the current message finishes, so the header rectangles
    ' reflect the new column widths.
    BeginInvoke(New Action(AddressOf AfterDpiChange))
  End Sub

  ''' <summary>
  ''' Runs after the deferred DPI change, so the header controls line up with the rescaled columns.
  ''' </summary>
  Protected Overrides Sub AfterDpiChange()
    PositionColumnDependents()
  End Sub

#End Region

End Class
End Namespace
