' Lets the user pick a customer paperwork report and, for each customer row in the grid, choose
' whether to email it, save it to document management or print it. On load the paperwork drop-down
' is filled and a BackgroundWorker fetches the bulk statement list. Its completion handler builds
' the grid columns, binds the data and sums the totals. Check box cells are toggled by clicks or
' by the select-all boxes, each gated by configuration flags and by email address checks. The OK
' button counts the ticks, resolves a printer, then runs the DMS, email and print passes in that
' order, collecting per-customer failures in one shared error string that decides whether the form
' closes.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports IXTETOR.Paperwork

Public Class frmBulkStatements
    ''' <summary>
    ''' Wraps one paperwork menu row so the drop-down shows its report description through ToString.
    ''' The same row is read back by btnOK_Click and tscbPaperwork_SelectedIndexChanged.
    ''' </summary>
    Private Class PaperworkDropDownList
        Public mnu As DataRow = Nothing
        Public Sub New(dr As DataRow)
            mnu = dr
        End Sub
        Public Overrides Function ToString() As String
            ' The instance only lets PropName turn the property expression into a column name.
            ' None of its values are read.
            Dim x As New IXTETOR.Paperwork.Menus.ReportsPrintMenu
            Return mnu(PropName(Function() x.ReportDescription))
        End Function

    End Class

    ''' <summary>
    ''' Accepts a local part of word characters, hyphens, dots and plus signs. After the @ it needs
    ''' either a bracketed four-part dotted number group or dotted word labels ending in at least
    ''' two letters.
    ''' </summary>
    Private ReadOnly _EmailRegEx As New Regex("^([\w\-\.\+]+)@((\[([0-9]{1,3}\.){3}[0-9]{1,3}\])|(([\w\-]+\.)+)([a-zA-Z]{2,}))$")
    ''' <summary>
    ''' These messages become column and cell tooltips when InitialiseCheckBoxes finds the matching
    ''' feature switched off.
    ''' </summary>
    Private _EnableEmailMessage As String = "Enable the following option to allow you to send statements via email: " & vbCrLf & "'Tools > Options > General > Document Management > Enable Microsoft Outlook integration'"
    Private _EnableDMSMessage As String = "Enable the following option to allow you to export statements to PDF format:" & vbCrLf & "'Tools > Options > General > Document Management > Enable Document Management'"
    Private _ErrorEmailAddress As String = "Invalid Email Address, please edit the customer record and enter valid email address."
    ''' <summary>
    ''' Replaced with a new browser for each customer in HandleDMS and HandleEmails, then handed to
    ''' the report form for that customer.
    ''' </summary>
    Private WithEvents _DocumentForm As frmDocumentBrowser = Nothing
    ''' <summary>
    ''' Set by btnOK_Click before HandlePrinting runs. If it is still empty, HandlePrinting skips
    ''' every row.
    ''' </summary>
    Private _InvoicePrinter As String = String.Empty
    ''' <summary>
    ''' Every Handle* pass appends to this string. If it is non-empty after a run, the form stays
    ''' open and the string is cleared.
    ''' </summary>
    Private _ErrorList As String = String.Empty
    Private ReadOnly _ReportPrintMenu As New IXTETOR.Paperwork.Menus.ReportsPrintMenu
    ''' <summary>
    ''' Filled on the worker thread by PopulateBulkInvoicing and read on the UI thread by
    ''' InitColumns once the worker has completed.
    ''' </summary>
    Private _BulkStatements As New List(Of IXTETOR.Customers.BulkStatements.ListView)
    ''' <summary>
    ''' True only while InitColumns assigns the DataSource, so DataBindingComplete skips
    ''' InitialiseCheckBoxes during that assignment.
    ''' </summary>
    Private _InitDataBind As Boolean = False
    Private _ErrorListOrderNos As List(Of Integer) = Nothing
    ''' <summary>
    ''' These flags are raised around programmatic changes to a select-all box so that its
    ''' CheckedChanged handler returns at once instead of re-running.
    ''' </summary>
    Private _InitSendEmail As Boolean = False
    Private _InitPrintDMS As Boolean = False

    Private Sub PopulateBulkInvoicing()
        _BulkStatements = Nothing
        _BulkStatements = IXTETOR.Customers.BulkStatements.List(Nothing)
    End Sub

    Private Sub PopulatePaperwork()

        ' Fetches the print menus registered for customers. They become a DataTable so that each
        ' row can be read by property name.
        Dim mnuList As List(Of IXTETOR.Paperwork.Menus.ReportsPrintMenu) = IXTETOR.Paperwork.Menus.List("Customers.Print", Nothing)

        ' must convert list of menus to datatable
        Dim dandt As DataTable = Globals.ToDataTable(Of IXTETOR.Paperwork.Menus.ReportsPrintMenu)(mnuList)
        For Each dr As DataRow In dandt.Rows
            ' Only menus whose report type description is exactly "Customer" are offered in the
            ' drop-down.
            If dr(PropName(Function() mnuList(0).ReportTypeDescription)) = "Customer" Then
                tscbPaperwork.Items.Add(New PaperworkDropDownList(dr))
            End If
        Next

        ' Set the default selection in the paperwork menu.
        Dim idx As Integer = 0
        For Each i As PaperworkDropDownList In tscbPaperwork.Items
            If i.mnu(PropName(Function() _ReportPrintMenu.ReportDescription)).ToString.ToLower.Contains("statement") Then
                tscbPaperwork.SelectedIndex = idx
                Exit For
            End If
            idx += 1
        Next
    End Sub

    ''' <summary>
    ''' Adds up the TotalDue cell of every row. The format puts negatives in brackets, so -1234.5
    ''' shows as "(1,234.50)" and 0 shows as "0.00".
    ''' </summary>
    Private Sub CalculateTotals()
        Dim TotalDue As Decimal = 0
        For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
            TotalDue += dgvr.Cells("TotalDue").Value
        Next
        lblTotalDue.Text = TotalDue.ToString("#,##0.00;(#,##0.00)")
    End Sub

    ''' <summary>
    ''' Greys out and tooltips the email and DMS columns when their feature is off. It also marks
    ''' badly formed addresses in tomato red. Tooltips are set on each cell as well as on each
    ''' column.
    ''' </summary>
    Private Sub InitialiseCheckBoxes()
        ' Colour columns of disabled functionality
        Dim SendEmailTooltip As String = String.Empty
        Dim PrintDMSTooltip As String = String.Empty
        Dim EmailAddressTooltip As String = String.Empty

        ' Colour the Send Emails column if default emailer isn't installed.
        If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
            SendEmailTooltip = _EnableEmailMessage
            dgvBulkInvoicing.Columns("SendEmail").DefaultCellStyle.BackColor = Color.LightGray
            dgvBulkInvoicing.Columns("SendEmail").ToolTipText = SendEmailTooltip
        End If

        ' Colour the DMS column if DMS isn't enabled.
        If Not IXTETOR.Config.DocumentManagementEnabled Then
            PrintDMSTooltip = _EnableDMSMessage
            dgvBulkInvoicing.Columns("PrintDMS").DefaultCellStyle.BackColor = Color.LightGray
            dgvBulkInvoicing.Columns("PrintDMS").ToolTipText = PrintDMSTooltip
        End If

        ' Colour the email address to Tomato if it's invalid.
        ' Add tooltips to row cells.
        For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
            ' Reset for every row so that one invalid address doesn't leave its tooltip on the
            ' rows after it. Rows whose address is DBNull or Nothing keep an empty tooltip and the
            ' default colour.
            EmailAddressTooltip = String.Empty
            If dgvr.Cells("EmailAddress").Value IsNot DBNull.Value Then
                If dgvr.Cells("EmailAddress").Value IsNot Nothing Then
                    If Not _EmailRegEx.IsMatch(dgvr.Cells("EmailAddress").Value) Then
                        EmailAddressTooltip = _ErrorEmailAddress
                        dgvr.Cells("EmailAddress").Style.ForeColor = Color.Tomato
                    End If
                End If
            End If
            dgvr.Cells("EmailAddress").ToolTipText = EmailAddressTooltip
            dgvr.Cells("SendEmail").ToolTipText = SendEmailTooltip
            dgvr.Cells("PrintDMS").ToolTipText = PrintDMSTooltip
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the first column whose header matches exactly. If none matches it
    ''' returns 0, so dependents fall back to the first column.
    ''' </summary>
    Private Function GetColumnIndexByHeaderText(ByVal HeaderText As String) As Integer
        For Each dgvc As DataGridViewColumn In dgvBulkInvoicing.Columns
            If dgvc.HeaderText = HeaderText Then Return dgvc.Index
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Aligns the select-all panel and the total label with their grid columns. The header cell is
    ''' addressed with row index -1. The early exit covers calls made before InitColumns has built
    ''' any columns, such as from the Shown event.
    ''' </summary>
    Private Sub PositionColumnDependents()
        If dgvBulkInvoicing.Columns.Count = 0 Then Exit Sub

        ' Move the object for "Select All" toggle, accounting for a change in screen resolution.
        pnSelectAll.Location = New Point(CInt(dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Send as Email"), -1, True).X - (30 * gScreenScaling)), lblSelectAll.Location.Y)
        ' Move the object for "Total Due", accounting for a change in screen resolution.
        Dim rect = dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Total Due"), -1, True)
        ' Right-aligns the label with the header's right edge. A header at X 300 with width 80 and
        ' a label width of 60 gives a label X of 320.
        lblTotalDue.Location = New Point(rect.X + rect.Width - lblTotalDue.Width, lblTotalDue.Location.Y)

    End Sub

    ''' <summary>
    ''' Keeps the panel and label lined up whenever the user resizes a column.
    ''' </summary>
    Private Sub dgvBulkInvoicing_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvBulkInvoicing.ColumnWidthChanged
        PositionColumnDependents()
    End Sub

    ''' <summary>
    ''' Skipped while InitColumns is binding. Any failure is shown but not rethrown.
    ''' </summary>
    Private Sub dgvBulkInvoicing_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvBulkInvoicing.DataBindingComplete
        Try
            If _InitDataBind = True Then Exit Sub
            InitialiseCheckBoxes()
        Catch ex As Exception
            MessageBox.Show("dgvBulkStatements_DataBindingComplete() - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles check box cells by hand. Clicks on the header row (index -1) and on non-check-box
    ''' cells are ignored. "Send as Email" needs email integration plus a present, well-formed
    ''' address. "Print to DMS" needs document management. "Print to Printer" matches no case, so it
    ''' always toggles.
    ''' </summary>
    Private Sub dgvBulkInvoicing_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBulkInvoicing.CellClick
        If e.RowIndex >= 0 Then
            If TypeOf dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewCheckBoxCell Then
                Dim doit As Boolean = True
                Select Case dgvBulkInvoicing.Columns(e.ColumnIndex).HeaderText
                    Case "Send as Email"
                        If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
                            PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & _
                            "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                            doit = False
                        Else
                            Dim noEmailAddress As Boolean = False
                            Dim emailAddressEmpty As Boolean = False

                            ' Check the email address is a DBNull value
                            If dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value Is DBNull.Value Then
                                noEmailAddress = True
                                ' Check the email address isn't empty
                            ElseIf String.IsNullOrEmpty(dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value) Then
                                emailAddressEmpty = True
                            End If

                            ' Check both variables
                            If noEmailAddress Or emailAddressEmpty Then
                                PelviriaDlg.Show("Customer has no email address", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Customer has no email address", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                                doit = False
                            Else
                                ' Must have email address specified, so check the format
                                If Not _EmailRegEx.IsMatch(dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value) Then
                                    doit = False
                                    PelviriaDlg.Show(_ErrorEmailAddress, "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Invalid Email Address", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                                End If
                            End If
                        End If
                    Case "Print to DMS"
                        If Not IXTETOR.Config.DocumentManagementEnabled Then
                            doit = False
                        End If
                End Select
                ' Only flips the cell's value when every check for that column passed.
                If doit Then dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the list on first use, then appends the number. Duplicates are kept.
    ''' </summary>
    Private Sub AddOrderNoToErrorList(ByVal OrderNo As Integer)
        If _ErrorListOrderNos Is Nothing Then
            _ErrorListOrderNos = New List(Of Integer)
        End If
        _ErrorListOrderNos.Add(OrderNo)
    End Sub

    ''' <summary>
    ''' For each row ticked for DMS with a numeric CustomerNo, it opens a customer-mode document
    ''' browser and a report form for that customer's active id, then saves the report as a PDF. A
    ''' row failure is logged and the loop carries on. False comes back only when DMS is off or an
    ''' error escapes the loop. btnOK_Click doesn't read the result.
    ''' </summary>
    Private Function HandleDMS(ByVal Report As DataRow) As Boolean
        Try
            If Not IXTETOR.Config.DocumentManagementEnabled Then
                Return False
            End If
            Dim CustomerIds As New List(Of Integer)
            ' Holds the grid's CustomerNo. If a row fails before it is assigned, the error entry
            ' shows -1.
            Dim OrderNo As Integer = -1
            For Each row As DataGridViewRow In dgvBulkInvoicing.Rows
                Try
                    ' An unticked cell can hold Nothing, which late binding reads as False, so
                    ' such rows are skipped.
                    If row.Cells("PrintDMS").Value Then
                        If IsNumeric(row.Cells("CustomerNo").Value) Then
                            OrderNo = row.Cells("CustomerNo").Value
                            _DocumentForm = New frmDocumentBrowser
                            _DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
                            _DocumentForm.CustomerNo = OrderNo

                            CustomerIds = New List(Of Integer)
                            CustomerIds.Add(IXTETOR.Customers.ActiveId(OrderNo, Nothing))

                            ' The report id and print quantity come from the selected paperwork
                            ' row's ReportId and PrintQty columns.
                            Dim r As New frmPelviriaReportForm(CustomerIds, Report("ReportId"), Nothing, Report("PrintQty"), False, False, Nothing, _DocumentForm)
                            r.SaveReportToPDFForBulkInvoicer()
                        End If
                    End If
                Catch ex As Exception
                    AddOrderNoToErrorList(OrderNo)
                    _ErrorList &= "Save to DMS Error: " & OrderNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
                    OrderNo = -1
                End Try
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show("Could not save to DMS: " & ex.Message, "Error Saving to DMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Works like HandleDMS but for rows ticked "SendEmail". It looks up the report's type id, sets
    ''' it on the report form, then attaches the report to an email for that customer number. Each
    ''' row's failure is logged and the loop continues. It returns False when email integration is
    ''' off or an error escapes the loop.
    ''' </summary>
    Private Function HandleEmails(ByVal Report As DataRow) As Boolean
        'retrieve and attach file
        Try

            If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
                Return False
            End If
            Dim OrderNo As Integer = -1
            For Each row As DataGridViewRow In dgvBulkInvoicing.Rows
                Try
                    If row.Cells("SendEmail").Value Then
                        If IsNumeric(row.Cells("CustomerNo").Value) Then
                            OrderNo = row.Cells("CustomerNo").Value
                            _DocumentForm = New frmDocumentBrowser
                            _DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmCustomers
                            _DocumentForm.CustomerNo = OrderNo
                            Dim CustomerIds As New List(Of Integer) From {
                                IXTETOR.Customers.ActiveId(OrderNo, Nothing)
                            }
                            ' The lookup and its .Value read sit inside the per-row Try, so a
                            ' failure here is logged against this customer only.
                            Dim ReportType As Integer = IXTETOR.Paperwork.Report(Report("ReportId"), Nothing).ReportTypeId.Value
                            With New frmPelviriaReportForm(CustomerIds, Report("ReportId"), Nothing, Report("PrintQty"), False, False, Nothing, _DocumentForm)
                                .ReportType = ReportType
                                .AttachReportViaOutlookForBulkInvoicer(OrderNo)
                            End With
                        End If
                    End If
                Catch ex As Exception
                    AddOrderNoToErrorList(OrderNo)
                    _ErrorList &= "Send as Email Error: " & OrderNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
                    OrderNo = -1
                End Try
            Next

            Return True
        Catch ex As Exception
            MessageBox.Show("Could not compose email: " & ex.Message, "Error Composing Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows one report form per row ticked for the printer, passing the chosen printer name. With
    ''' no printer name the loop is skipped entirely and True is still returned.
    ''' </summary>
    Private Function HandlePrinting(ByVal Report As DataRow) As Boolean
        Try

            If Not String.IsNullOrEmpty(_InvoicePrinter) Then
                Dim OrderNo As Integer = -1
                For Each row As DataGridViewRow In dgvBulkInvoicing.Rows
                    Try
                        If row.Cells("PrintPrinter").Value Then
                            If IsNumeric(row.Cells("CustomerNo").Value) Then
                                OrderNo = row.Cells("CustomerNo").Value
                                Dim ReportType As Integer = IXTETOR.Paperwork.Report(Report(PropName(Function() _ReportPrintMenu.ReportId)), Nothing).ReportTypeId.Value
                                Dim SrIds As New List(Of Integer)
                                SrIds.Add(IXTETOR.Customers.ActiveId(OrderNo, Nothing))
                                With New frmPelviriaReportForm(SrIds, Report(PropName(Function() _ReportPrintMenu.ReportId)), Nothing, Report(PropName(Function() _ReportPrintMenu.PrintQty)), False, False, _InvoicePrinter, Nothing)
                                    .ReportType = ReportType
                                    .Show()
                                End With
                            End If
                        End If
                    Catch ex As Exception
                        AddOrderNoToErrorList(OrderNo)
                        _ErrorList &= "Print to Printer Error: " & OrderNo & vbCrLf & ex.Message & vbCrLf & vbCrLf
                        OrderNo = -1
                    End Try
                Next
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show("Could not print document: " & ex.Message, "Error Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks that a paperwork item is chosen, that rows exist and that something is ticked. It
    ''' then resolves the printer and runs DMS, email and printing in that order. The form closes
    ''' with OK only if no errors were collected.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If tscbPaperwork.SelectedItem Is Nothing Then
                PelviriaDlg.Show("Please select which paperwork you'd like to handle in bulk.", "Select Paperwork", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "Please select which paperwork you'd like to handle in bulk.", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                Exit Sub
            End If

            If dgvBulkInvoicing.Rows.Count = 0 Then
                PelviriaDlg.Show("There are no customers with an outstanding balance.", "Nothing To Do", MessageBoxButtons.OK, MessageBoxIcon.Information, "There are no customers with an outstanding balance", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                Exit Sub
            End If

            ' The drop-down only ever holds PaperworkDropDownList items, added in
            ' PopulatePaperwork, so the cast matches.
            Dim selectedPaperwork As DataRow = DirectCast(tscbPaperwork.SelectedItem, PaperworkDropDownList).mnu

            Cursor = Cursors.WaitCursor
            'Double-check the selection of cells (ie. if have not selected any cells then show an error!)

            Dim totalSendEmail As Integer = 0
            Dim totalPrintDMS As Integer = 0
            Dim totalPrintPrinter As Integer = 0

            ' Check how many cells have been selected for the options available.
            For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                If dgvr.Cells("PrintDMS").Value Then
                    totalPrintDMS += 1
                End If

                If dgvr.Cells("SendEmail").Value Then
                    totalSendEmail += 1
                End If

                If dgvr.Cells("PrintPrinter").Value Then
                    totalPrintPrinter += 1
                End If
            Next

            ' If nothing is selected then display a warning
            If totalPrintDMS + totalSendEmail + totalPrintPrinter = 0 Then
                PelviriaDlg.Show("You have not selected any customers to process." & vbCrLf & vbCrLf & "Please make a selection before proceeding.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning, "You have not selected any customers to process.", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                Exit Sub
            End If

            ' A printer already set for this report is used as it is. Otherwise a selection dialog
            ' asks for one. If that dialog returns an empty name, HandlePrinting prints nothing.
            If totalPrintPrinter > 0 Then
                Dim printer As String = ReportMenuHandler.GetPrinterName(selectedPaperwork(PropName(Function() _ReportPrintMenu.ReportId)))
                If printer = String.Empty Then
                    Dim selectPrinter As New Pelviria.frmBulkInvoicingSelectPrinters()
                    selectPrinter.ShowDialog()
                    _InvoicePrinter = selectPrinter.InvoicePrinter
                Else
                    _InvoicePrinter = printer
                End If
            End If

            ' Each pass appends its own failures to _ErrorList, which is checked only after all
            ' three have run.
            If totalPrintDMS > 0 Then
                HandleDMS(selectedPaperwork)
            End If

            If totalSendEmail > 0 Then
                HandleEmails(selectedPaperwork)
            End If

            If totalPrintPrinter > 0 Then
                HandlePrinting(selectedPaperwork)
            End If

            If Not String.IsNullOrEmpty(_ErrorList) Then PelviriaDlg.Show(_ErrorList, "Error Preparing Bulk Statements", MessageBoxButtons.OK, MessageBoxIcon.Error, String.Empty, False, True, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")

            ' Uncheck the boxes.
            cbPrintDMS.Checked = False
            _InitPrintDMS = True
            cbSendEmail.Checked = False
            _InitPrintDMS = False
            cbPrintPrinting.Checked = False

            ' On success the dialog returns OK. On failure the form stays open with the error text
            ' cleared, so the next run reports only its own errors.
            If String.IsNullOrEmpty(_ErrorList) Then
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            Else
                _ErrorList = String.Empty
            End If
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Bulk Statements Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = Windows.Forms.DialogResult.Abort
            Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is cancelled only after the user confirms with Yes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim Result As DialogResult = MessageBox.Show("Are you sure you wish to exit?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Result = Windows.Forms.DialogResult.Yes Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets SendEmail on just the rows whose address is present and matches the pattern. If no row
    ''' qualifies, or email integration is off, the box is reset under the _InitSendEmail guard so
    ''' the reset doesn't re-enter this handler.
    ''' </summary>
    Private Sub cbSendEmail_CheckedChanged(sender As Object, e As EventArgs) Handles cbSendEmail.CheckedChanged
        Try
            If _InitSendEmail = True Then Exit Sub
            ' Check at least one email address is specified for the new option to be worthwhile
            Dim EmailSpecified As Boolean = False

            If IXTETOR.Config.DocumentManagementOutlookEnabled Then
                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    If dgvr.Cells("EmailAddress").Value IsNot DBNull.Value Then
                        If _EmailRegEx.IsMatch(dgvr.Cells("EmailAddress").Value) Then
                            dgvr.Cells("SendEmail").Value = cbSendEmail.Checked
                            EmailSpecified = True
                        End If
                    End If
                Next

                If Not EmailSpecified Then
                    PelviriaDlg.Show("None of the customers have an email address specified", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Information, "None of the customers have an email address specified", False, False, Nothing, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                    _InitSendEmail = True
                    cbSendEmail.Checked = False
                    _InitSendEmail = False
                End If
            Else
                PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & _
                        "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                _InitSendEmail = True
                cbSendEmail.Checked = False
                _InitSendEmail = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not select all statements to be sent by email: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' With document management on, every row's PrintDMS cell follows the box. Otherwise the box is
    ''' unticked again under the _InitPrintDMS guard.
    ''' </summary>
    Private Sub cbPrintDMS_CheckedChanged(sender As Object, e As EventArgs) Handles cbPrintDMS.CheckedChanged
        Try
            If _InitPrintDMS = True Then Exit Sub
            If IXTETOR.Config.DocumentManagementEnabled Then
                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    dgvr.Cells("PrintDMS").Value = cbPrintDMS.Checked
                Next
            Else
                PelviriaDlg.Show("This feature isn't enabled." & vbCrLf & vbCrLf & _
                       "Please go to 'Tools > Options > General > Document Management' and select 'Enable Document Management' to enable this feature.", "Document Management Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                _InitPrintDMS = True
                cbPrintDMS.Checked = False
                _InitPrintDMS = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not select all statements to be printed to the DMS: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Printing has no configuration gate, so every row follows the box.
    ''' </summary>
    Private Sub cbPrintPrinting_CheckedChanged(sender As Object, e As EventArgs) Handles cbPrintPrinting.CheckedChanged
        Try
            For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                dgvr.Cells("PrintPrinter").Value = cbPrintPrinting.Checked
            Next
        Catch ex As Exception
            MessageBox.Show("Could not select all statements to be printed to a printer: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the email working folder under TEMP, including everything inside it. Failures are
    ''' ignored so that closing is never blocked.
    ''' </summary>
    Private Sub frmBulkInvoicing_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If IO.Directory.Exists(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\Email") Then
                IO.Directory.Delete(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\Email", True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Positions the dependents again once the form is laid out on screen.
    ''' </summary>
    Private Sub frmBulkInvoicing_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        PositionColumnDependents()
    End Sub

    ' When the form loads, pre-select the default paperwork option.
    Private Sub frmBulkInvoicing_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The paperwork list is filled before the grid load starts, so a default report is
        ' selected before any data arrives.
        Try
            Cursor = Cursors.WaitCursor

            ' Integer properties take the rounded Double result. A 401-pixel grid and a 100-pixel
            ' panel give 150.5, which rounds to 150.
            pnWaitForData.Top = (dgvBulkInvoicing.Height / 2) - (pnWaitForData.Height / 2)
            pnWaitForData.Left = (dgvBulkInvoicing.Width / 2) - (pnWaitForData.Width / 2)

            PopulatePaperwork()
            ' Returns straight away. The grid is filled later by bw_RunWorkerCompleted.
            BindDataGrid()

            ' Leaves 80 pixels per scaling unit below the splitter. A 600-pixel container at
            ' scaling 1.25 gives a distance of 500.
            SplitContainer1.SplitterDistance = SplitContainer1.Height - (80 * gScreenScaling)

            If gScreenScaling > 1 Then
                LineShape1.Visible = False
                LineShape2.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load statements: " & ex.Message, "Error Loading Statements", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Recentres the waiting panel on the grid whenever the form size changes.
    ''' </summary>
    Private Sub frmBulkInvoicing_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keep it in the centre
        pnWaitForData.Top = (dgvBulkInvoicing.Height / 2) - (pnWaitForData.Height / 2)
        pnWaitForData.Left = (dgvBulkInvoicing.Width / 2) - (pnWaitForData.Width / 2)
    End Sub

    ''' <summary>
    ''' Hides the waiting panel and asks the worker to cancel. The worker checks for cancellation
    ''' only after its fetch has finished, so the fetch still runs to completion and the completion
    ''' handler then exits early.
    ''' </summary>
    Private Sub AbortThread()
        pnWaitForData.Visible = False
        ThreadAborted = True
        If DataThread IsNot Nothing Then DataThread.CancelAsync()
    End Sub

    Private ThreadAborted As Boolean = False
    Protected WithEvents DataThread As BackgroundWorker = Nothing
    ''' <summary>
    ''' Holds every worker started by BindDataGrid. Each one removes itself in its completion
    ''' handler.
    ''' </summary>
    Protected ThreadList As New ArrayList
    ''' <summary>
    ''' Runs on the worker thread. The argument is the worker itself, so it can check its own
    ''' cancellation flag. A rethrown exception reaches the completion handler through e.Error.
    ''' </summary>
    Private Sub BackgroundProcess(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles DataThread.DoWork
        Try
            PopulateBulkInvoicing()
            Dim bw As BackgroundWorker = CType(e.Argument, BackgroundWorker)
            If bw.CancellationPending Then
                e.Cancel = True
            End If
        Catch ex As System.Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the worker finishes. A cancelled run leaves the grid untouched, and a failed one
    ''' shows the error. Otherwise the columns are built before the totals, because CalculateTotals
    ''' reads the TotalDue cells that InitColumns creates. The Finally block always hides the panel
    ''' and unregisters the worker.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            If e.Cancelled = True Then
                Exit Sub
            End If
            If e.Error IsNot Nothing Then
                MessageBox.Show("Could not load bulk statements data." & vbCrLf & vbCrLf & e.Error.ToString())
                Exit Sub
            End If

            InitColumns()
            CalculateTotals()

            pnWaitForData.Visible = False
        Catch ex As System.InvalidOperationException
            Exit Sub
        Catch ex As System.Exception
            MessageBox.Show("Could not load bulk statements." & vbCrLf & vbCrLf & ex.ToString())
        Finally
            pnWaitForData.Visible = False
            ThreadList.Remove(sender)
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Requests cancellation of every earlier worker, then starts a new one. Because DataThread is
    ''' WithEvents, assigning it attaches the DoWork handler, while the completion handler is added
    ''' by hand. The worker is passed as its own argument.
    ''' </summary>
    Private Sub BindDataGrid()
        Try
            Cursor = Cursors.WaitCursor

            For Each t As ComponentModel.BackgroundWorker In ThreadList
                t.CancelAsync()
            Next

            ThreadAborted = False
            DataThread = New ComponentModel.BackgroundWorker
            ThreadList.Add(DataThread)
            DataThread.WorkerSupportsCancellation = True
            AddHandler DataThread.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
            DataThread.RunWorkerAsync(DataThread)

            pnWaitForData.Visible = True
        Catch ex As System.Exception
            MessageBox.Show("Could not load bulk statements thread." & vbCrLf & vbCrLf & ex.ToString())
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AbortThread()
    End Sub

    ''' <summary>
    ''' When the selected report has a numeric id, that id is stored as the bulk invoicing default.
    ''' This also runs when PopulatePaperwork sets the initial selection.
    ''' </summary>
    Private Sub tscbPaperwork_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbPaperwork.SelectedIndexChanged
        Try
            Dim selectedPaperwork As DataRow = DirectCast(tscbPaperwork.SelectedItem, PaperworkDropDownList).mnu
            If IsNumeric(selectedPaperwork(PropName(Function() _ReportPrintMenu.ReportId))) Then
                IXTETOR.Config.BulkInvoicingDefaultPaperworkId = selectedPaperwork(PropName(Function() _ReportPrintMenu.ReportId))
            End If
        Catch ex As Exception
            MessageBox.Show("Failed to set default paperwork." & vbCrLf & vbCrLf & ex.ToString())
        End Try
    End Sub

    Private Sub InitColumns()
        ' Set the init booleans (to prevent the checkboxes firing on the "InitialiseCheckBoxes" event at this point).
        _InitDataBind = True

        ' Bind the list of bulk statements to the DGV.
        dgvBulkInvoicing.DataSource = ToDataTable(_BulkStatements)

        _InitDataBind = False

        ' Clear the columns to start fresh.
        dgvBulkInvoicing.Columns.Clear()

        ' Show the customer no.
        Dim intColumnNo As Integer = 0
        Dim dgvtc As New DataGridViewTextBoxColumn
        With dgvtc
            .Name = "CustomerNo"
            .HeaderText = "Customer No"
            .DataPropertyName = "CustomerNo"
            .ReadOnly = True
            ' Widths scale with the display, so 100 becomes 150 at a scaling of 1.5.
            .Width = 100 * gScreenScaling
        End With
        dgvBulkInvoicing.Columns.Add(dgvtc)

        ' Show the customer.
        dgvtc = New DataGridViewTextBoxColumn
        With dgvtc
            .Name = "CustomerName"
            .HeaderText = "Customer Name"
            .DataPropertyName = "CustomerName"
            .ReadOnly = True
            .Width = 250 * gScreenScaling
        End With
        dgvBulkInvoicing.Columns.Add(dgvtc)


        ' Show the total due.
        dgvtc = New DataGridViewTextBoxColumn
        With dgvtc
            .Name = "TotalDue"
            .HeaderText = "Total Due"
            ' The column is named TotalDue for CalculateTotals and the header lookup, but it shows
            ' the OutstandingBalance property.
            .DataPropertyName = "OutstandingBalance"
            .ReadOnly = True
            .Width = 80 * gScreenScaling
        End With
        ' Add returns the new column's index, which is used to right-align and format it.
        intColumnNo = dgvBulkInvoicing.Columns.Add(dgvtc)
        With dgvBulkInvoicing.Columns(intColumnNo)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00;(#,##0.00)"
        End With

        ' Show the email address.
        dgvtc = New DataGridViewTextBoxColumn
        With dgvtc
            .Name = "EmailAddress"
            .HeaderText = "Email Address"
            .DataPropertyName = "EmailAddress"
            .ReadOnly = True
            .Width = 250 * gScreenScaling
        End With
        dgvBulkInvoicing.Columns.Add(dgvtc)

        ' Send as email.
        Dim dgvcsendasemail As New DataGridViewCheckBoxColumn
        With dgvcsendasemail
            .Name = "SendEmail"
            .HeaderText = "Send as Email"
            .Width = 99 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With
        dgvBulkInvoicing.Columns.Add(dgvcsendasemail)

        ' Print to DMS.
        Dim dgvcprinttodocman As New DataGridViewCheckBoxColumn
        With dgvcprinttodocman
            .Name = "PrintDMS"
            .HeaderText = "Print to DMS"
            .Width = 90 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With
        dgvBulkInvoicing.Columns.Add(dgvcprinttodocman)

        ' Print to Printer.
        Dim dgvcprinttoprinter As New DataGridViewCheckBoxColumn
        With dgvcprinttoprinter
            .Name = "PrintPrinter"
            .HeaderText = "Print to Printer"
            .Width = 90 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With
        dgvBulkInvoicing.Columns.Add(dgvcprinttoprinter)

        ' Now position those dependent columns to match the columns.
        PositionColumnDependents()
    End Sub
End Class
