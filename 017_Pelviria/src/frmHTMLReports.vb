' Shows one sales, payments, stock or price report in an embedded web browser. The caller picks
' the report with ReportType and its period with StartDate and EndDate. The Load handler asks the
' matching IXTETOR.Reports builder for HTML and puts it in wbReport; Refresh clears the page and
' runs that handler again. Saving asks for a file name and, by its extension, sends it to one of
' two export methods that call the same builder again for PDF bytes or for HTML or XML text. Print
' preview first rewrites the current user's IE page-setup header and footer in the registry,
' recording how to undo it, and closing the form undoes it. The three properties must be set
' before the form is shown, since Load reads them.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.IO
Imports IXTETOR.Reports

''' <summary>
''' Any ReportType value not matched by the Load handler's cases gives a placeholder page rather
''' than an error, while saving such a value ends in a Save Failed message.
''' </summary>
Public Class frmHTMLReports

    ''' <summary>
    ''' Read by Load and the export methods only for date-range reports; nothing here checks that
    ''' StartDate comes before EndDate.
    ''' </summary>
    Public Property StartDate As Date

    Public Property EndDate As Date

    ''' <summary>
    ''' Holds a ReportTypeLookup value as an Integer. Load compares it with the enum members, and
    ''' the export methods receive it converted to the enum, where Enum.GetName turns it into
    ''' file-name and message text.
    ''' </summary>
    Public Property ReportType As Integer

    ''' <summary>
    ''' Returns the HTML last produced by Load, or by Refresh, which reruns it. It is empty before
    ''' the form loads and holds the placeholder text when the report type is not recognised.
    ''' </summary>
    Public ReadOnly Property ReportHTML As String
        Get
            Return _html
        End Get
    End Property

    Private _html As String = String.Empty

    ''' <summary>
    ''' Set once PrepareIEPrintSettings has cached the header and footer of an existing PageSetup
    ''' key, so cleanup writes them back. The flag below is set instead when the key had to be
    ''' created, and one preparation never sets both.
    ''' </summary>
    Private _RestoreIEPrintSettings As Boolean = False
    ''' <summary>
    ''' Set when PrepareIEPrintSettings created the PageSetup key itself, so cleanup deletes the
    ''' whole key rather than restoring values.
    ''' </summary>
    Private _RemoveIEPrintSettings As Boolean = False
    ''' <summary>
    ''' Filled with CStr of the registry value, so a value that did not exist becomes Nothing.
    ''' Cleanup deletes a value whose cache is Nothing and writes back anything else, including an
    ''' empty string.
    ''' </summary>
    Private IEOriginalPrintHeader As String = String.Empty
    Private IEOriginalPrintFooter As String = String.Empty

    ''' <summary>
    ''' Each case sets the window title and asks the matching builder for HTML, passing the dates
    ''' only to period-based reports and Nothing as the last argument. RefreshReport calls this
    ''' handler directly with Nothing for sender and e, which is harmless because neither is read.
    ''' </summary>
    Private Sub frmHTMLReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' The builders run on the UI thread, so the wait cursor shows during the work; Finally
            ' resets it even when a builder throws.
            Cursor.Current = Cursors.WaitCursor

            Select Case ReportType
                Case ReportTypeLookup.Sales
                    Me.Text = "Sales Report"
                    ' _StartDate and _EndDate are the hidden backing fields of the
                    ' auto-implemented StartDate and EndDate properties, so they hold the values
                    ' the caller set.
                    _html = Sales.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.SalesByProductCategory
                    Me.Text = "Sales by Product Category Report"
                    _html = SalesByProductCategory.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.SalesBySupplier
                    Me.Text = "Sales by Supplier Report"
                    _html = SalesBySupplier.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.TradeSales
                    Me.Text = "Trade Sales Report"
                    _html = TradeSales.HTML(_StartDate, _EndDate, Nothing)

                ' Aged debtors and creditors, stock, price-list, job and loyalty reports take no
                ' date range, so StartDate and EndDate have no effect on them.
                Case ReportTypeLookup.AgedDebtors
                    Me.Text = "Aged Debtors Report"
                    _html = AgedDebtors.HTML(Nothing)

                Case ReportTypeLookup.AgedCreditors
                    Me.Text = "Aged Creditors Report"
                    _html = AgedCreditors.HTML(Nothing)

                Case ReportTypeLookup.PaymentsReceived
                    Me.Text = "Payments Received Report"
                    _html = PaymentsReceived.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.PaymentsReceivedByTill
                    Me.Text = "Payments Received by Till Report"
                    _html = PaymentsReceivedByTill.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.PaymentsReceivedByCustomer
                    Me.Text = "Payments Received by Customer Report"
                    _html = PaymentsReceivedByCustomer.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.EndOfDayZ
                    Me.Text = "End of Day Z Report"
                    _html = PaymentsReceived.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.Purchases
                    Me.Text = "Purchases Report"
                    _html = Purchases.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.ProfitAndLoss
                    Me.Text = "Profit and Loss Report"
                    _html = ProfitAndLoss.HTML(_StartDate, _EndDate, Nothing)

                Case ReportTypeLookup.StockTake
                    Me.Text = "Stock Take Report"
                    _html = StockTake.HTML(Nothing)

                Case ReportTypeLookup.TotalValueOfStock
                    Me.Text = "Total Value of Stock"
                    _html = TotalValueOfStock.HTML(Nothing)

                Case ReportTypeLookup.RetailPriceList
                    Me.Text = "Retail Price List"
                    _html = RetailPriceList.HTML(Nothing)

                Case ReportTypeLookup.TradePriceList
                    Me.Text = "Trade Price List"
                    _html = TradePriceList.HTML(Nothing)

                Case ReportTypeLookup.ActiveJobsList
                    Me.Text = "Active Jobs List"
                    _html = IXTETOR.Reports.ActiveJobsList.HTML(Nothing)

                Case ReportTypeLookup.ProductsNeededForStock
                    Me.Text = "Products Needed for Stock"
                    _html = ProductsNeededForStock.HTML(Nothing)

                Case ReportTypeLookup.ProductsNeededForOrders
                    Me.Text = "Products Needed for Orders"
                    _html = ProductsNeededForOrders.HTML(Nothing)

                Case ReportTypeLookup.LoyaltyPoints
                    Me.Text = "Loyalty Points"
                    _html = LoyaltyPoints.HTML(Nothing)

                ' An unrecognised ReportType leaves the window title unchanged and shows this text
                ' as the page instead of throwing.
                Case Else
                    _html = "Failed to load report"

            End Select


            ' Any exception from a builder or from the browser goes to the Catch below and is
            ' shown with its full stack text; the form stays open with whatever page it already
            ' had.
            wbReport.DocumentText = _html
            wbReport.Parent = Me
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The export methods build the report again rather than saving _html, so the file reflects the
    ''' data at save time, not at load time. FormatName is set just before each export so the Catch
    ''' message can name the format; it stays empty when the failure comes before a format is
    ''' chosen.
    ''' </summary>
    Private Sub tsbSaveAs_Click(sender As Object, e As EventArgs) Handles tsbSaveAs.Click
        Dim FormatName As String = String.Empty 'for use in error message

        Try

            Dim DateTime As Date = Date.Now
            ' The default name is the current moment as an eight-digit date and a six-digit time,
            ' then a space and the ReportTypeLookup member name, so a Sales report is offered as
            ' "yyyyMMdd HHmmss Sales" with the digits filled in. The first filter (PDF) is
            ' preselected, so a name typed without an extension is given .pdf by the dialog.
            Dim sfdSave As New SaveFileDialog With {
                .FileName = $"{DateTime.ToString("yyyyMMdd HHmmss")} {System.Enum.GetName(GetType(ReportTypeLookup), ReportType)}", .Filter = "Portable Document Format (*.pdf)|*.pdf|Webpage (*.html)|*.html|Webpage (*.xml)|*.xml"
             }

            ' Cancelling or closing the dialog leaves without exporting; the Finally still runs.
            If sfdSave.ShowDialog <> DialogResult.OK Then
                Exit Sub
            Else
                Cursor.Current = Cursors.WaitCursor

                ' The extension checks are case-sensitive, so a name ending in .PDF or .HTML
                ' matches none of them and reaches the Unknown Format exception. A .htm name is
                ' accepted even though the filter list offers only .html.
                If sfdSave.FileName.EndsWith(".pdf") Then
                    FormatName = "pdf"
                    ' Both export methods catch and report their own errors, so this handler's
                    ' Catch normally sees only the Unknown Format exception or a failure of the
                    ' dialog itself.
                    ExportReportByteArray(sfdSave.FileName, ReportType, IXTETOR.Reports.ByteArrayFormats.PDF)
                ElseIf sfdSave.FileName.EndsWith(".html") Or sfdSave.FileName.EndsWith(".htm") Then
                    FormatName = "html"
                    ExportReportString(sfdSave.FileName, ReportType, IXTETOR.Reports.StringFormats.HTML)
                ElseIf sfdSave.FileName.EndsWith(".xml") Then
                    FormatName = "xml"
                    ExportReportString(sfdSave.FileName, ReportType, IXTETOR.Reports.StringFormats.XML)
                Else
                    ' Thrown so the shared Catch shows the Save Failed message; FormatName is
                    ' still empty at this point.
                    Throw New Exception("Unknown Format")
                End If

            End If


        Catch ex As Exception
            MessageBox.Show($"{FormatName} {System.Enum.GetName(GetType(IXTETOR.Reports.ReportTypeLookup), ReportType)} report failed to Save, the following reason was given:{vbCrLf}{vbCrLf}{ex.ToString}", "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Find and the three zoom buttons all focus the browser and send it a keyboard shortcut.
    ''' Application.DoEvents lets the focus change be processed first; without it SendKeys could
    ''' deliver the keys to the toolbar instead of the page.
    ''' </summary>
    Private Sub tsmFind_Click(sender As Object, e As EventArgs) Handles tsbFind.Click

        wbReport.Select()
        Application.DoEvents()
        ' In SendKeys syntax ^ is Ctrl, so this sends Ctrl+F to open the browser's find box.
        SendKeys.Send("^f")

    End Sub
    Private Sub tsbZoomIn_Click(sender As Object, e As EventArgs) Handles tsbZoomIn.Click
        wbReport.Select()
        Application.DoEvents()
        ' A bare + means Shift in SendKeys syntax, so the plus key is written in braces, giving
        ' Ctrl+Plus to zoom in one step.
        SendKeys.Send("^{+}")
    End Sub


    Private Sub tsbZoomOut_Click(sender As Object, e As EventArgs) Handles tsbZoomOut.Click

        wbReport.Select()
        Application.DoEvents()
        ' Ctrl+Minus zooms out one step.
        SendKeys.Send("^-")

    End Sub

    Private Sub tsbZoomReset_Click(sender As Object, e As EventArgs) Handles tsbZoomReset.Click
        wbReport.Select()
        Application.DoEvents()
        ' Ctrl+0 is the browser's reset-zoom shortcut.
        SendKeys.Send("^0")
    End Sub

    Private Sub tsbRefresh_Click(sender As Object, e As EventArgs) Handles tsbRefresh.Click
        RefreshReport()
    End Sub

    ''' <summary>
    ''' Closing always runs the registry cleanup; it changes nothing when no print preview was
    ''' opened, because both flags are then false.
    ''' </summary>
    Private Sub frmHTMLReports_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CleanUpIEPrintSettings()
    End Sub

    Private Sub tsbPrintPreview_Click(sender As Object, e As EventArgs) Handles tsbPrintPreview.Click
        ' The header and footer must be written before the dialog opens, because the preview reads
        ' the page setup as it starts. They stay in the current user's registry until the form
        ' closes, and a later preview reuses the already cached originals.
        PrepareIEPrintSettings()
        wbReport.ShowPrintPreviewDialog()
    End Sub

    ''' <summary>
    ''' Clears the page, then reruns the Load handler so the report is rebuilt from the current
    ''' StartDate, EndDate and ReportType and the title is set again.
    ''' </summary>
    Private Sub RefreshReport()
        wbReport.DocumentText = String.Empty
        frmHTMLReports_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Calls the same builders as Load, or their XML method when XML is asked for, writes the text
    ''' to SaveName and confirms with a message. Every failure, including an unknown report, is
    ''' reported here and not passed back to the caller.
    ''' </summary>
    Private Sub ExportReportString(SaveName As String, Report As IXTETOR.Reports.ReportTypeLookup, FileFormat As IXTETOR.Reports.StringFormats)
        Try
            Dim StringResult As String = String.Empty

            ' The same report types are handled here, in Load and in the PDF export; a new
            ' ReportTypeLookup member needs a case in all three, or saving it throws Unknown
            ' Report.
            Select Case Report
                Case IXTETOR.Reports.ReportTypeLookup.Sales
                    ' Only HTML and XML are matched; any other format value leaves StringResult
                    ' empty, and an empty file is written.
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.Sales.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.Sales.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.SalesByProductCategory
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.SalesByProductCategory.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.SalesByProductCategory.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.SalesBySupplier
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.SalesBySupplier.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.SalesBySupplier.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TradeSales
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.TradeSales.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.TradeSales.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceived
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.PaymentsReceived.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.PaymentsReceived.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByTill
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.PaymentsReceivedByTill.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.PaymentsReceivedByTill.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByCustomer
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.PaymentsReceivedByCustomer.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.PaymentsReceivedByCustomer.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.EndOfDayZ
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.PaymentsReceived.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.PaymentsReceived.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.AgedDebtors
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.AgedDebtors.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.AgedDebtors.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.AgedCreditors
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.AgedCreditors.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.AgedCreditors.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.Purchases
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.Purchases.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.Purchases.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.StockTake
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.StockTake.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.StockTake.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TotalValueOfStock
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.TotalValueOfStock.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.TotalValueOfStock.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.RetailPriceList
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.RetailPriceList.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.RetailPriceList.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TradePriceList
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.TradePriceList.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.TradePriceList.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ActiveJobsList
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.ActiveJobsList.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.ActiveJobsList.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProductsNeededForStock
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.ProductsNeededForStock.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.ProductsNeededForStock.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProductsNeededForOrders
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.ProductsNeededForOrders.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.ProductsNeededForOrders.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.LoyaltyPoints
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.LoyaltyPoints.HTML(Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.LoyaltyPoints.XML(Nothing)
                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProfitAndLoss
                    Select Case FileFormat
                        Case IXTETOR.Reports.StringFormats.HTML
                            StringResult = IXTETOR.Reports.ProfitAndLoss.HTML(_StartDate, _EndDate, Nothing)

                        Case IXTETOR.Reports.StringFormats.XML
                            StringResult = IXTETOR.Reports.ProfitAndLoss.XML(_StartDate, _EndDate, Nothing)
                    End Select


                Case Else
                    Throw New Exception("Unknown Report")

            End Select

            ' WriteAllText creates or overwrites the file, writing UTF-8 without a byte-order
            ' mark; the success message appears only after the write returns.
            File.WriteAllText(SaveName, StringResult)

            MessageBox.Show($"Save Successful, your {System.Enum.GetName(GetType(IXTETOR.Reports.StringFormats), FileFormat)} formatted {System.Enum.GetName(GetType(IXTETOR.Reports.ReportTypeLookup), Report)} report was saved here:{vbCrLf}{vbCrLf}{SaveName}", "Save Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Enum.GetName supplies both names, so a failed XML save of a Sales report reads "XML
            ' Sales report failed to Save", followed by the full exception text.
            MessageBox.Show($"{System.Enum.GetName(GetType(IXTETOR.Reports.StringFormats), FileFormat)} {System.Enum.GetName(GetType(IXTETOR.Reports.ReportTypeLookup), Report)} report failed to Save, the following reason was given:{vbCrLf}{vbCrLf}{ex.ToString}", "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' PDF counterpart of ExportReportString: it covers the same report types, each calling the
    ''' builder's PDF method for a byte array, which is then written to SaveName in one call.
    ''' </summary>
    Private Sub ExportReportByteArray(SaveName As String, Report As ReportTypeLookup, FileFormat As ByteArrayFormats)
        Try
            Dim ByteResult() As Byte = Nothing

            Select Case Report
                Case IXTETOR.Reports.ReportTypeLookup.Sales
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.Sales.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.SalesByProductCategory
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.SalesByProductCategory.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.SalesBySupplier
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.SalesBySupplier.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TradeSales
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.TradeSales.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceived
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.PaymentsReceived.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByTill
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.PaymentsReceivedByTill.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByCustomer
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.PaymentsReceivedByCustomer.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.EndOfDayZ
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.PaymentsReceived.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.AgedDebtors
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.AgedDebtors.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.AgedCreditors
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.AgedCreditors.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.Purchases
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.Purchases.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.StockTake
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.StockTake.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TotalValueOfStock
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.TotalValueOfStock.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.RetailPriceList
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.RetailPriceList.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.TradePriceList
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.TradePriceList.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ActiveJobsList
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.ActiveJobsList.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProductsNeededForStock
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.ProductsNeededForStock.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProductsNeededForOrders
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.ProductsNeededForOrders.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.LoyaltyPoints
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.LoyaltyPoints.PDF(Nothing)

                    End Select


                Case IXTETOR.Reports.ReportTypeLookup.ProfitAndLoss
                    Select Case FileFormat
                        Case IXTETOR.Reports.ByteArrayFormats.PDF
                            ByteResult = IXTETOR.Reports.ProfitAndLoss.PDF(_StartDate, _EndDate, Nothing)

                    End Select


                Case Else
                    Throw New Exception("Unknown Report")

            End Select


            ' FileMode.Create truncates an existing file of that name, FileShare.Read lets other
            ' readers open it meanwhile, and Using closes the stream before the success message.
            ' ByteResult is non-Nothing only when both report and format matched a case above;
            ' otherwise reading its Length throws, and that shows as Save Failed.
            Using file = New FileStream(SaveName, FileMode.Create, FileAccess.Write, FileShare.Read)
                file.Write(ByteResult, 0, ByteResult.Length)
            End Using

            MessageBox.Show($"Save Successful, your {System.Enum.GetName(GetType(IXTETOR.Reports.ByteArrayFormats), FileFormat)} formatted {System.Enum.GetName(GetType(IXTETOR.Reports.ReportTypeLookup), Report)} report was saved here:{vbCrLf}{vbCrLf}{SaveName}", "Save Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show($"{System.Enum.GetName(GetType(IXTETOR.Reports.ByteArrayFormats), FileFormat)} {System.Enum.GetName(GetType(IXTETOR.Reports.ReportTypeLookup), Report)} report failed to Save, the following reason was given:{vbCrLf}{vbCrLf}{ex.ToString}", "Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sets the current user's IE page-setup header to empty and the footer to a date plus "Page n
    ''' of m", where &amp;p is the page number and &amp;P the page count. Before changing anything
    ''' it records how to undo it: a missing PageSetup key is created and marked for removal,
    ''' otherwise the existing header and footer are cached. Later calls during the same form's life
    ''' skip the caching because a flag is already set, so the cached originals are never
    ''' overwritten with this method's own values.
    ''' </summary>
    Private Sub PrepareIEPrintSettings()
        Try

            'Check if Registry Key "PageSetup" exists (create if it doesn't exist)
            Dim PageSetupKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup\", True)
            If PageSetupKey Is Nothing Then
                PageSetupKey = My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\PageSetup\")
                _RemoveIEPrintSettings = True
            ElseIf Not _RestoreIEPrintSettings AndAlso Not _RemoveIEPrintSettings Then
                'Cache original IE Print Settings Values
                IEOriginalPrintHeader = CStr(PageSetupKey.GetValue("header"))
                IEOriginalPrintFooter = CStr(PageSetupKey.GetValue("footer"))
                _RestoreIEPrintSettings = True
            End If

            'Set IE Print Settings for reports to remove IE's default header and footer

            'Set Header Value
            PageSetupKey.SetValue("header", "")

            'Set Footer Value
            PageSetupKey.SetValue("footer", "&d&bPage &p of &P")
            ' The key was opened writable (second argument True) so SetValue could change it;
            ' Close releases the handle once both values are written.
            PageSetupKey.Close()

        Catch ex As Exception
            ' The failure is only shown; the caller still opens the preview, which then uses
            ' whatever settings are in the registry.
            MessageBox.Show("Could not print info." & vbCrLf & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the two flags set by PrepareIEPrintSettings: it either restores the cached header and
    ''' footer or deletes the whole PageSetup key that preparation created. Resetting both flags at
    ''' the end makes a second call do nothing until another preview prepares again.
    ''' </summary>
    Private Sub CleanUpIEPrintSettings()
        Try
            'Restore IE Print Settings to what they were before showing the Print Preview
            If _RestoreIEPrintSettings Then
                'Go back to what it was before
                Using PageSetupKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup\", True)

                    'Set IE Header and Footer to cached original settings
                    If IEOriginalPrintHeader Is Nothing Then PageSetupKey.DeleteValue("header", False) Else PageSetupKey.SetValue("header", IEOriginalPrintHeader)
                    ' DeleteValue with False does not throw when the value is already gone, so a
                    ' value that did not exist before the preview is removed rather than saved as
                    ' an empty string.
                    If IEOriginalPrintFooter Is Nothing Then PageSetupKey.DeleteValue("footer", False) Else PageSetupKey.SetValue("footer", IEOriginalPrintFooter)
                End Using
            End If

            ' Deleting the key created during preparation leaves the registry with no PageSetup
            ' key, as it was before the first preview.
            If _RemoveIEPrintSettings Then
                'Remove changes made to registry to restore the original state
                Using MicrosoftInternetExplorerKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\", True)

                    'Delete PageSetup Key
                    MicrosoftInternetExplorerKey.DeleteSubKey("PageSetup")
                End Using

            End If

            'Prevent repeated running of PrintPreview with stored IE Print settings returning each time it is invoked
            _RestoreIEPrintSettings = False
            _RemoveIEPrintSettings = False

        Catch ex As Exception
            ' The error is shown, but the FormClosing event is not cancelled, so the form still
            ' closes.
            MessageBox.Show("Could not clean up IE print settings in registry." & vbCrLf & vbCrLf & ex.ToString)
        End Try
    End Sub
End Class
