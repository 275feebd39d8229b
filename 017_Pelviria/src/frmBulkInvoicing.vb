' Lists orders awaiting invoicing in a grid and lets the user tick, per row, whether each order's
' chosen paperwork is emailed, saved as a PDF into document management, or printed. The grid is
' filled off the UI thread: Load calls BindDataGrid, BackgroundProcess fills _BulkInvoices, and
' bw_RunWorkerCompleted calls InitColumns to bind and rebuild the columns and then
' CalculateTotals. btnOK_Click runs HandleDMS, HandleEmails and HandlePrinting in that order over
' the ticked rows. Those handlers add failures to _ErrorList and _ErrorListOrderNos, which
' btnOK_Click then reports and uses to undo the invoiced flag. The flags _InitDataBind,
' _InitSendEmail, _InitPrintDMS and _AutoInvoiced are set around changes made in code so that the
' matching event handler returns at once.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports IXTETOR.Paperwork.Menus

Public Class frmBulkInvoicing

    Private _EmailRegEx As New Regex("^([\w\-\.]+)@((\[([0-9]{1,3}\.){3}[0-9]{1,3}\])|(([\w\-]+\.)+)([a-zA-Z]{2,}))$")


    ''' <summary>
    ''' Shown as tooltips on the SendEmail and PrintDMS columns and cells by InitialiseCheckBoxes
    ''' when the matching feature is switched off.
    ''' </summary>
    Private _EnableEmailMessage As String = "Enable the following option to allow you to send invoices via email: " & vbNewLine & "'Tools > Options > General > Document Management > Enable Microsoft Outlook integration'"
    Private _EnableDMSMessage As String = "Enable the following option to allow you to export invoices to PDF format:" & vbNewLine & "'Tools > Options > General > Document Management > Enable Document Management'"
    Private _ErrorEmailAddress As String = "Invalid Email Address, please edit the customer's record and give a valid email address."
    Private _ToolTipDuration As Integer = 1000000

    ''' <summary>
    ''' Replaced with a new browser for each order in HandleDMS and HandleEmails and handed to that
    ''' order's report form, so each PDF or email is tied to its own order and customer.
    ''' </summary>
    Private WithEvents _DocumentForm As frmDocumentBrowser = Nothing
    ''' <summary>
    ''' Set in btnOK_Click before HandlePrinting runs; when it is empty, HandlePrinting prints
    ''' nothing.
    ''' </summary>
    Private _InvoicePrinter As String = String.Empty
    Private _SavedDocs As ArrayList = Nothing
    ''' <summary>
    ''' Gathers one message block per failed order across all three handlers during a single OK
    ''' click. A non-empty value keeps the form open and is cleared after it is shown.
    ''' </summary>
    Private _ErrorList As String = String.Empty
    Private _ReportPrintMenu As New ReportsPrintMenu

    ''' <summary>
    ''' Replaced as a whole by PopulateBulkInvoicing. InitColumns turns it into the grid's
    ''' DataTable, and DoubleClick searches it for an order's refreshed values.
    ''' </summary>
    Private _BulkInvoices As New List(Of IXTETOR.Orders.BulkInvoicing.ListView)
    ''' <summary>
    ''' True only while InitColumns assigns DataSource, so the DataBindingComplete raised by that
    ''' assignment does not run InitialiseCheckBoxes.
    ''' </summary>
    Private _InitDataBind As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the first failure. The same order number can appear twice if it fails in
    ''' more than one handler; btnOK_Click clears its invoiced flag for each entry.
    ''' </summary>
    Private _ErrorListOrderNos As List(Of Integer) = Nothing
    ''' <summary>
    ''' Set while cbSendEmail is unticked in code, so cbSendEmail_CheckedChanged returns at once.
    ''' </summary>
    Private _InitSendEmail As Boolean = False
    ''' <summary>
    ''' Set around changes made in code so cbPrintDMS_CheckedChanged returns at once.
    ''' </summary>
    Private _InitPrintDMS As Boolean = False
    ''' <summary>
    ''' Set around changes made in code so cbAutoInvoiced_CheckedChanged returns without asking for
    ''' confirmation.
    ''' </summary>
    Private _AutoInvoiced As Boolean = False

    ''' <summary>
    ''' Only replaces the list and does not touch the grid. InitColumns must run afterwards to show
    ''' the new data, except in DoubleClick, which patches one row by hand. It is called from the
    ''' worker thread as well as from the UI thread.
    ''' </summary>
    Private Sub PopulateBulkInvoicing()

        _BulkInvoices = Nothing
        _BulkInvoices = IXTETOR.Orders.BulkInvoicing.List(Nothing)

    End Sub

    ''' <summary>
    ''' Item type for tscbPaperwork. It keeps the whole print-menu DataRow so btnOK_Click can pass
    ''' the row on, and its ToString supplies the text the drop-down shows.
    ''' </summary>
    Private Class PaperworkDropDownList
        Public mnu As DataRow = Nothing
        Public Overrides Function ToString() As String
            ' The instance exists only so the lambda can name the ReportDescription property. The
            ' row column is looked up by the name PropName returns, and none of this object's
            ' values are read.
            Dim printMenu As New ReportsPrintMenu
            Return CStr(mnu(PropName(Function() printMenu.ReportDescription)))
        End Function

        Public Sub New(dr As DataRow)
            mnu = dr
        End Sub
    End Class

    ''' <summary>
    ''' Fills tscbPaperwork with the "OrderDetails.Print" menu entries whose ReportTypeDescription
    ''' is "Order". It then selects the entry whose ReportId equals the configured default, or the
    ''' first entry when no entry matches.
    ''' </summary>
    Private Sub PopulatePaperwork()
        Dim li = IXTETOR.Paperwork.Menus.List("OrderDetails.Print", Nothing)
        Dim defaultPaperwork As Integer?
        Dim dt = Globals.ToDataTable(li)
        For Each dr As DataRow In dt.Rows
            ' Entries of any other report type are skipped, so they never show up in the
            ' drop-down.
            If dr(PropName(Function() li(0).ReportTypeDescription)) = "Order" Then
                tscbPaperwork.Items.Add(New PaperworkDropDownList(dr))
                ' The default is remembered only when it belongs to a kept "Order" entry. A
                ' default that points at another type falls through to index 0.
                If dr(PropName(Function() li(0).ReportId)) = IXTETOR.Config.BulkInvoicingDefaultPaperworkId Then
                    defaultPaperwork = dr(PropName(Function() li(0).ReportId))
                End If
            End If
        Next

        If Not defaultPaperwork.HasValue Then
            ' Setting SelectedIndex raises tscbPaperwork_SelectedIndexChanged, which stores this
            ' entry's ReportId as the new default. If no entries were added, index 0 is out of
            ' range and frmBulkInvoicing_Load catches the error and closes the form.
            tscbPaperwork.SelectedIndex = 0
        Else
            Dim index = 0
            ' The loop does not stop at the first match, so if two entries share the default
            ' ReportId the later one ends up selected.
            For Each mnu As PaperworkDropDownList In tscbPaperwork.Items
                If defaultPaperwork = mnu.mnu(PropName(Function() _ReportPrintMenu.ReportId)) Then
                    tscbPaperwork.SelectedIndex = index
                End If
                index += 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Adds up the InvoiceTotal and TotalDue cells of every grid row. The format puts negatives in
    ''' brackets: 1234.5 shows as "1,234.50" and -20 as "(20.00)". With no rows both labels show
    ''' "0.00".
    ''' </summary>
    Private Sub CalculateTotals()
        Dim invoiceTotal As Decimal = 0
        Dim totalDue As Decimal = 0

        For Each dr As DataGridViewRow In dgvBulkInvoicing.Rows

            invoiceTotal += dr.Cells("InvoiceTotal").Value
            totalDue += dr.Cells("TotalDue").Value

        Next

        lblInvoiceTotal.Text = invoiceTotal.ToString("#,##0.00;(#,##0.00)")
        lblTotalDue.Text = totalDue.ToString("#,##0.00;(#,##0.00)")

    End Sub

    ''' <summary>
    ''' Greys out the SendEmail and PrintDMS columns when their feature is off, and sets a matching
    ''' tooltip on the columns and on each row's cells. It also marks each row's email address in
    ''' red, with an explanatory tooltip, when the address fails _EmailRegEx.
    ''' </summary>
    Private Sub InitialiseCheckBoxes()
        Dim checkBoxesMsg As String = String.Empty
        Dim printDMSMsg As String = String.Empty
        Dim errorEmailMsg As String = String.Empty

        If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
            checkBoxesMsg = _EnableEmailMessage
            dgvBulkInvoicing.Columns("SendEmail").DefaultCellStyle.BackColor = Color.LightGray
            dgvBulkInvoicing.Columns("SendEmail").ToolTipText = checkBoxesMsg
        End If
        If Not IXTETOR.Config.DocumentManagementEnabled Then
            printDMSMsg = _EnableDMSMessage
            dgvBulkInvoicing.Columns("PrintDMS").DefaultCellStyle.BackColor = Color.LightGray
            dgvBulkInvoicing.Columns("PrintDMS").ToolTipText = printDMSMsg
        End If

        For Each dr As DataGridViewRow In dgvBulkInvoicing.Rows

            ' Reset for each row so one row's invalid-address tooltip is not carried into the next
            ' row.
            errorEmailMsg = String.Empty

            ' DBNull and Nothing addresses are left unmarked. An empty string does reach IsMatch,
            ' fails the pattern and is coloured red.
            If Not dr.Cells("EmailAddress").Value Is DBNull.Value AndAlso Not dr.Cells("EmailAddress").Value Is Nothing AndAlso Not _EmailRegEx.IsMatch(dr.Cells("EmailAddress").Value) Then
                errorEmailMsg = _ErrorEmailAddress
                dr.Cells("EmailAddress").Style.ForeColor = Color.Tomato
            End If

            dr.Cells("EmailAddress").ToolTipText = errorEmailMsg

            ' Repeats the column tooltip on every cell, because a cell's own ToolTipText is what
            ' shows when the pointer is over that cell.
            dr.Cells("SendEmail").ToolTipText = checkBoxesMsg
            dr.Cells("PrintDMS").ToolTipText = printDMSMsg
        Next

    End Sub

    ''' <summary>
    ''' Matches on HeaderText, not Name. The texts "Send as Email", "Invoice Total" and "Total Due"
    ''' used by callers must stay the same as the headers InitColumns sets.
    ''' </summary>
    Private Function GetColumnIndexByHeaderText(HeaderText As String) As Integer

        For Each dgvc As DataGridViewColumn In dgvBulkInvoicing.Columns
            If dgvc.HeaderText = HeaderText Then
                Return dgvc.Index
            End If
        Next

        ' if not found return the first column index
        Return 0
    End Function

    ''' <summary>
    ''' Lines up pnSelectAll and the two total labels under their grid columns. It runs after
    ''' InitColumns and whenever a column's width changes.
    ''' </summary>
    Private Sub PositionColumnDependents()

        'Exit if the columns are not populated yet
        If dgvBulkInvoicing.Columns.Count = 0 Then
            Exit Sub
        End If

        'determine position of select all checkboxes

        pnSelectAll.Location = New Point(dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Send as Email"), -1, True).X - (30 * gScreenScaling), lblSelectAll.Location.Y)


        'Set position and width of invoice total and total due labels
        lblInvoiceTotal.Location = New Point(dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Invoice Total"), -1, True).X, lblInvoiceTotal.Location.Y)
        ' Row index -1 returns the header cell's rectangle. Because cutOverflow is True, a column
        ' scrolled out of view gives an empty rectangle, so the label is placed at X 0 with width
        ' 0.
        lblInvoiceTotal.Width = dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Invoice Total"), -1, True).Width


        lblTotalDue.Location = New Point(dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Total Due"), -1, True).X, lblTotalDue.Location.Y)
        lblTotalDue.Width = dgvBulkInvoicing.GetCellDisplayRectangle(GetColumnIndexByHeaderText("Total Due"), -1, True).Width

    End Sub

    ''' <summary>
    ''' Keeps the totals and the select-all panel aligned with their columns while the user drags
    ''' column borders.
    ''' </summary>
    Private Sub dgvBulkInvoicing_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvBulkInvoicing.ColumnWidthChanged
        PositionColumnDependents()
    End Sub



    ''' <summary>
    ''' InitialiseCheckBoxes runs for each binding completion except the one InitColumns raises
    ''' while _InitDataBind is set. Errors are shown in a message box rather than passed on.
    ''' </summary>
    Private Sub dgvBulkInvoicing_DataBindingComplete(ByVal sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvBulkInvoicing.DataBindingComplete

        Try

            If _InitDataBind Then
                Exit Sub
            End If

            InitialiseCheckBoxes()


        Catch ex As Exception
            MessageBox.Show("dgvBulkInvoicing_DataBindingComplete() - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Checkbox cells are toggled here in code rather than by the grid, so a click can be refused.
    ''' cancelChange stays True when the click is accepted, and it becomes False when a rule refuses
    ''' the change. Print to Printer and any other checkbox column always toggle.
    ''' </summary>
    Private Sub dgvBulkInvoicing_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBulkInvoicing.CellClick

        If e.RowIndex < 0 Then
            Exit Sub
        End If

        ' Clicks on the header row and on text cells change nothing.
        If Not TypeOf dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewCheckBoxCell Then
            Exit Sub
        End If

        Dim cancelChange As Boolean = True

        ' The column is chosen by header text, matching the headers InitColumns sets.
        Dim colName As String = dgvBulkInvoicing.Columns(e.ColumnIndex).HeaderText

        Select Case colName

            Case "Send as Email"
                If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
                    PelviriaDlg.Show("This feature isn't enabled." & vbNewLine & vbNewLine & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                    cancelChange = False
                Else
                    Dim hasNoEmail As Boolean = False
                    Dim hasInvalidEmail As Boolean = False
                    ' A DBNull address and an empty address both lead to the same "no email
                    ' address" message; only a non-empty address is then checked against the
                    ' pattern.
                    If dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value Is DBNull.Value Then
                        hasNoEmail = True
                    ElseIf String.IsNullOrEmpty(dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value) Then
                        hasInvalidEmail = True
                    End If

                    If hasNoEmail Or hasInvalidEmail Then
                        PelviriaDlg.Show("Customer has no email address", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Customer has no email address", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                        cancelChange = False
                    Else
                        If Not _EmailRegEx.IsMatch(dgvBulkInvoicing.Rows(e.RowIndex).Cells("EmailAddress").Value) Then
                            cancelChange = False
                            PelviriaDlg.Show(_ErrorEmailAddress, "Invalid Email Address", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Invalid Email Address", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                        End If
                    End If
                End If

            ' Refused without any message when document management is off; the greyed column and
            ' its tooltip are the only hint.
            Case "Print to DMS"
                If Not IXTETOR.Config.DocumentManagementEnabled Then
                    cancelChange = False
                End If

            Case Else

        End Select

        If cancelChange Then
            ' Flips the current value. Because this is the only path that changes these cells on a
            ' click, the checks above are always applied first.
            dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not dgvBulkInvoicing.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        End If


    End Sub

    ''' <summary>
    ''' Opens the double-clicked order for editing and then refreshes its grid row. Double-clicks on
    ''' the checkbox columns are ignored, so ticking a box does not also open the order.
    ''' </summary>
    Private Sub dgvBulkInvoicing_DoubleClick(sender As Object, e As System.EventArgs) Handles dgvBulkInvoicing.DoubleClick
        Dim told As DataRowView = Nothing

        Try
            If dgvBulkInvoicing.SelectedRows.Count = 0 Then
                MessageBox.Show("No order selected", "Error Opening Order", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Select Case dgvBulkInvoicing.Columns(dgvBulkInvoicing.CurrentCell.ColumnIndex).HeaderText
                Case "Send as Email", "Print to DMS", "Print to Printer", "Print Envelope"

                    Exit Sub

            End Select

            Dim mdiForm As Form
            For Each mdiForm In MdiParent.MdiChildren
                ' The lookarounds require the order number to stand alone in the window title:
                ' order 12 matches "Order 12" but not "Order 123" or "Order 512". An order already
                ' open is brought forward instead of being opened twice.
                If mdiForm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(mdiForm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(dgvBulkInvoicing.SelectedRows(0).Cells("OrderNo").Value)) & "(?!\d)") Then
                    If mdiForm.WindowState = FormWindowState.Minimized Then
                        mdiForm.WindowState = FormWindowState.Normal
                    End If

                    mdiForm.BringToFront()
                    Exit Sub
                End If
            Next

            ' Opened modally, so the row refresh below runs only after the user closes the order.
            Dim frm = New OrderForm
            frm.OrderNo = dgvBulkInvoicing.SelectedRows(0).Cells("OrderNo").Value
            frm.FormCreateReason = FormCreateReasons.fcrEdit
            frm.TopLevel = True
            frm.ShowInTaskbar = False
            frm.ShowDialog()

            ' Columns are left editable from here on until InitColumns rebuilds them and sets
            ' ReadOnly again.
            For Each dgvc As DataGridViewColumn In dgvBulkInvoicing.Columns
                dgvc.ReadOnly = False
            Next
            'Update our viewing entity of the changes

            told = DirectCast(dgvBulkInvoicing.Rows(dgvBulkInvoicing.SelectedRows(0).Index).DataBoundItem, DataRowView)

            ' A single edit wraps all the field writes below so they are committed together at
            ' EndEdit.
            If Not told.IsEdit Then told.BeginEdit()

            ' Reloads _BulkInvoices and refreshes the row from it. An order
            ' no longer in that list has its row deleted.
            PopulateBulkInvoicing()
            Dim dto = _BulkInvoices.FirstOrDefault(Function(x) x.OrderNo = CType(dgvBulkInvoicing.SelectedRows(0).Cells("OrderNo").Value, Integer))
            If Not dto Is Nothing Then

                told(IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).Customer)) = dto.Customer
                told(IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).Comments)) = dto.Comments
                told(IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).DateOrdered)) = dto.DateOrdered
                told(IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).InvoiceTotal)) = dto.InvoiceTotal
                told(IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).TotalDue)) = dto.TotalDue

                Dim propEmailAddress = IXTETOR.Helpers.PropName(Function() _BulkInvoices.Item(0).EmailAddress)
                Dim rowEmailAddress As DataGridViewCell = dgvBulkInvoicing.SelectedRows(0).Cells(propEmailAddress)

                ' Colour and tooltip belong to the grid cell, not the DataTable, so they are
                ' refreshed here along with the value. An empty address is stored as an empty
                ' string and the cell's colour is left as it was.
                If Not String.IsNullOrEmpty(dto.EmailAddress) Then
                    If _EmailRegEx.IsMatch(dto.EmailAddress) Then
                        rowEmailAddress.Style.ForeColor = Color.Black
                        rowEmailAddress.ToolTipText = String.Empty
                    Else
                        rowEmailAddress.Style.ForeColor = Color.Tomato
                        rowEmailAddress.ToolTipText = _ErrorEmailAddress
                    End If
                    told(propEmailAddress) = dto.EmailAddress
                Else
                    told(propEmailAddress) = String.Empty
                End If

            Else

                ' An order no longer in the reloaded list, for example one now marked invoiced,
                ' has its DataRow deleted, which takes it out of the grid.
                told.Row.Delete()
            End If

            told.EndEdit()

        Catch ex As Exception
            MessageBox.Show("Could not open order: " & ex.Message, "Error Opening Order", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes any edit still open, for example after an exception, so the row is not left
            ' half edited; errors from EndEdit are ignored.
            If told IsNot Nothing Then
                Try
                    'End any updates that may have been left pending due to the mechanism used to update the form above
                    If told.IsEdit Then told.EndEdit()
                Catch
                End Try
            End If


        End Try
    End Sub

    ''' <summary>
    ''' Creates the list on the first failure and appends without checking for duplicates.
    ''' </summary>
    Private Sub AddOrderNoToErrorList(OrderNo As Integer)

        If _ErrorListOrderNos Is Nothing Then
            _ErrorListOrderNos = New List(Of Integer)
        End If

        _ErrorListOrderNos.Add(OrderNo)

    End Sub

    ''' <summary>
    ''' Saves the selected paperwork as a PDF into document management for each row ticked in
    ''' PrintDMS. It returns False when document management is off or the outer block fails; a
    ''' failure on one row is added to the error state and does not stop the other rows or change
    ''' the result.
    ''' </summary>
    Private Function HandleDMS(Report As DataRow) As Boolean

        Try
            If IXTETOR.Config.DocumentManagementEnabled Then

                _SavedDocs = New ArrayList()

                Dim orderNos As New List(Of Integer)
                Dim orderNo As Integer = -1


                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    Try
                        ' An untouched checkbox cell holds Nothing, which CBool reads as False.
                        ' Rows whose OrderNo is not numeric are skipped.
                        If CBool(dgvr.Cells("PrintDMS").Value) AndAlso IsNumeric(dgvr.Cells("OrderNo").Value) Then

                            orderNo = dgvr.Cells("OrderNo").Value

                            ' The browser carries the order, its customer number and its comments,
                            ' so the saved PDF is filed against that order.
                            _DocumentForm = New frmDocumentBrowser
                            With _DocumentForm
                                .DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmOrders
                                .OrderNo = orderNo
                                .CustomerNo = IXTETOR.Customers.CustomerNo(IXTETOR.Orders.CustomerId(orderNo, Nothing), Nothing)
                                .OrderComments = IXTETOR.Orders.Comments(orderNo, Nothing)
                            End With

                            ' A new one-item list for each order gives each order its own report
                            ' form and its own PDF.
                            orderNos = New List(Of Integer)
                            orderNos.Add(orderNo)

                            ' The report id and print quantity come from the paperwork row chosen
                            ' in tscbPaperwork.
                            Dim printDlg As New frmPelviriaReportForm(orderNos, CInt(Report(PropName(Function() _ReportPrintMenu.ReportId))), Nothing, CInt(Report(PropName(Function() _ReportPrintMenu.PrintQty))), False, False, Nothing, _DocumentForm)
                            printDlg.SaveReportToPDFForBulkInvoicer()

                            ' The order was already marked invoiced by btnOK_Click's counting loop
                            ' when the box is ticked; this repeats the flag after a successful
                            ' save.
                            If cbAutoInvoiced.Checked Then
                                IXTETOR.Orders.UpdateInvoiced(orderNo, True, Nothing)
                            End If

                        End If

                    Catch ex As Exception
                        AddOrderNoToErrorList(orderNo)

                        _ErrorList &= "Print to DMS Error: " & orderNo & vbNewLine & ex.Message & vbNewLine & vbNewLine
                        ' Reset so the next failure does not report this order number again,
                        ' unless a later ticked row sets orderNo.
                        orderNo = -1
                    End Try
                Next

            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show("Could not print to DMS: " & ex.Message, "Error Printing to DMS", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Composes an email with the paperwork attached for each row ticked in SendEmail. It returns
    ''' False when email integration is off or the outer block fails; failures on single rows only
    ''' add to _ErrorList and _ErrorListOrderNos.
    ''' </summary>
    Private Function HandleEmails(report As DataRow) As Boolean

        Try
            If Not IXTETOR.Config.DocumentManagementOutlookEnabled Then
                Return False
            Else
                Dim orderNo As Integer = -1

                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    Try

                        If CBool(dgvr.Cells("SendEmail").Value) AndAlso IsNumeric(dgvr.Cells("OrderNo").Value) Then
                            orderNo = dgvr.Cells("OrderNo").Value

                            _DocumentForm = New frmDocumentBrowser
                            With _DocumentForm
                                .DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmOrders
                                .OrderNo = dgvr.Cells("OrderNo").Value
                                .CustomerNo = IXTETOR.Customers.CustomerNo(IXTETOR.Orders.CustomerId(dgvr.Cells("OrderNo").Value, Nothing), Nothing)
                                .OrderComments = IXTETOR.Orders.Comments(dgvr.Cells("OrderNo").Value, Nothing)
                            End With

                            Dim orderNos As New List(Of Integer)
                            orderNos.Add(dgvr.Cells("OrderNo").Value)

                            ' The report form needs the report's type id as well as its id; it is
                            ' read from the paperwork record for the selected ReportId.
                            Dim repId As Integer = IXTETOR.Paperwork.Report(CInt(report(PropName(Function() _ReportPrintMenu.ReportId))), Nothing).ReportTypeId

                            Dim printDlg As New frmPelviriaReportForm(orderNos, CInt(report(PropName(Function() _ReportPrintMenu.ReportId))), Nothing, CInt(report(PropName(Function() _ReportPrintMenu.PrintQty))), False, False, Nothing, _DocumentForm)
                            printDlg.ReportType = repId
                            ' The order number is passed again, so the email is composed for this
                            ' row's order.
                            printDlg.AttachReportViaOutlookForBulkInvoicer(dgvr.Cells("OrderNo").Value)
                            If cbAutoInvoiced.Checked Then
                                IXTETOR.Orders.UpdateInvoiced(orderNo, True, Nothing)
                            End If

                        End If

                    Catch ex As Exception
                        AddOrderNoToErrorList(orderNo)
                        _ErrorList &= "Send as Email Error: " & orderNo & vbNewLine & ex.Message & vbNewLine & vbNewLine
                        orderNo = -1
                    End Try
                Next

            End If

            Return True

        Catch ex As Exception
            MessageBox.Show("Could not compose email: " & ex.Message, "Error Composing Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens a print form for each row ticked in PrintPrinter, sending output to _InvoicePrinter.
    ''' When no printer name is set, nothing is printed and True is still returned.
    ''' </summary>
    Private Function HandlePrinting(report As DataRow) As Boolean

        Try
            If Not String.IsNullOrEmpty(_InvoicePrinter) Then

                Dim orderNo As Integer = -1

                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows

                    Try
                        If CBool(dgvr.Cells("PrintPrinter").Value) AndAlso IsNumeric(dgvr.Cells("OrderNo").Value) Then

                            orderNo = dgvr.Cells("OrderNo").Value

                            Dim reporttype As Integer = IXTETOR.Paperwork.Report(CInt(report(PropName(Function() _ReportPrintMenu.ReportId))), Nothing).ReportTypeId
                            Dim infos As New List(Of Integer)
                            ' Report type 3 is given the order number; any other type is given the
                            ' order's customer id instead.
                            If reporttype = 3 Then
                                infos.Add(orderNo)
                            Else
                                infos.Add(IXTETOR.Orders.CustomerId(orderNo, Nothing))
                            End If

                            Dim printDlg As New frmPelviriaReportForm(infos, CInt(report(PropName(Function() _ReportPrintMenu.ReportId))), Nothing, CInt(report(PropName(Function() _ReportPrintMenu.PrintQty))), False, False, _InvoicePrinter, Nothing)
                            printDlg.ReportType = reporttype
                            ' Shown without waiting, so every ticked order opens its own print
                            ' form.
                            printDlg.Show()

                            If cbAutoInvoiced.Checked = True Then
                                IXTETOR.Orders.UpdateInvoiced(orderNo, True, Nothing)
                            End If

                        End If

                    Catch ex As Exception
                        AddOrderNoToErrorList(orderNo)
                        _ErrorList &= "Print to Printer Error: " & orderNo & vbNewLine & ex.Message & vbNewLine & vbNewLine
                        orderNo = -1
                    End Try

                Next

            End If

            Return True

        Catch ex As Exception
            MessageBox.Show("Could not compose email: " & ex.Message, "Error Composing Email", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


    End Function

    Private Function HandleEnvelopes() As Boolean

    End Function

    Private Class RowInfo
        Public SKU As Integer
        Public CustomerNo As Integer
        Public OrderNo As Integer
        Public SupplierId As Integer
    End Class

    ''' <summary>
    ''' Checks that paperwork is chosen and that the grid has rows, then counts the ticks in each
    ''' column. It picks a printer if needed and runs the DMS, email and print handlers in that
    ''' order. After that it reports errors, clears the invoiced flag on failed orders, resets the
    ''' select-all boxes and reloads the grid, and the form closes only when nothing failed.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click

        Dim report As DataRow


        Try

            If tscbPaperwork.SelectedItem Is Nothing Then
                PelviriaDlg.Show("Please select which paperwork you'd like to handle in bulk.", "Select Paperwork", MessageBoxButtons.OK, MessageBoxIcon.Information, "Please select which paperwork you'd like to handle in bulk.", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                Return
            End If

            If dgvBulkInvoicing.Rows.Count = 0 Then
                PelviriaDlg.Show("There are no orders that are not 'Invoiced' and have a status that is of the 'Complete' type.", "Nothing To Do", MessageBoxButtons.OK, MessageBoxIcon.Information, "There are no orders that are not 'Invoiced' and have a status that is of the 'Complete' type", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                Return
            End If

            ' This print-menu row supplies the report id and print quantity to every handler.
            report = CType(tscbPaperwork.SelectedItem, PaperworkDropDownList).mnu

            Me.Cursor = Cursors.WaitCursor

            'Initilise the counters
            Dim emailCount As Integer = 0
            Dim printDMSCount As Integer = 0
            Dim printPrinterCnt As Integer = 0

            ' A row counts once for each column it is ticked in: a row ticked for DMS and email
            ' adds 1 to printDMSCount and 1 to emailCount. With cbAutoInvoiced ticked, every
            ' ticked order is marked invoiced here, before any handler runs.
            For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows

                If dgvr.Cells("PrintDMS").Value Then
                    printDMSCount += 1

                    If cbAutoInvoiced.Checked Then
                        IXTETOR.Orders.UpdateInvoiced(CInt(dgvr.Cells("OrderNo").Value), True, Nothing)
                    End If
                End If

                If dgvr.Cells("SendEmail").Value Then
                    emailCount += 1

                    If cbAutoInvoiced.Checked Then
                        IXTETOR.Orders.UpdateInvoiced(CInt(dgvr.Cells("OrderNo").Value), True, Nothing)
                    End If

                End If

                If dgvr.Cells("PrintPrinter").Value Then
                    printPrinterCnt += 1

                    If cbAutoInvoiced.Checked Then
                        IXTETOR.Orders.UpdateInvoiced(CInt(dgvr.Cells("OrderNo").Value), True, Nothing)
                    End If

                End If
            Next

            'Check that the user has selected something to process

            If (printDMSCount + emailCount + printPrinterCnt) = 0 Then

                PelviriaDlg.Show("You have not selected any orders to process." & vbNewLine & vbNewLine & "Please make a selection before proceeding.", "Nothing Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning, "You have not selected any orders to process.", False, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")

                Exit Sub

            End If

            'Get the default printer if this is needed
            If printPrinterCnt > 0 Then
                ' A printer name stored for this report is used first; the selection dialog opens
                ' only when none is found.
                Dim printerName As String = ReportMenuHandler.GetPrinterName(CInt(report(PropName(Function() _ReportPrintMenu.ReportId))))

                If printerName = String.Empty Then
                    'No default so lets show the dialog so they can select a printer
                    Dim invoicePrinters As New frmBulkInvoicingSelectPrinters
                    invoicePrinters.ShowDialog()
                    ' Whatever the dialog returns is used. If it is empty, HandlePrinting prints
                    ' nothing.
                    _InvoicePrinter = invoicePrinters.InvoicePrinter
                Else
                    _InvoicePrinter = printerName
                End If
            End If


            'Handle the DMS processing if any
            If printDMSCount > 0 Then
                ' The handlers' return values are ignored; row failures are collected in
                ' _ErrorList and _ErrorListOrderNos instead.
                HandleDMS(report)
            End If

            'Handle the email processing if any
            If emailCount > 0 Then
                HandleEmails(report)
            End If

            'Handle the printer processing if any
            If printPrinterCnt > 0 Then
                HandlePrinting(report)
            End If

            'Note that there is currently no handler for the envelopes option


            'At this point the operation has completed


            'Check if there are any errors and report them to the user.
            If Not String.IsNullOrEmpty(_ErrorList) Then

                'Report the error

                PelviriaDlg.Show(_ErrorList, "Error While Bulk Invoicing", MessageBoxButtons.OK, MessageBoxIcon.Error, String.Empty, False, True, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing")

            End If

            ' Undoes the invoiced flag on each failed order. A failure in any one handler undoes
            ' it even if another handler succeeded: order 12 ticked for DMS and email, with DMS
            ' failing, ends up not invoiced.
            If emailCount + printDMSCount + printPrinterCnt > 0 AndAlso cbAutoInvoiced.Checked AndAlso Not _ErrorListOrderNos Is Nothing Then
                For Each errorOrderNo As Integer In _ErrorListOrderNos
                    IXTETOR.Orders.UpdateInvoiced(errorOrderNo, False, Nothing)
                Next
            End If

            ' Unticking the select-all boxes raises their CheckedChanged handlers, which may
            ' rewrite the checkbox cells; the grid is rebuilt just below in any case.
            _AutoInvoiced = True
            cbPrintDMS.Checked = False
            _AutoInvoiced = False
            _InitPrintDMS = True
            cbSendEmail.Checked = False
            _InitPrintDMS = False
            cbPrintPrinting.Checked = False

            ' Reloads on the UI thread and rebuilds the columns. The checkbox columns are unbound,
            ' so every tick is cleared.
            PopulateBulkInvoicing()
            InitColumns()
            CalculateTotals()

            ' On success the dialog closes with OK. After errors it stays open on the reloaded
            ' list, and the error state is cleared for the next attempt.
            If String.IsNullOrEmpty(_ErrorList) Then
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                _ErrorList = String.Empty
                _ErrorListOrderNos = Nothing
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Bulk Invoicing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any unexpected error closes the dialog with Abort.
            DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        If MessageBox.Show("Are you sure you wish to exit?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Ticks or unticks SendEmail only on rows whose address is not DBNull and matches _EmailRegEx,
    ''' leaving other rows as they were. When no row qualifies, or email integration is off, it
    ''' shows a message and unticks the select-all box under the _InitSendEmail guard.
    ''' </summary>
    Private Sub cbSendEmail_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbSendEmail.CheckedChanged

        Try

            If _InitSendEmail Then
                Exit Sub
            End If

            Dim containsValidEmailAddresses As Boolean = False
            If IXTETOR.Config.DocumentManagementOutlookEnabled Then

                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    If dgvr.Cells("EmailAddress").Value IsNot DBNull.Value AndAlso _EmailRegEx.IsMatch(dgvr.Cells("EmailAddress").Value) Then
                        dgvr.Cells("SendEmail").Value = cbSendEmail.Checked
                        containsValidEmailAddresses = True
                    End If
                Next

                ' This check runs when the box is unticked too, so unticking with no valid
                ' addresses also shows the message.
                If Not containsValidEmailAddresses Then
                    PelviriaDlg.Show("None of the customers have an email address specified", "Cannot Email", MessageBoxButtons.OK, MessageBoxIcon.Information, "None of the customers have an email address specified", False, False, Nothing, "http://www.helpcentre.example/Help/finance_bulk_invoicing")
                    ' The guard stops the unticking below from running this handler again.
                    _InitSendEmail = True
                    cbSendEmail.Checked = False
                    _InitSendEmail = False
                End If

            Else
                PelviriaDlg.Show("This feature isn't enabled." & vbNewLine & vbNewLine & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", "Microsoft Outlook Integration Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                _InitSendEmail = True
                cbSendEmail.Checked = False
                _InitSendEmail = False

            End If

        Catch ex As Exception
            MessageBox.Show("Could select all invoices to be sent by email: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' When document management is on, copies the select-all state into every row's PrintDMS cell.
    ''' Otherwise it shows a message and unticks the box under the _InitPrintDMS guard.
    ''' </summary>
    Private Sub cbPrintDMS_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbPrintDMS.CheckedChanged

        Try

            If _InitPrintDMS Then
                Exit Sub
            End If

            If IXTETOR.Config.DocumentManagementEnabled Then

                For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                    dgvr.Cells("PrintDMS").Value = cbPrintDMS.Checked
                Next
                Exit Sub
            Else
                PelviriaDlg.Show("This feature isn't enabled." & vbNewLine & vbNewLine & "Please go to 'Tools > Options > General > Document Management' and select 'Enable Document Management' to enable this feature.", "Document Management Not Enabled", MessageBoxButtons.OK, MessageBoxIcon.Information, "This feature isn't currently enabled. Please go to 'Tools > Options > General > Document Management' and select 'Enable Microsoft Outlook integration' to enable this feature.", False, False, Nothing, "http://www.helpcentre.example/Help/options_general_document_management_system")
                _InitPrintDMS = True
                cbPrintDMS.Checked = False
                _InitPrintDMS = False
            End If


        Catch ex As Exception
            MessageBox.Show("Could not select all invoices to be printed to the DMS: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' No feature check is done here: every row's PrintPrinter cell follows the select-all box.
    ''' </summary>
    Private Sub cbPrintPrinting_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbPrintPrinting.CheckedChanged
        Try

            For Each dgvr As DataGridViewRow In dgvBulkInvoicing.Rows
                dgvr.Cells("PrintPrinter").Value = cbPrintPrinting.Checked
            Next

        Catch ex As Exception
            MessageBox.Show("Could not select all invoices to be printed to a printer: " & ex.Message, "Error Selecting All", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Email folder under PelviriaTemp in the TEMP directory, with everything in it,
    ''' when the form closes. Any failure, such as a file still in use, is ignored so closing is
    ''' never blocked.
    ''' </summary>
    Private Sub frmBulkInvoicing_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'Remove the temporary email files
            If System.IO.Directory.Exists(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\" & "Email") Then
                System.IO.Directory.Delete(System.Environment.GetEnvironmentVariable("TEMP") & "\PelviriaTemp\" & "Email", True)
            End If

        Catch

        End Try
    End Sub
    Private Sub frmBulkInvoicing_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

    End Sub


    ''' <summary>
    ''' Centres the loading panel, fills the paperwork list (which also saves the default), starts
    ''' the background data load, and sets the splitter. A failure shows a message and closes the
    ''' form.
    ''' </summary>
    Private Sub frmBulkInvoicing_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try

            Me.Cursor = Cursors.WaitCursor

            ' Centres the panel over the grid: a grid 400 high with a panel 100 high gives Top
            ' 150.
            pnWaitForData.Top = dgvBulkInvoicing.Height / 2 - (pnWaitForData.Height / 2)
            pnWaitForData.Left = dgvBulkInvoicing.Width / 2 - (pnWaitForData.Width / 2)

            PopulatePaperwork()

            BindDataGrid()

            ' Leaves 80 pixels, scaled, for the lower pane: with height 600 and scaling 1.5 the
            ' splitter sits at 600 - 120 = 480.
            SplitContainer1.SplitterDistance = SplitContainer1.Height - (80 * gScreenScaling)

            ' The line shapes are hidden on scaled displays.
            If gScreenScaling > 1 Then
                LineShape1.Visible = False
                LineShape2.Visible = False
            End If

        Catch ex As Exception
            MessageBox.Show("Could not load invoices: " & ex.Message, "Error Loading Invoices", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub New()

        MyBase.New()

        Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' Unticking the box by hand asks for confirmation; Cancel ticks it again under the
    ''' _AutoInvoiced guard, and OK leaves it unticked. Ticking it needs no confirmation.
    ''' </summary>
    Private Sub cbAutoInvoiced_CheckedChanged(sender As Object, e As EventArgs) Handles cbAutoInvoiced.CheckedChanged

        Try

            If _AutoInvoiced Then
                Exit Sub
            End If

            If Not cbAutoInvoiced.Checked Then
                If PelviriaDlg.Show("This checkbox must be checked when printing invoices." & vbNewLine & vbNewLine & "If you are not printing invoices click the OK button to proceed." & vbNewLine & vbNewLine & "If you are printing invoices, click the Cancel button.", "Automatic Mark As Invoiced", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, "This checkbox must be checked when printing invoices.", True, False, String.Empty, "http://www.helpcentre.example/Help/finance_bulk_invoicing") = Windows.Forms.DialogResult.Cancel Then
                    _AutoInvoiced = True
                    cbAutoInvoiced.Checked = True
                    _AutoInvoiced = False
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Error cbAutoInvoiced_CheckedChanged: " & ex.ToString)
        End Try

    End Sub

    Private Sub frmBulkInvoicing_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        ' Keeps the loading panel centred over the grid as the form is resized.
        pnWaitForData.Top = dgvBulkInvoicing.Height / 2 - (pnWaitForData.Height / 2)
        pnWaitForData.Left = dgvBulkInvoicing.Width / 2 - (pnWaitForData.Width / 2)

    End Sub

    Private ThreadAborted As Boolean = False
    ''' <summary>
    ''' Hides the loading panel and asks the current worker to cancel. The worker checks for
    ''' cancellation only after PopulateBulkInvoicing returns, so the load still runs to the end;
    ''' the completed handler then skips building the grid.
    ''' </summary>
    Private Sub AbortThread()

        pnWaitForData.Visible = False

        ThreadAborted = True
        If Not DataThread Is Nothing Then
            DataThread.CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument is the worker itself, passed in by BindDataGrid, so
    ''' the cancel request can be read after the load; setting e.Cancel makes bw_RunWorkerCompleted
    ''' return early.
    ''' </summary>
    Private Sub BackgroundProcess(sender As Object, e As DoWorkEventArgs) Handles DataThread.DoWork
        Try

            PopulateBulkInvoicing()

            If CType(e.Argument, BackgroundWorker).CancellationPending Then
                e.Cancel = True
                Return
            End If

        Catch ex As Exception
            MessageBox.Show("Could not load bulk invoicing data." & vbNewLine & vbNewLine & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Attached by BindDataGrid to each worker it creates. When the load was not cancelled, it
    ''' binds the grid from _BulkInvoices and fills the totals. An InvalidOperationException is
    ''' ignored without any message.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Try

            If e.Cancelled Then
                Return
            End If


            InitColumns()
            CalculateTotals()

            pnWaitForData.Visible = False

        Catch ex As InvalidOperationException

        Catch ex As Exception
            MessageBox.Show("Could not load bulk invoicing." & vbNewLine & vbNewLine & ex.ToString)
        Finally
            ' Runs even after the early return for a cancelled load, so the panel is hidden, the
            ' worker leaves ThreadList and the cursor is reset.
            pnWaitForData.Visible = False
            Me.ThreadList.Remove(sender)
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Declared WithEvents, so each new BackgroundWorker assigned here is wired to
    ''' BackgroundProcess through its Handles clause.
    ''' </summary>
    Protected WithEvents DataThread As BackgroundWorker = Nothing
    ''' <summary>
    ''' Workers that have been started and have not yet completed; BindDataGrid asks each one to
    ''' cancel before starting another.
    ''' </summary>
    Protected ThreadList As ArrayList = New ArrayList

    ''' <summary>
    ''' Starts a new background load after asking any earlier workers to cancel, then shows the
    ''' loading panel until bw_RunWorkerCompleted hides it.
    ''' </summary>
    Private Sub BindDataGrid()

        Try

            Me.Cursor = Cursors.WaitCursor
            For Each item As BackgroundWorker In ThreadList
                item.CancelAsync()
            Next

            ThreadAborted = False

            DataThread = New BackgroundWorker


            ThreadList.Add(DataThread)

            DataThread.WorkerSupportsCancellation = True


            AddHandler DataThread.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted


            ' The worker is passed as its own argument so BackgroundProcess can read
            ' CancellationPending.
            DataThread.RunWorkerAsync(DataThread)

            pnWaitForData.Visible = True

        Catch ex As Exception
            MessageBox.Show("Could not load bulk invoicing thread." & vbNewLine & vbNewLine & ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Lets the user stop waiting for the data to load.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AbortThread()
    End Sub

    ''' <summary>
    ''' Saves the selected paperwork's ReportId as the default for next time. This also runs when
    ''' PopulatePaperwork sets the index during load; a ReportId that is not numeric leaves the
    ''' saved default unchanged.
    ''' </summary>
    Private Sub tscbPaperwork_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles tscbPaperwork.SelectedIndexChanged

        Try
            Dim report As DataRow = CType(tscbPaperwork.SelectedItem, PaperworkDropDownList).mnu

            If IsNumeric(report(PropName(Function() _ReportPrintMenu.ReportId))) Then
                IXTETOR.Config.BulkInvoicingDefaultPaperworkId = CInt(report(PropName(Function() _ReportPrintMenu.ReportId)))
            End If

        Catch ex As Exception
            MessageBox.Show("Failed to set default paperwork." & vbNewLine & vbNewLine & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Binds a DataTable built from _BulkInvoices, then replaces the generated columns with a fixed
    ''' set. Seven read-only text columns are bound by DataPropertyName, and three checkbox columns
    ''' are unbound, so their ticks are not stored in the data and every rebuild clears them. Widths
    ''' scale with gScreenScaling: 80 at 1.25 gives 100.
    ''' </summary>
    Private Sub InitColumns()

        _InitDataBind = True
        ' The guard makes DataBindingComplete skip InitialiseCheckBoxes during this assignment.
        dgvBulkInvoicing.DataSource = Globals.ToDataTable(_BulkInvoices)
        _InitDataBind = False

        ' Removes the columns generated from the DataTable so only the columns defined below
        ' remain.
        dgvBulkInvoicing.Columns.Clear()

        Dim column As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()

        With column
            .Name = "OrderNo"
            .HeaderText = "Order No"
            .DataPropertyName = "OrderNo"
            .ReadOnly = True
            .Width = 80 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "Customer"
            .HeaderText = "Customer"
            .DataPropertyName = "Customer"
            .ReadOnly = True
            .Width = 120 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "Comments"
            .HeaderText = "Comments"
            .DataPropertyName = "Comments"
            .ReadOnly = True
            .Width = 120 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "DateOrdered"
            .HeaderText = "Date Ordered"
            .DataPropertyName = "DateOrdered"
            .ReadOnly = True
            .Width = 100 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "InvoiceTotal"
            .HeaderText = "Invoice Total"
            .DataPropertyName = "InvoiceTotal"
            .ReadOnly = True
            .Width = 80 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "TotalDue"
            .HeaderText = "Total Due"
            .DataPropertyName = "TotalDue"
            .ReadOnly = True
            .Width = 80 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()

        With column
            .Name = "EmailAddress"
            .HeaderText = "Email Address"
            .DataPropertyName = "EmailAddress"
            .ReadOnly = True
            .Width = 120 * gScreenScaling
        End With

        dgvBulkInvoicing.Columns.Add(column)

        ' The checkbox columns have no DataPropertyName, so CellClick and the select-all handlers
        ' own their values.
        Dim cbcolumn As New DataGridViewCheckBoxColumn
        With cbcolumn
            .Name = "SendEmail"
            .HeaderText = "Send as Email"
            .Width = 99 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With
        dgvBulkInvoicing.Columns.Add(cbcolumn)

        cbcolumn = New DataGridViewCheckBoxColumn
        With cbcolumn
            .Name = "PrintDMS"
            .HeaderText = "Print to DMS"
            .Width = 90 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With
        dgvBulkInvoicing.Columns.Add(cbcolumn)

        cbcolumn = New DataGridViewCheckBoxColumn
        With cbcolumn
            .Name = "PrintPrinter"
            .HeaderText = "Print to Printer"
            .Width = 90 * gScreenScaling
            .Resizable = DataGridViewTriState.False
        End With

        dgvBulkInvoicing.Columns.Add(cbcolumn)


        ' The columns are new, so the total labels and select-all panel are realigned to them.
        PositionColumnDependents()

    End Sub

    ''' <summary>
    ''' Holds an order number and a file name that cannot be changed after construction. OrderNo is
    ''' exposed as a String, so the Integer is converted when read: 42 becomes "42".
    ''' </summary>
    Private Class AutoSaveOrderNoFileNameClass
        Private _OrderNo As Integer = 0
        Private _FileName As String = String.Empty

        Public ReadOnly Property OrderNo As String
            Get
                Return _OrderNo
            End Get

        End Property

        Public ReadOnly Property FileName As String
            Get
                Return _FileName
            End Get

        End Property

        Public Sub New(Order_No As Integer, File_Name As String)
            _OrderNo = Order_No
            _FileName = File_Name
        End Sub
    End Class
End Class
