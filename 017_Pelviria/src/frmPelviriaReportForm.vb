' Shows a report as a zoomable, page-by-page preview and lets the user print it, save it as PDF,
' or attach the PDF to an Outlook email. The constructor stores the keys, report id and print
' options; Load then builds a PrintReport from them, works out screen dots per millimetre and
' either applies the first zoom or, when preview is off, prints at once and closes. Shown restores
' the saved window geometry, then runs the first set mode of NoPreview, AutoSave or AutoEmail and
' closes, or otherwise sets up the toolbar for interactive use. Report, CurrentPage and Zoom drive
' painting and navigation, while _FileName and _AutoSaveFileName carry file paths between the save
' and email methods. The two bulk-invoicer methods build their own PrintReport, so they do not
' depend on Load having run.
Imports System.Runtime.InteropServices
Imports Pelviria.WPF.Framework.Views


Public Class frmPelviriaReportForm

    ''' <summary>
    ''' One-based number of the page pnReport paints; the navigation handlers keep it between 1 and
    ''' Report.TotalPageCount().
    ''' </summary>
    Dim CurrentPage As Integer = 1
    ''' <summary>
    ''' Filled by SetupCustomText from Paperwork.Description and used in titles and messages; it
    ''' stays empty until InitToolbar has run.
    ''' </summary>
    Dim FriendlyReportTypeName As String = String.Empty
    ''' <summary>
    ''' Built in Load or by the bulk-invoicer methods; every page count, screen paint, print and PDF
    ''' export reads from it.
    ''' </summary>
    Dim Report As PrintReport
    ''' <summary>
    ''' Scale factor where 1.0 is 100%; SetPageZoom multiplies page millimetres by
    ''' ScreenDotsPerMillimeter and this to size the panel.
    ''' </summary>
    Dim Zoom As Double = 1.0 '100%
    ''' <summary>
    ''' Set in Load from DpiX / 25.4, e.g. 96 DPI gives about 3.78; until Load runs it is zero, so
    ''' the fit-to-page scaling must not run earlier.
    ''' </summary>
    Dim ScreenDotsPerMillimeter As Double = 0.0

    ''' <summary>
    ''' Raised from the constructor when the copies prompt is cancelled, so no form instance reaches
    ''' the caller, which must catch it.
    ''' </summary>
    Public Class UserCancelledPrintQtyDlgException
        Inherits Exception
    End Class
    ''' <summary>
    ''' Preview False makes Load print straight away without the print dialog and then close; DMS
    ''' supplies document folder paths and collision-free file names.
    ''' </summary>
    Public Sub New(ByVal PrimaryKeys As List(Of Integer), ByVal ReportId As Integer, ByVal arg As Integer?, ByVal PrintQty As Integer, ByVal PromptForQty As Boolean, ByVal Preview As Boolean, ByVal PrinterName As String, ByVal DMS As frmDocumentBrowser)
        InitializeComponent()

        ' _Preview starts as True, and this is the only place that clears it.
        If Not Preview Then
            _Preview = False
        End If

        DMSForm = DMS

        Me.PrintQty = PrintQty

        If PromptForQty = True Then
            ' The prompt is seeded with the passed quantity; any result other than Cancel takes
            ' the spinner's value.
            Using dlg As New frmPrintQtyPrompt()
            dlg.nudCopies.Value = Me.PrintQty
            Dim Result As DialogResult = dlg.ShowDialog()
            If Result <> DialogResult.Cancel Then
                Me.PrintQty = dlg.nudCopies.Value
            Else
                Throw New UserCancelledPrintQtyDlgException()
            End If
            End Using
        End If

        ' The report is not built here; Load creates the PrintReport from these values.
        Me.PrimaryKeys = PrimaryKeys
        Me.ReportId = ReportId
        Me.PrinterName = PrinterName

        Me.Arg = arg
    End Sub

    Public Property [ReportId]() As Integer
        Get
            Return _ReportId
        End Get
        Set(value As Integer)
            _ReportId = value
        End Set
    End Property
    Private _ReportId As Integer

    Public Property [PrimaryKeys]() As List(Of Integer)
        Get
            Return _PrimaryKeys
        End Get
        Set(value As List(Of Integer))
            _PrimaryKeys = value
        End Set
    End Property
    Private _PrimaryKeys As List(Of Integer)

    Public Property [Arg]() As Integer?
        Get
            Return _Arg
        End Get
        Set(value As Integer?)
            _Arg = value
        End Set
    End Property
    Private _Arg As Integer?

    Public Property [PrintQty]() As Integer
        Get
            Return _PrintQty
        End Get
        Set(ByVal value As Integer)
            _PrintQty = value
        End Set
    End Property
    Private _PrintQty As Integer

    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property
    Private _PrinterName As String = String.Empty

    ''' <summary>
    ''' Read only by Shown, where True saves the PDF to the document folder and closes the form.
    ''' </summary>
    Public WriteOnly Property [AutoSave]() As Boolean
        Set(ByVal value As Boolean)
            _AutoSave = value
        End Set
    End Property
    Private _AutoSave As Boolean = False

    ''' <summary>
    ''' Read only by Shown, where True saves a temporary PDF, opens an email with it and closes the
    ''' form.
    ''' </summary>
    Public WriteOnly Property [AutoEmail]() As Boolean
        Set(ByVal value As Boolean)
            _AutoEmail = value
        End Set
    End Property
    Private _AutoEmail As Boolean = False

    Public WriteOnly Property [SelectedPrinter]() As String
        Set(ByVal value As String)
            _SelectedPrinter = value
        End Set
    End Property
    Private _SelectedPrinter As String = String.Empty

    Private _Preview As Boolean = True


    ''' <summary>
    ''' Chooses file names, email subjects and recipients; neither constructor sets it, so callers
    ''' assign it before saving or emailing.
    ''' </summary>
    Public Property [ReportType]() As IXTETOR.Paperwork.ReportTypes
        Get
            Return _ReportType
        End Get
        Set(ByVal value As IXTETOR.Paperwork.ReportTypes)
            _ReportType = value
        End Set
    End Property
    Private _ReportType As IXTETOR.Paperwork.ReportTypes


    ''' <summary>
    ''' Provides the root folder, its creation and GetFilenameCopy, and is given the customer, order
    ''' or purchase number before an email is built.
    ''' </summary>
    Public Property [DMSForm]() As frmDocumentBrowser
        Get
            Return _DMSForm
        End Get
        Set(ByVal value As frmDocumentBrowser)
            _DMSForm = value
        End Set
    End Property
    Private _DMSForm As frmDocumentBrowser = Nothing

    ''' <summary>
    ''' Used only in the temporary file names of the auto-email paths; the bulk path sets it from
    ''' its argument.
    ''' </summary>
    Public Property [OrderNo]() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property
    Private _OrderNo As Integer = 0

    ''' <summary>
    ''' When True, Shown closes the form at once, after Load has already built the report.
    ''' </summary>
    Public Property [NoPreview]() As Boolean
        Get
            Return _NoPreview
        End Get
        Set(ByVal value As Boolean)
            _NoPreview = value
        End Set
    End Property
    Private _NoPreview As Boolean = False


    ''' <summary>
    ''' When not empty, the email code attaches this existing file instead of saving a new one into
    ''' the document folder; AutoSave fills it with the path it saved.
    ''' </summary>
    Public Property [AutoSaveFileName]() As String
        Get
            Return _AutoSaveFileName
        End Get
        Set(ByVal value As String)
            _AutoSaveFileName = value
        End Set
    End Property
    Private _AutoSaveFileName As String = String.Empty

    ''' <summary>
    ''' Working path shared by the save and email methods; each of them overwrites it before use.
    ''' </summary>
    Private _FileName As String = String.Empty


    ''' <summary>
    ''' Called from Shown only in the interactive case; it sets button states and texts before
    ''' SetupCustomText fills their placeholders.
    ''' </summary>
    Friend Sub InitToolbar()
        btnSavePDF.Enabled = False
        btnEmail.Enabled = False
        btnPrint.Enabled = True

        If IXTETOR.Config.DocumentManagementEnabled Then
            btnSavePDF.Enabled = True
            ' The {0} placeholder is filled by SetupCustomText, so this assignment has to come
            ' before that call.
            btnSavePDF.Text = "Save {0} to documents folder as PDF"

            If IXTETOR.Config.DocumentManagementOutlookEnabled Then
                btnEmail.Enabled = True
                btnEmail.Text = "Email {0} as Outlook attachment..."
            End If
        End If

        SetupCustomText()

        ' Populate text boxes with values
        Dim totalNumberOfPages As Integer = Report.TotalPageCount()
        ' A three-page report shows "/3" beside the page box.
        lblPageCount.Text = "/" & totalNumberOfPages
        If totalNumberOfPages > 1 Then
            btnNavFwd.Enabled = True
            btnNavLast.Enabled = True
        End If

        txtPageNum.Text = CurrentPage
        ' With a single page there is nowhere to go, so the page box is made read-only.
        If totalNumberOfPages = 1 Then
            txtPageNum.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' The document-folder file name uses only the first key, so several keys are refused. The wait
    ''' form is closed in Finally on success and failure alike, and the success message shows only
    ''' when the save returned normally.
    ''' </summary>
    Private Sub SaveReportToPDF()
        If PrimaryKeys.Count > 1 Then
            MessageBox.Show("You cannot save this document to the DMS because it contains paperwork for multiple customers." & vbCrLf & vbCrLf & "Either re-load the document for a single customer, or you can use the 'Save as...' button to save this document to a place of your choice.")
            Return
        End If

        Dim dlg As frmGenReportFormTimeWaster = New frmGenReportFormTimeWaster()
        ' String.Format puts the lowercased report name into any placeholder in the wait form's
        ' texts.
        dlg.Text = String.Format(dlg.Text, FriendlyReportTypeName.ToLower)
        dlg.lblMain.Text = String.Format(dlg.lblMain.Text, FriendlyReportTypeName.ToLower)
        dlg.Show(Me)

        Try
            Me.AutoSaveReportToPDF()
        Catch ex As Exception
            MessageBox.Show("Could not save document - " & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return
        Finally
            dlg.Close()
            dlg.Dispose()
        End Try

        MessageBox.Show(FriendlyReportTypeName & " saved OK.", "Document Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Names the file root\Description plus a space plus the customer number for customer orders or
    ''' the raw key otherwise, e.g. "Invoice" and key 42 give root\Invoice 42.pdf. An existing file
    ''' is replaced by the name GetFilenameCopy returns, and each page is drawn onto its own new PDF
    ''' page. Returns the path saved; errors are traced and rethrown, and Finally restores the
    ''' cursor.
    ''' </summary>
    Function AutoSaveReportToPDF() As String
        Try
            Cursor = Cursors.WaitCursor

            Trace.TraceInformation("AutoSaveReportToPDF()")

            ' We have to create the 'customers' folder - this would have been created by the 
            ' documents form on display, but the user may have not have opened the DMS, and is
            ' just automatically saving the report to the DMS.
            If DMSForm.RootFolderExists() = False Then
                Trace.TraceInformation("AutoSaveReportToPDF() - Creating root DMS folder.")
                DMSForm.CreateRootFolder()
            End If

            _FileName = DMSForm.RootFolderPath()
            Trace.TraceInformation($"AutoSaveReportToPDF() - Root DMS path: '{_FileName}'")

            If ReportType = IXTETOR.Paperwork.ReportTypes.CustomerOrder Then
                _FileName &= "\" & IXTETOR.Paperwork.Description(ReportId) & " " & IXTETOR.Customers.CustomerNo(PrimaryKeys(0)) & ".pdf"
            Else
                _FileName &= "\" & IXTETOR.Paperwork.Description(ReportId) & " " & PrimaryKeys(0) & ".pdf"
            End If

            Trace.TraceInformation($"AutoSaveReportToPDF() - Path with description and pk: '{_FileName}'")

            ' Check if the file already exists:-
            If IO.File.Exists(_FileName) Then
                Trace.TraceInformation($"AutoSaveReportToPDF() - File already exists - renaming...")
                _FileName = DMSForm.GetFilenameCopy(_FileName)
            End If

            Dim Document As New PdfSharp.Pdf.PdfDocument()
            Document.Info.Title = "Created by Pelviria - www.pelviria.example"

            ' Pages are one-based, as in CurrentPage, and drawn at zoom 1.0 as for printing; a
            ' report with no pages gives a PDF with no pages.
            For PageCount As Integer = 1 To Report.TotalPageCount()
                Dim Page As PdfSharp.Pdf.PdfPage = Document.AddPage()
                Dim Graphics As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(Page)
                Report.GetPageGraphics(PageCount, Graphics, 1.0)
            Next

            Trace.TraceInformation($"AutoSaveReportToPDF() - Attempting to save filename: '{_FileName}'")
            Document.Save(_FileName)

            Return _FileName
        Catch ex As Exception
            Trace.TraceError($"AutoSaveReportToPDF() - EXCEPTION: {IXTETOR.Exceptions.ToString(ex)}")
            ' Rethrown so SaveReportToPDF or Shown can report the failure to the user.
            Throw
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns without doing anything when no DMS form was supplied; builds its own report without
    ''' an arg, then saves it to the document folder.
    ''' </summary>
    Sub SaveReportToPDFForBulkInvoicer()
        Try
            If _DMSForm Is Nothing Then Return

            Report = New PrintReport(PrimaryKeys, ReportId, Nothing)

            Me.AutoSaveReportToPDF()
        Catch ex As Exception
            Throw ex
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' OrderNo is set first because the temporary file name built in the next call uses it.
    ''' </summary>
    Sub AttachReportViaOutlookForBulkInvoicer(ByVal OrderNumber As Integer)
        Try
            If _DMSForm Is Nothing Then Return

            Report = New PrintReport(PrimaryKeys, ReportId, Nothing)
            Me.OrderNo = OrderNumber
            Me.AutoEmailReportViaOutlookViaBulkInvoicer()
        Catch ex As Exception
            Throw ex
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' When no file was saved yet, writes the PDF to TEMP\PelviriaTemp\Email, e.g. "Invoice" and
    ''' order 17 give Invoice 17.pdf there, and records the path. EmailReportViaOutlook then
    ''' attaches that file instead of saving into the document folder.
    ''' </summary>
    Private Sub AutoEmailReportViaOutlookViaBulkInvoicer()
        If String.IsNullOrEmpty(_AutoSaveFileName) Then
            ' Auto email has just been called - attempt to save file to temp location:-
            _FileName = System.Environment.GetEnvironmentVariable("TEMP") + "\" + "PelviriaTemp\Email"
            If Not System.IO.Directory.Exists(_FileName) Then
                System.IO.Directory.CreateDirectory(_FileName)
            End If

            Select Case ReportType
                Case IXTETOR.Paperwork.ReportTypes.CustomerOrder
                    _FileName &= "\" & IXTETOR.Paperwork.Description(ReportId) & " " & OrderNo & ".pdf"
                Case IXTETOR.Paperwork.ReportTypes.SupplierInvoice
                    _FileName &= "\" & IXTETOR.Paperwork.Description(ReportId) & " " & OrderNo & ".pdf"
            End Select

            If System.IO.File.Exists(_FileName) Then
                _FileName = DMSForm.GetFilenameCopy(_FileName)
            End If

            ' Setting this makes EmailReportViaOutlook take its branch that attaches an existing
            ' file.
            _AutoSaveFileName = _FileName

            SaveReportAs(_FileName)
        End If

        EmailReportViaOutlook()

    End Sub

    ''' <summary>
    ''' Same flow as the bulk variant, but the temporary name is built for every report type from
    ''' the description and OrderNo.
    ''' </summary>
    Private Sub AutoEmailReportViaOutlook()
        If String.IsNullOrEmpty(_AutoSaveFileName) Then
            ' Auto email has just been called - attempt to save file to temp location:-
            _AutoSaveFileName = System.Environment.GetEnvironmentVariable("TEMP") + "\" + "PelviriaTemp\Email"
            If Not System.IO.Directory.Exists(_AutoSaveFileName) Then
                System.IO.Directory.CreateDirectory(_AutoSaveFileName)
            End If
            _FileName = _AutoSaveFileName & "\" & IXTETOR.Paperwork.Description(ReportId) & " " & OrderNo & ".pdf"

            If System.IO.File.Exists(_FileName) Then
                _FileName = DMSForm.GetFilenameCopy(_FileName)
            End If

            _AutoSaveFileName = _FileName
            SaveReportAs(_AutoSaveFileName)
        End If

        EmailReportViaOutlook()

    End Sub

    ''' <summary>
    ''' Sets the DMS form's context, gets Outlook and a new mail item, picks the recipient, then
    ''' saves a new PDF or reuses the saved one, attaches it and displays the message. Each failing
    ''' step is rewrapped with a short label and reaches the outer Catch, which shows it in a
    ''' dialog.
    ''' </summary>
    Private Sub EmailReportViaOutlook()
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = Nothing
        Dim oMsg As Microsoft.Office.Interop.Outlook.MailItem = Nothing

        Try
            Cursor = Cursors.WaitCursor
            ' Report types not listed here leave the DMS form's numbers untouched.
            Select Case ReportType
                Case IXTETOR.Paperwork.ReportTypes.CustomerOrder
                    DMSForm.CustomerNo = IXTETOR.Customers.CustomerNo(PrimaryKeys.Item(0))
                Case IXTETOR.Paperwork.ReportTypes.SupplierInvoice
                    DMSForm.OrderNo = PrimaryKeys.Item(0)
                Case IXTETOR.Paperwork.ReportTypes.SupplierOrder
                    DMSForm.PurchaseNo = PrimaryKeys.Item(0)
            End Select
            Try
                oApp = GetOutlookApplication()
            Catch ex As Exception
                Throw New Exception("Could not create Outlook.Application - " & ex.ToString)
            End Try
            Try
                oMsg = DirectCast(oApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
            Catch ex As Exception
                Throw New Exception("Could not create Outlook.OlItemType.olMailItem - " & ex.ToString)
            End Try

            ' For customer orders the key is a customer id; for supplier orders it is a purchase
            ' id leading to the supplier; every other type, supplier invoices included, treats it
            ' as an order id leading to the customer.
            Select Case ReportType
                Case IXTETOR.Paperwork.ReportTypes.CustomerOrder
                    oMsg.To = IXTETOR.Customers.Email(PrimaryKeys.Item(0))
                Case IXTETOR.Paperwork.ReportTypes.SupplierOrder
                    oMsg.To = IXTETOR.Suppliers.Email(IXTETOR.Purchases.SupplierId(PrimaryKeys.Item(0)))
                Case Else 'Job Card and Orders
                    oMsg.To = IXTETOR.Customers.Email(IXTETOR.Orders.CustomerId(PrimaryKeys.Item(0)))
            End Select

            ' btnEmail clears _AutoSaveFileName, so the interactive path always saves a fresh copy
            ' into the document folder, named as AutoSaveReportToPDF names it.
            If String.IsNullOrEmpty(_AutoSaveFileName) Then
                If DMSForm.RootFolderExists() = False Then
                    DMSForm.CreateRootFolder()
                End If
                _FileName = DMSForm.RootFolderPath()
                Dim description As String = IXTETOR.Paperwork.Description(ReportId)

                Select Case ReportType
                    Case IXTETOR.Paperwork.ReportTypes.CustomerOrder
                        _FileName &= "\" & description & " " & IXTETOR.Customers.CustomerNo(PrimaryKeys(0)) & ".pdf"
                        oMsg.Subject = description & " " & IXTETOR.Customers.CustomerNo(PrimaryKeys(0))
                    Case Else
                        _FileName &= "\" & description & " " & PrimaryKeys(0) & ".pdf"
                        oMsg.Subject = description & " " & PrimaryKeys(0)
                End Select

                ' Check if the file already exists:-
                If IO.File.Exists(_FileName) Then
                    _FileName = DMSForm.GetFilenameCopy(_FileName)
                End If

                SaveReportAs(_FileName)
            Else
                ' Just set the email subject.
                Select Case ReportType
                    Case IXTETOR.Paperwork.ReportTypes.CustomerOrder
                        oMsg.Subject = IXTETOR.Paperwork.Description(ReportId) & " " & IXTETOR.Customers.CustomerNo(PrimaryKeys(0))
                    Case Else
                        oMsg.Subject = IXTETOR.Paperwork.Description(ReportId) & " " & PrimaryKeys(0)
                End Select

                ' Override the filename variable defined in this class (optional parameter can be passed in that is the filename of a filename that has already been saved).
                _FileName = _AutoSaveFileName
            End If

            Try
                ' The file must already exist here, so a failed SaveReportAs above skips this step
                ' through the outer Catch.
                oMsg.Attachments.Add(_FileName, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue)
            Catch ex As Exception
                Throw New Exception("Could not add attachment to email - " & ex.ToString)
            End Try

            Try
                ' Display opens the message for the user to edit and send; nothing is sent by this
                ' code.
                oMsg.Display()
            Catch ex As Exception
                Throw New Exception("Could not add display email - " & ex.ToString)
            End Try

        Catch ex As Exception
            Globals.PelviriaDlg.Show("Could not attach paperwork to email." & vbCrLf & vbCrLf & "Please contact Pelviria support asking for help with the following error message:" & vbCrLf & vbCrLf & ex.ToString(), "Email Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Finally
            Cursor = Cursors.Default
            ' Releases the mail item, then the application wrapper, whether or not an earlier step
            ' failed.
            If oMsg IsNot Nothing Then
                Marshal.ReleaseComObject(oMsg)
                oMsg = Nothing
            End If
            If oApp IsNot Nothing Then
                Marshal.ReleaseComObject(oApp)
                oApp = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An already running Outlook is reused. When there is none, or it can't be had or used
    ''' here, a new instance is created.
    ''' </summary>
    Private Function GetOutlookApplication() As Microsoft.Office.Interop.Outlook.Application
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = Nothing
        ' check for a running instance of Outlook...
        Try
            ' GetActiveObject looks up a running instance by ProgID and throws when none is
            ' registered, which sends control to the Catch.
            oApp = DirectCast(Marshal.GetActiveObject("Outlook.Application"), Microsoft.Office.Interop.Outlook.Application)
        Catch ex As Exception
            ' no running instance of Outlook, so create a new one
            oApp = New Microsoft.Office.Interop.Outlook.ApplicationClass()
        End Try
        Return oApp
    End Function

    ''' <summary>
    ''' Draws the same one-based pages at zoom 1.0 as AutoSaveReportToPDF but to the given path
    ''' without an existence check; callers wanting a unique name call GetFilenameCopy first.
    ''' </summary>
    Private Sub SaveReportAs(ByVal FileNameAndPath As String)
        Try
            Cursor = Cursors.WaitCursor
            Dim Document As New PdfSharp.Pdf.PdfDocument()
            Document.Info.Title = "Created by Pelviria - www.pelviria.example"

            For PageCount As Integer = 1 To Report.TotalPageCount()
                Dim Page As PdfSharp.Pdf.PdfPage = Document.AddPage()
                Dim Graphics As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(Page)
                Report.GetPageGraphics(PageCount, Graphics, 1.0)
            Next
            Document.Save(FileNameAndPath)
        Catch ex As Exception
            Throw ex
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' One key gives a title such as "Invoice 42", or the customer number for customer orders;
    ''' several keys append "s", so three invoices give "Invoices".
    ''' </summary>
    Private Sub SetupCustomText()
        FriendlyReportTypeName = IXTETOR.Paperwork.Description(ReportId)

        If _ReportType = IXTETOR.Paperwork.ReportTypes.CustomerOrder Then
            'We can append the customer number to the form text 
            Text = FriendlyReportTypeName & IIf(PrimaryKeys.Count = 1, " " & IXTETOR.Customers.CustomerNo(PrimaryKeys(0)), "s")
        Else
            Text = FriendlyReportTypeName & IIf(PrimaryKeys.Count = 1, " " & PrimaryKeys(0), "s")
        End If
        ' Buttons not given text in InitToolbar keep their designer text, formatted the same way.
        btnSavePDF.Text = String.Format(btnSavePDF.Text, FriendlyReportTypeName.ToLower)
        btnSavePDF.ToolTipText = btnSavePDF.Text
        btnEmail.Text = String.Format(btnEmail.Text, FriendlyReportTypeName.ToLower)
        btnEmail.ToolTipText = btnEmail.Text
        btnPrint.Text = String.Format(btnPrint.Text, FriendlyReportTypeName.ToLower)
        btnPrint.ToolTipText = btnPrint.Text
    End Sub

    Private Sub PageWidthToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PageWidthToolStripMenuItem.Click
        ScalePageWidth()
    End Sub


    ''' <summary>
    ''' Available width is the container width less the panel's left offset, used as a margin, and
    ''' 20 pixels when a vertical scroll bar shows. With width 820, offset 10 and the bar visible, W
    ''' is 790; a 210 mm page at 96 DPI is about 793.7 px, so Zoom is about 0.995.
    ''' </summary>
    Private Sub ScalePageWidth()
        Dim Margin As Integer = pnReport.Left
        Dim ScrollXOffset As Integer = 0

        If pnContainer.VerticalScroll.Visible Then
            ScrollXOffset = 20
        End If
        Dim W As Integer = pnContainer.Width - Margin - ScrollXOffset
        Zoom = W / (Report.PageWidth * ScreenDotsPerMillimeter)
        SetPageZoom()

        'If the vertical scroll bar is visible and reduces the width of the container,
        'we need to redo the scaling 
        If ScrollXOffset = 0 AndAlso pnContainer.VerticalScroll.Visible Then
            ScrollXOffset = 20
            W = pnContainer.Width - Margin - ScrollXOffset
            Zoom = W / (Report.PageWidth * ScreenDotsPerMillimeter)
            SetPageZoom()
        End If
    End Sub

    ''' <summary>
    ''' Height version of ScalePageWidth, using the panel's top offset as margin and 20 pixels for a
    ''' horizontal scroll bar.
    ''' </summary>
    Private Sub ScalePageHeight()
        Dim Margin As Integer = pnReport.Top
        Dim ScrollYOffset As Integer = 0

        If pnContainer.HorizontalScroll.Visible Then
            ScrollYOffset = 20
        End If
        Dim H As Integer = pnContainer.Height - Margin - ScrollYOffset
        Zoom = H / (Report.PageHeight * ScreenDotsPerMillimeter)
        SetPageZoom()

        'Redo the scaling if adding a vertical scroll bar reduces the available height 
        'and causes a horizontal scroll bar to appear 
        If ScrollYOffset = 0 AndAlso pnContainer.HorizontalScroll.Visible Then
            ScrollYOffset = 20
            H = pnContainer.Height - Margin - ScrollYOffset
            Zoom = H / (Report.PageHeight * ScreenDotsPerMillimeter)
            SetPageZoom()
        ElseIf ScrollYOffset <> 0 AndAlso Not pnContainer.HorizontalScroll.Visible Then
            'Redo the scaling if removing the horizontal scroll bar increases the available height and causes 
            'the vertical scroll bar to disappear 
            H = pnContainer.Height - Margin
            Zoom = H / (Report.PageHeight * ScreenDotsPerMillimeter)
            SetPageZoom()
        End If
    End Sub

    ''' <summary>
    ''' A 1000 x 600 container has ratio about 1.67 and an A4 page 210 / 297 about 0.71; the
    ''' container is proportionally wider, so height limits and ScalePageHeight is used.
    ''' </summary>
    Private Sub WholePageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles WholePageToolStripMenuItem.Click
        Dim ClientAspectRatio As Double = pnContainer.Width / pnContainer.Height
        Dim PageAspectRatio As Double = Report.PageWidth / Report.PageHeight

        'Since we need to compare aspect ratios, a page that is proportionally wider than the client
        'area will have an aspect ratio which is greater than the client aspect ratio 
        If ClientAspectRatio > PageAspectRatio Then
            ScalePageHeight()
        Else
            ScalePageWidth()
        End If
    End Sub

    ''' <summary>
    ''' These menu items set fixed zoom levels from 4.0 down to 0.25, each applied by SetPageZoom.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Zoom = 4.0
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Zoom = 3.0
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Zoom = 2.0
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem5.Click
        Zoom = 1.0
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem6.Click
        Zoom = 0.75
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem7.Click
        Zoom = 0.5
        SetPageZoom()
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem8.Click
        Zoom = 0.25
        SetPageZoom()
    End Sub

    ''' <summary>
    ''' Acts only on Enter with numeric text; a number above the page count or at or below zero is
    ''' replaced by the last page, so 0 or 9 in a five-page report gives 5.
    ''' </summary>
    Private Sub txtPageNum_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPageNum.KeyUp
        If (e.KeyCode = Keys.Enter) AndAlso (IsNumeric(txtPageNum.Text)) Then
            If ((CInt(txtPageNum.Text) > Report.TotalPageCount()) OrElse (CInt(txtPageNum.Text) <= 0)) Then
                txtPageNum.Text = CStr(Report.TotalPageCount())
            End If

            CurrentPage = CInt(txtPageNum.Text)
            ' All four buttons are enabled first and then disabled at whichever end the new page
            ' lies on, which covers a single page too.
            btnNavFwd.Enabled = True
            btnNavLast.Enabled = True
            btnNavBack.Enabled = True
            btnNavFirst.Enabled = True

            If (CurrentPage = Report.TotalPageCount()) Then
                btnNavFwd.Enabled = False
                btnNavLast.Enabled = False
            End If

            If (CurrentPage = 1) Then
                btnNavBack.Enabled = False
                btnNavFirst.Enabled = False
            End If

            pnReport.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Relies on this button being disabled on the last page, so the page never goes past
    ''' TotalPageCount.
    ''' </summary>
    Private Sub btnNavFwd_Click(sender As System.Object, e As System.EventArgs) Handles btnNavFwd.Click
        CurrentPage += 1
        tsslCurrentPage.Text = "Current Page: " & CurrentPage
        txtPageNum.Text = CStr(CurrentPage)
        btnNavBack.Enabled = True
        btnNavFirst.Enabled = True

        If (CurrentPage = Report.TotalPageCount()) Then
            btnNavFwd.Enabled = False
            btnNavLast.Enabled = False
        End If

        pnReport.Invalidate()
    End Sub

    Private Sub btnNavLast_Click(sender As System.Object, e As System.EventArgs) Handles btnNavLast.Click
        CurrentPage = Report.TotalPageCount()
        tsslCurrentPage.Text = "Current Page: " & CurrentPage
        txtPageNum.Text = CStr(CurrentPage)
        btnNavBack.Enabled = True
        btnNavFirst.Enabled = True
        btnNavFwd.Enabled = False
        btnNavLast.Enabled = False
        pnReport.Invalidate()
    End Sub

    Private Sub btnNavFirst_Click(sender As System.Object, e As System.EventArgs) Handles btnNavFirst.Click
        CurrentPage = 1
        tsslCurrentPage.Text = "Current Page: " & CurrentPage
        txtPageNum.Text = CStr(CurrentPage)
        btnNavBack.Enabled = False
        btnNavFirst.Enabled = False
        btnNavFwd.Enabled = True
        btnNavLast.Enabled = True
        pnReport.Invalidate()
    End Sub

    ''' <summary>
    ''' Relies on this button being disabled on page 1, so the page never drops below 1.
    ''' </summary>
    Private Sub btnNavBack_Click(sender As System.Object, e As System.EventArgs) Handles btnNavBack.Click
        CurrentPage -= 1
        tsslCurrentPage.Text = "Current Page: " & CurrentPage
        txtPageNum.Text = CStr(CurrentPage)

        If (CurrentPage = 1) Then
            btnNavBack.Enabled = False
            btnNavFirst.Enabled = False
        End If

        btnNavFwd.Enabled = True
        btnNavLast.Enabled = True
        pnReport.Invalidate()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePDF.Click
        SaveReportToPDF()
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click

    End Sub

    ''' <summary>
    ''' With one key and document management on, the dialog starts in the document folder. The wait
    ''' form is shown without a modal loop, and DoEvents lets it paint before the blocking save;
    ''' Finally disposes it whether or not the save worked.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click

        Dim TimeWaster As frmGenReportFormTimeWaster = Nothing

        Try
            Cursor = Cursors.WaitCursor
            ' Save to DMS folder - important so that WinticketSystem can register the new paperwork has been saved to the DMS.
            If PrimaryKeys.Count = 1 AndAlso IXTETOR.Config.DocumentManagementEnabled Then
                If DMSForm.RootFolderExists() = False Then
                    DMSForm.CreateRootFolder()
                End If
                Dim RootDocsFolder As String = DMSForm.RootFolderPath()
                ' Doubled backslashes are collapsed, so "X\\Docs" becomes "X\Docs" before it is
                ' used as the start folder.
                RootDocsFolder = RootDocsFolder.Replace("\\", "\")
                SaveFileDialog1.InitialDirectory = RootDocsFolder
            End If

            ' Cancelling returns here; Finally still restores the cursor.
            If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return

            ' Display the time waster form whilst the user waits for the save.
            TimeWaster = New frmGenReportFormTimeWaster
            TimeWaster.lblMain.Text = String.Format(TimeWaster.lblMain.Text, FriendlyReportTypeName.ToLower)
            TimeWaster.Text = String.Format(TimeWaster.Text, FriendlyReportTypeName.ToLower)
            TimeWaster.Show()
            Application.DoEvents()

            SaveReportAs(SaveFileDialog1.FileName)

            ' Cancel the time waster form.
            TimeWaster.Close()

            MessageBox.Show(FriendlyReportTypeName & " saved OK.", "Document Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Could not save document - " & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            Cursor = Cursors.Default
            If TimeWaster IsNot Nothing Then
                TimeWaster.Dispose()
            End If
        End Try
    End Sub

    Private Sub btnEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnEmail.Click
        If (PrimaryKeys.Count > 1) Then
            MessageBox.Show("You cannot email this document because it contains paperwork for multiple customers." & vbCrLf & vbCrLf & "Either re-load the document for a single customer, or you can use the 'Save as...' button to save this document to a place of your choice.")
            Return
        End If
        ' Clearing this makes EmailReportViaOutlook save a fresh copy to the document folder
        ' instead of reusing a file saved earlier.
        _AutoSaveFileName = String.Empty
        EmailReportViaOutlook()
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Print()
    End Sub

    ''' <summary>
    ''' The settings object comes from PrintDialog1, so the printer name and copies set here are
    ''' what the dialog shows. Any exception is reported in a message box, and the button is re-enabled even after a
    ''' cancel.
    ''' </summary>
    Sub Print()
        Try
            btnPrint.Enabled = False
            Dim PrinterSettings As Drawing.Printing.PrinterSettings = PrintDialog1.PrinterSettings
            PrinterSettings.PrinterName = PrinterName
            PrinterSettings.Copies = PrintQty

            ' When preview is off the dialog is skipped and printing goes straight to PrinterName
            ' with PrintQty copies.
            If _Preview Then
                If (PrintDialog1.ShowDialog() <> DialogResult.OK) Then Return
            End If

            ' The PrintPage handler advances this counter, so without the reset a second print
            ' would start after the last page.
            CurrentPrintPage = 1
            PrintDocument1.PrinterSettings = PrinterSettings
            PrintDocument1.Print()
        Catch ex As Exception
            MessageBox.Show("Could not print document - " & ex.Message, "Print Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            btnPrint.Enabled = True
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
    End Sub

    ''' <summary>
    ''' Saved geometry is restored only after Closed has stored it once. The mode flags are checked
    ''' in the order NoPreview, AutoSave, AutoEmail, and the first one set closes the form before
    ''' the toolbar is set up.
    ''' </summary>
    Private Sub frmGenericReportForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If My.Settings.frmReportFormWindowsettingsSavedForFirstTime = True Then
                Dim WinFormSizer As New WinFormsWindowSizer()
                WinFormSizer.Restore(Me, My.Settings.frmReportFormWindowSize, My.Settings.frmReportFormWindowLocation, My.Settings.frmReportFormWindowState)
            End If

            If _NoPreview = True Then
                Me.Close()
                Return
            End If

            If _AutoSave = True Then
                _AutoSaveFileName = AutoSaveReportToPDF()
                Me.Close()
                Return
            End If

            If _AutoEmail = True Then
                Me.AutoEmailReportViaOutlook()
                Me.Close()
                Return
            End If

            InitToolbar()

        Catch ex As Exception
            ' An error here is shown to the user and the form stays open.
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub

    Private Sub frmGenericReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim RectGraphics As System.Drawing.Graphics
            RectGraphics = CreateGraphics()
            ' 96 DPI gives 96 / 25.4, about 3.78 dots per millimetre; the vertical DPI is taken to
            ' be the same.
            ScreenDotsPerMillimeter = RectGraphics.DpiX / 25.4 'Assume DpiX = DpiY
            RectGraphics.Dispose()

            Report = New PrintReport(PrimaryKeys, ReportId, Arg)

            tsslPageCount.Text = "Total Page Count: " & Report.TotalPageCount()
            tsslZoom.Text = "Zoom: 100%"

            ' The first zoom and page number are applied only when the report has pages.
            If Report.TotalPageCount() > 0 Then
                SetPageZoom()
                pnReport.Invalidate()
                CurrentPage = 1
                tsslCurrentPage.Text = "Current Page: " & CurrentPage
                txtPageNum.Text = CStr(CurrentPage)
            End If

            If Report.TotalPageCount() > 1 Then
                btnNavFwd.Enabled = True
                btnNavLast.Enabled = True
            End If

            ' Without preview the report prints straight away and the form closes before the user
            ' sees it.
            If Not _Preview Then
                Print()
                Me.Close()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Leaves every property at its default, so callers set PrimaryKeys, ReportId, ReportType and
    ''' DMSForm before Load or the bulk methods read them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub pnReport_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnReport.Paint
        ' The panel was sized by SetPageZoom at the same zoom, so the drawn page fills it.
        Report.GetPageGraphics(CurrentPage, e.Graphics, Zoom)
    End Sub

    ''' <summary>
    ''' Panel pixels are page millimetres times dots per millimetre times zoom, e.g. 210 x 3.78 x
    ''' 0.5 gives about 397. The status shows the percentage rounded to two places, so 0.9953 shows
    ''' as 99.53%.
    ''' </summary>
    Private Sub SetPageZoom()
        Try
            pnReport.Width = CInt(Report.PageWidth * ScreenDotsPerMillimeter * Zoom)
            pnReport.Height = CInt(Report.PageHeight * ScreenDotsPerMillimeter * Zoom)
            pnReport.Invalidate()
            tsslZoom.Text = "Zoom: " & CStr(Math.Round((100 * Zoom), 2)) & "%"
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub CustomiseToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CustomiseToolStripMenuItem.Click
        Dim dlg As New frmGenReportFormZoomer()
        If (dlg.ShowDialog() = vbOK) Then
            ' The dialog takes a percentage, so 150 becomes a zoom of 1.5.
            Zoom = CDbl(dlg.txtZoom.Text) / 100.0
            SetPageZoom()
        End If
    End Sub

    ''' <summary>
    ''' Kept apart from CurrentPage so printing does not change the page shown on screen.
    ''' </summary>
    Dim CurrentPrintPage As Integer = 1


    ''' <summary>
    ''' For three pages the handler runs with 1, 2 and 3; on page 3 HasMorePages stays false and the
    ''' print job ends.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Report.GetPageGraphics(CurrentPrintPage, e.Graphics, 1.0)

        ' Indicate whether additional pages should be printed
        If (Report.TotalPageCount() > CurrentPrintPage) Then
            CurrentPrintPage += 1
            e.HasMorePages = True
        End If

    End Sub

    ''' <summary>
    ''' Stores size, location and state and sets the flag that lets Shown restore them the next time
    ''' the form opens.
    ''' </summary>
    Private Sub frmPelviriaReportForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.frmReportFormWindowLocation = Me.Location
        My.Settings.frmReportFormWindowSize = Me.Size
        My.Settings.frmReportFormWindowsettingsSavedForFirstTime = True
        My.Settings.frmReportFormWindowState = Me.WindowState
    End Sub

End Class
