' Builds a paginated printout of a stored report layout for one or more primary keys, then draws
' any finished page either to a GDI+ screen or printer Graphics or to a PDFsharp XGraphics
' surface. For each key, the constructor runs GetReportInfo to load the layout, the page geometry
' and the global paperwork cache. It then hands report headers, page headers and footers, details
' sections and report footers to PrintSection against LastPage. When every key is done, page-count
' elements get their final text. Drawing is done later, one page per GetPageGraphics call, which
' sets the zoom and unit scale that the private render helpers read.
Imports IXTETOR.db
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.Layout

''' <summary>
''' Everything is laid out inside the constructor, so a PrintReport is fully paginated as soon as it
''' exists; the GetPageGraphics overloads only read PrintPages afterwards.
''' </summary>
Public Class PrintReport
    ''' <summary>
    ''' When set to True, both GetPageGraphics overloads write the DebugGetReportStructure dump to
    ''' the console before drawing each page.
    ''' </summary>
    Private ReadOnly DEBUG_MODE As Boolean = False
    ''' <summary>
    ''' Reloaded for every primary key by GetReportInfo; the header and footer render loops read it,
    ''' so GetReportInfo must run before them.
    ''' </summary>
    Public DatabaseSections As List(Of ReportSection) = Nothing
    Public DatabaseSectionsView As DataView = Nothing
    Public ReportSection As New ReportSection
    Public ReportElement As New ReportElement
    ''' <summary>
    ''' The constructor assigns this from its ReportId argument on every key, and GetReportInfo and
    ''' GetDetailsSectionList use it to fetch the layout.
    ''' </summary>
    Public ReportId As Integer  'This is deprecated and should be removed. PrintReport.ReportInfo.ReportId should be used instead
    Public PrimaryKey As Integer
    Public Property ReportTypeId As Integer?
    ''' <summary>
    ''' Written by each GetPageGraphics call and read by the private RenderSectionElements and
    ''' RenderControlBackground helpers, so those helpers are only correct when reached through
    ''' GetPageGraphics.
    ''' </summary>
    Private _Zoom As Double = 1.0
    ''' <summary>
    ''' Border sizes are divided by this before being scaled by _DotsPerMillimeter, so a stored
    ''' border size is treated as a point value rather than millimetres.
    ''' </summary>
    Protected ReadOnly POINTS_TO_MM As Decimal = 2.83527076835838D
    ''' <summary>
    ''' Replaced for every primary key; the PDF GetPageGraphics reads its margins directly, while
    ''' the screen overload uses the copied margin fields.
    ''' </summary>
    Private ReportInfo As Report
    ''' <summary>
    ''' Page size and margins are in millimetres: the drawing code multiplies them by
    ''' _DotsPerMillimeter and the zoom to get device units.
    ''' </summary>
    Public PageHeight As Double
    Public PageWidth As Double
    Public TopMargin As Double
    Public BottomMargin As Double
    Public LeftMargin As Double
    Public RightMargin As Double
    ''' <summary>
    ''' PrintReport constructor
    ''' </summary>
    ''' <param name="PrimaryKeys">A list of primary keys to be printed</param>
    ''' <param name="ReportId">The ID of the report</param>
    Public Sub New(ByVal PrimaryKeys As List(Of Integer), ByVal ReportId As Integer, arg As Integer?)
        Dim PrimaryKeyInstance As Integer = 1   'If reporting on more than one order, PrimaryKeyInstance is increments by 1 for each instance of the subsequent reports
        ' Each key runs the whole cycle: load the layout, open a page, then add headers, details
        ' and footers. Pages for all keys therefore accumulate in the single PrintPages list.
        For Each ThisPrimaryKey In PrimaryKeys
            PrimaryKey = ThisPrimaryKey
            Me.ReportId = ReportId
            ' Must come before the PrintPage is created and before any rendering, because it sets
            ' the page geometry, DatabaseSections and the global paperwork cache that the later
            ' steps read.
            GetReportInfo(arg)

            '---Commence printing----------------------
            Dim MyPage As New PrintPage(Me, False, PrimaryKeyInstance)
            PrimaryKeyInstance += 1

            '---Report Headers----------------------
            RenderReportHeaders()

            '---Page Headers and Footers-----------------
            LastPage.AddPageHeaders()
            LastPage.AddPageFooters()

            '---Report Details-------------
            RenderReportDetails()

            '---Report Footers-----------------
            RenderReportFooters()
        Next

        ' Runs only after every key has been laid out, so each count reflects the final number of
        ' pages rather than the pages existing when the element was created.
        PopulatePageCountElements()
    End Sub

    ''' <summary>
    ''' Counts pages whose ReportNumber matches. For example, pages numbered 1, 1, 2 give
    ''' PageCount(1) = 2 and PageCount(2) = 1.
    ''' </summary>
    Public Function PageCount(ReportNumber As Integer) As Integer
        ' Returns the total number of pages of the report (related to ReportNumber) set so far
        Dim res As Integer = 0
        For Each Page In PrintPages
            If Page.ReportNumber = ReportNumber Then
                res += 1
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Counts every entry in PrintPages, so the result always equals PrintPages.Count.
    ''' </summary>
    Public Function TotalPageCount() As Integer
        ' Returns the total number of pages set so far
        Dim res As Integer = 0
        For Each Page In PrintPages
            res += 1
        Next
        Return res
    End Function

    Public Sub PopulatePageCountElements()
        ' Goes through all page count elements (a page count element is an element that has a specific "purpose code" and is formatted in a specific, simple way)
        ' and sets their text to the printed representation of the correct page count
        For Each PageCountElement In PageCountElements
            ' Recounted from zero for each element, so two elements on the same report number each
            ' get the same full count.
            Dim BasePageCount As Integer = 0
            ' Counts all pages for each page count element
            For Each SomePage In PrintPages
                ' The report number comes from the page that owns the element's section, so an
                ' element on the second key's pages only counts that key's pages.
                If SomePage.ReportNumber = PageCountElement.OwningSection.Page.ReportNumber Then
                    BasePageCount += 1
                End If
            Next
            ' With a FormatString such as "of {0}" and 3 matching pages, the text becomes "of 3";
            ' with no format string the bare count 3 is stored.
            If Not String.IsNullOrEmpty(PageCountElement.Info("FormatString")) Then
                PageCountElement.Info("Text") = String.Format(PageCountElement.Info("FormatString"), BasePageCount)
            Else
                PageCountElement.Info("Text") = BasePageCount
            End If
        Next
    End Sub

#Region "---Rendering Code----"
    ''' <summary>
    ''' Loop through all sections in the database. 
    ''' For each that is a report header, add the section to the current page.
    ''' </summary>
    Private Sub RenderReportHeaders()
        Try
            ' Walks the section list from last to first and creates a PrintSection only for type
            ' 1, which the code treats as report headers, using the key currently being printed.
            For i As Integer = DatabaseSections.Count - 1 To 0 Step -1
                'Loop throught all sections
                If DatabaseSections(i).ReportSectionTypeId = 1 Then
                    'If the section is a report header
                    Dim tmp As New PrintSection(DatabaseSections(i), Me.LastPage, 0, PrimaryKey)
                End If
            Next
        Catch ex As PrintPage.TooManyPrintPagesException
            ' The 5000 here is only message text; the limit itself is enforced where
            ' TooManyPrintPagesException is raised.
            MessageBox.Show("Could not render document, maximum page limit of " & 5000 & " pages exceeded." & vbCrLf & vbCrLf & _
                            "This can occur if one of your sections is too high to fit in the available vertical space on the page.", _
                            "Page Limit Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try     'Prevents IXTETORGlobals bug where corrupted reports causes unlimited pages to be created
    End Sub
    ''' <summary>
    ''' Builds the details list for the current key, then creates one PrintSection per entry, each
    ''' bound to that entry's own row key rather than the report's PrimaryKey.
    ''' </summary>
    Private Sub RenderReportDetails()
        '---Render Code---
        'This should itterate through all order rows/details lines etc and add seperate sections for each
        'We need to add both the Report Section (definition for now) and the SectionPrimaryKeyID
        GetDetailsSectionList()

        'Go through the details section list and populate the page
        Try
            ' GetDetailsSectionList fills the list with Insert(0, ...), so walking it backwards
            ' restores collection order. For example, inserting A, B, C gives [C, B, A], and
            ' indices 2, 1, 0 yield A, B, C.
            For i As Integer = DetailsSectionInfos.Count - 1 To 0 Step -1
                Dim tmp As New PrintSection(DetailsSectionInfos(i).Info, Me.LastPage, 0, DetailsSectionInfos(i).PrimaryKey)
            Next
        Catch ex As PrintPage.TooManyPrintPagesException
            MessageBox.Show("Could not render document, maximum page limit of " & 5000 & " pages exceeded." & vbCrLf & vbCrLf & _
                            "This can occur if one of your details sections is too high to fit in the available vertical space on the page.", _
                            "Page Limit Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Adds report footers, type 4, after details, so on the page they follow the last details
    ''' section.
    ''' </summary>
    Private Sub RenderReportFooters()
        Try
            For i As Integer = DatabaseSections.Count - 1 To 0 Step -1
                'Loop throught all sections
                If DatabaseSections(i).ReportSectionTypeId.Value = 4 Then
                    'If the section is a report footer
                    Dim tmp As New PrintSection(DatabaseSections(i), Me.LastPage, 0, PrimaryKey)
                End If
            Next
        Catch ex As PrintPage.TooManyPrintPagesException
            MessageBox.Show("Could not render document, maximum page limit of " & 5000 & " pages exceeded." & vbCrLf & vbCrLf & _
                            "This can occur if one of your sections is too high to fit in the available vertical space on the page.", _
                            "Page Limit Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "----Data Collection Code------------"
    ''' <summary>
    ''' Called once per primary key, so the layout, cache and geometry are fetched again each time
    ''' and always belong to the key being printed.
    ''' </summary>
    Private Sub GetReportInfo(arg As Integer?)
        ReportInfo = IXTETOR.Paperwork.Report(ReportId, Nothing)

        ' Stores the result in the global gPaperworkCache, which GetDetailsSectionList reads
        ' through Globals. The row lists it walks therefore come from this call.
        gPaperworkCache = IXTETOR.Paperwork.GetPaperworkCache(PrimaryKey, CType(ReportInfo.ReportTypeId, IXTETOR.Paperwork.ReportTypes), ReportId, arg, Nothing)

        ' Holds every section of the layout; the render loops pick headers and footers out of it
        ' by ReportSectionTypeId.
        DatabaseSections = IXTETOR.Paperwork.PaperworkSections(ReportId, Nothing)

        PageHeight = ReportInfo.PageHeight
        PageWidth = ReportInfo.PageWidth
        TopMargin = ReportInfo.TopMargin
        BottomMargin = ReportInfo.BottomMargin
        LeftMargin = ReportInfo.LeftMargin
        RightMargin = ReportInfo.RightMargin
        ' Exposed as a nullable property so callers can read the report type of the most recently
        ' loaded key.
        ReportTypeId = ReportInfo.ReportTypeId

    End Sub
    ''' <summary>
    ''' Pairs a section definition with the key it should be filled from, so one details definition
    ''' can appear many times with different row keys.
    ''' </summary>
    Private Class SectionInfo
        Public PrimaryKey As Integer
        Public SectionId As Integer
        Public Info As ReportSection
        Public Sub New(ByVal Info As ReportSection, ByVal PrimaryKey As Integer)
            Me.PrimaryKey = PrimaryKey
            Me.SectionId = SectionId
            Me.Info = Info
        End Sub
    End Class
    Private ReportHeadersSectionInfos As New List(Of SectionInfo)
    ''' <summary>
    ''' A list of sections that need to be rendered
    ''' </summary>
    ''' <remarks>'We need to add both the Report Section (definition for now) and the SectionPrimaryKeyID</remarks>
    Private DetailsSectionInfos As New List(Of SectionInfo)
    ''' <summary>
    ''' Produces one entry per combination of data row and details section, type 3, for the current
    ''' report type. Report types not handled below leave the list empty, so no details are rendered
    ''' for them.
    ''' </summary>
    Private Sub GetDetailsSectionList()
        'Empty the object scoped collection DetailsSectionInfos
        DetailsSectionInfos.Clear()
        'Get a list of the sections to be rendered by request
        Dim AllSections As List(Of ReportSection) = IXTETOR.Paperwork.PaperworkSections(ReportId, Nothing)
        'Set the source datatable for the SectionsTable
        'We need to handle the loading of the different tables

        Select Case CType(ReportInfo.ReportTypeId, IXTETOR.Paperwork.ReportTypes)
            ' One entry per product row of the order cache, keyed by the row's ElementId.
            Case IXTETOR.Paperwork.ReportTypes.CreditNote
                Dim x As IXTETOR.PaperworkCache.Order.OrderProductsDataCache.OrderProductDataCache
                For Each x In Globals.gPaperworkCache.OrderCache.ProductsTable.List

                    ' Only this case orders the details sections by SortOrder; the other cases
                    ' keep the order returned by PaperworkSections. For example, products P1, P2
                    ' and sections D1, D2 produce details in the order P1D1, P1D2, P2D1, P2D2.
                    For Each p In AllSections.OrderBy(Function(section) section.SortOrder)

                        If p.ReportSectionTypeId = 3 Then
                            DetailsSectionInfos.Insert(0, New SectionInfo(p, x.ElementId))
                        End If
                    Next

                Next
            Case IXTETOR.Paperwork.ReportTypes.CustomerStatement
                ' Product paperwork (stock labels) adds the details sections once, not once per
                ' row, all keyed by the product's SKU.
                For Each p In AllSections
                    If p.ReportSectionTypeId = 3 Then
                        DetailsSectionInfos.Insert(0, New SectionInfo(p, Globals.gPaperworkCache.ProductCache.SKU))
                    End If
                Next

            ' One set of details sections per purchase row, each keyed by that row's
            ' PurchaseDetailsId.
            Case IXTETOR.Paperwork.ReportTypes.PurchaseOrder
                For Each x In Globals.gPaperworkCache.PurchaseCache.ProductsTable.List
                    For Each p In AllSections
                        If p.ReportSectionTypeId = 3 Then
                            DetailsSectionInfos.Insert(0, New SectionInfo(p, x.PurchaseDetailsId))
                        End If
                    Next
                Next

            ' One set of details sections per order in the customer's orders table, each keyed by
            ' the order's OrderNo.
            Case IXTETOR.Paperwork.ReportTypes.Invoice
                Dim OrdersTable As IXTETOR.PaperworkCache.Customer.CustomerOrdersDataCache = gPaperworkCache.CustomerCache.OrdersTable
                For Each c In OrdersTable.List
                    For Each p In AllSections
                        If p.ReportSectionTypeId = 3 Then
                            DetailsSectionInfos.Insert(0, New SectionInfo(p, c.OrderNo))
                        End If
                    Next
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Render The report structure as a nicely formatted string
    ''' </summary>
    ''' <remarks>Requires report to have been successfully renderered already</remarks>
    Public Function DebugGetReportStructure() As String
        ' Walks every page and files its sections into five lists by type, 1 to 5. It then writes
        ' a heading per type followed by each section's id, instance and element summary. It
        ' expects the constructor to have filled PrintPages already.
        Try

            With New System.Text.StringBuilder
                Dim ReportHeaders As New List(Of PrintSection)()
                Dim PageHeaders As New List(Of PrintSection)()
                Dim ReportFooters As New List(Of PrintSection)()
                Dim PageFooters As New List(Of PrintSection)()
                Dim Details As New List(Of PrintSection)()
                ' Each page is scanned five times, once per type, so within each list the sections
                ' keep page order and then the order they sit in on their page.
                For Each p In PrintPages
                    For Each s In p.Sections
                        If s.Info.ReportSectionTypeId = 1 Then ReportHeaders.Add(s) : Continue For
                    Next
                    For Each s In p.Sections
                        If s.Info.ReportSectionTypeId = 2 Then PageHeaders.Add(s) : Continue For
                    Next
                    For Each s In p.Sections
                        If s.Info.ReportSectionTypeId = 3 Then Details.Add(s) : Continue For
                    Next
                    For Each s In p.Sections
                        If s.Info.ReportSectionTypeId = 4 Then ReportFooters.Add(s) : Continue For
                    Next
                    For Each s In p.Sections
                        If s.Info.ReportSectionTypeId = 5 Then PageFooters.Add(s) : Continue For
                    Next

                Next
                .AppendLine("Report Headers")
                For Each o In ReportHeaders
                    .AppendLine("" & vbTab & "Section ID: " & o.Info.ReportSectionId & " Section Instance: " & o.SectionInstance)
                    .Append(vbTab & vbTab & DebugRenderSectionElementsToString(o))
                Next
                .AppendLine("Page Headers")
                For Each o In PageHeaders
                    .AppendLine("" & vbTab & "Section ID: " & o.Info.ReportSectionId & " Section Instance: " & o.SectionInstance)
                    .Append(vbTab & vbTab & DebugRenderSectionElementsToString(o))
                Next
                .AppendLine("Details")
                For Each o In Details
                    .AppendLine("" & vbTab & "Section ID: " & o.Info.ReportSectionId & " Section Instance: " & o.SectionInstance)
                    .Append(vbTab & vbTab & DebugRenderSectionElementsToString(o))
                Next
                .AppendLine("Report Footers")
                For Each o In ReportFooters
                    .AppendLine("" & vbTab & "Section ID: " & o.Info.ReportSectionId & " Section Instance: " & o.SectionInstance)
                    .Append(vbTab & vbTab & DebugRenderSectionElementsToString(o))
                Next
                .AppendLine("Page Footers")
                For Each o In PageFooters
                    .AppendLine("" & vbTab & "Section ID: " & o.Info.ReportSectionId & " Section Instance: " & o.SectionInstance)
                    .Append(vbTab & vbTab & DebugRenderSectionElementsToString(o))
                Next
                ' On any exception the error is shown in a message box and an empty string is
                ' returned instead of a partial dump.
                Return .ToString()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
        Return String.Empty

    End Function
    ''' <summary>
    ''' Lists a section's elements from last to first, naming text (types 1 and 3) with their
    ''' current text and pictures (type 2) without content.
    ''' </summary>
    Private Function DebugRenderSectionElementsToString(s As PrintSection) As String
        Dim res As New System.Text.StringBuilder
        For i As Integer = s.ReportElements.Count - 1 To 0 Step -1
            Try
                Dim RE As PrintReportElement = s.ReportElements(i)
                ' Element info values are converted with CInt before comparing, so a non-numeric
                ' type id throws and is reported by the catch below.
                If CInt(RE.Info("ReportElementTypeId")) = 3 Or CInt(RE.Info("ReportElementTypeId")) = 1 Then
                    'is text
                    If CInt(RE.Info("ReportElementTypeId")) = 3 Then
                        res.Append("Element type is MergeField")
                    Else
                        res.Append("Element type is Static Text")
                    End If
                    res.AppendLine(" - " & "Text: " & RE.Info("Text"))
                End If

                If CInt(RE.Info("ReportElementTypeId")) = 2 Then
                    res.AppendLine("Element type is picture")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                ' A failure on any element abandons the whole section's summary and returns an
                ' empty string, not the lines built so far.
                Return String.Empty
            End Try
        Next
        Return res.ToString
    End Function
#End Region

#Region "----Rendering Code----"
    ''' <summary>
    ''' Every laid-out page in creation order; GetPageGraphics takes a 1-based page number and reads
    ''' entry PageNumber - 1.
    ''' </summary>
    Public PrintPages As New List(Of PrintPage)
    ''' <summary>
    ''' Device units per millimetre for the surface being drawn; each GetPageGraphics overload sets
    ''' it before any element is rendered.
    ''' </summary>
    Private _DotsPerMillimeter As Double = 0
    ''' <summary>
    ''' This needs to render the current page to the PaintEventArgs
    ''' </summary>
    Public Sub GetPageGraphics(ByVal PageNumber As Integer, ByVal g As Graphics, ByVal Zoom As Double)
        ' Draws one page in fixed order: report headers, page headers, details and report footers
        ' stack downward from the top margin, and page footers stack upward from the bottom
        ' margin. Any exception, including an out-of-range page number, is shown in a message box
        ' instead of being thrown.
        Try
            If DEBUG_MODE Then
                Console.Write(DebugGetReportStructure())
            End If

            ' With pixel units, multiplying millimetres by DpiX / 25.4 gives device pixels
            ' directly.
            g.PageUnit = GraphicsUnit.Pixel
            _Zoom = Zoom

            ' For example, a 96 dpi surface gives 96 / 25.4 ≈ 3.78 pixels per millimetre.
            _DotsPerMillimeter = (g.DpiX / 25.4)
            ' Resetting first keeps a transform left by an earlier call on the same Graphics from
            ' adding to the margin offset.
            g.ResetTransform()
            ' After this, element coordinates are measured from the top-left corner of the
            ' printable area, not the paper edge.
            g.TranslateTransform(LeftMargin * _DotsPerMillimeter * Zoom, TopMargin * _DotsPerMillimeter * Zoom)
            Dim VerticalCursorPosition As Integer = 0
            ' PageNumber is 1-based, so page 1 reads PrintPages(0).
            Dim s As PrintPage = PrintPages(PageNumber - 1)
            'Render Report Headers
            For Each o As PrintSection In s.Sections
                If o.Info.ReportSectionTypeId = 1 Then
                    If o.Info.Visible Then
                        RenderSectionElements(o, g, VerticalCursorPosition)
                        ' Each section's height is rounded to whole pixels on its own, so the
                        ' rounding of many sections adds up.
                        VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * Zoom)
                    End If
                End If
            Next

            'Render Page Headers
            For Each o As PrintSection In s.Sections
                If o.Info.ReportSectionTypeId = 2 Then
                    If o.Info.Visible Then
                        RenderSectionElements(o, g, VerticalCursorPosition)
                        VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * Zoom)
                    End If
                End If
            Next


            'Render Details
            For Each o As PrintSection In s.Sections
                If o.Info.ReportSectionTypeId = 3 Then
                    If o.Info.Visible Then
                        RenderSectionElements(o, g, VerticalCursorPosition)
                        VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * Zoom)
                    End If
                End If
            Next

            'Render Report Footers
            For Each o As PrintSection In s.Sections
                If o.Info.ReportSectionTypeId = 4 Then
                    If o.Info.Visible Then
                        RenderSectionElements(o, g, VerticalCursorPosition)
                        VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * Zoom)
                    End If
                End If
            Next

            'Render Page Footers
            VerticalCursorPosition = (PageHeight - TopMargin - BottomMargin) * _DotsPerMillimeter * Zoom
            ' The cursor starts at the bottom of the printable area and each footer moves it up
            ' before drawing. For example, height 297 with margins 10 and 10 at 96 dpi and zoom 1
            ' gives about 1047; a 15 mm footer subtracts 57, so it is drawn from 990.
            For Each o As PrintSection In s.Sections
                If o.Info.ReportSectionTypeId = 5 Then
                    If o.Info.Visible Then
                        VerticalCursorPosition -= CInt(o.Height * _DotsPerMillimeter * Zoom)
                        RenderSectionElements(o, g, VerticalCursorPosition)
                    End If
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("GetPageGraphics() - " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Draws each element of a section at its millimetre position shifted down by the section's
    ''' cursor: first its background and borders, then text for types 1 and 3, or an image for type
    ''' 2.
    ''' </summary>
    Private Sub RenderSectionElements(ByVal s As PrintSection, ByVal g As Graphics, ByVal VerticalCursorPosition As Integer)
        ' Walking from the last element to the first means earlier elements are painted later and
        ' so end up on top where they overlap.
        For i As Integer = s.ReportElements.Count - 1 To 0 Step -1
            'Loop through all elements and render the correct type
            Try
                Dim RE As PrintReportElement = s.ReportElements(i)
                ' The background comes before the content so the fill does not cover the text or
                ' picture.
                RenderControlBackground(RE, g, VerticalCursorPosition)

                ' The info values are compared without explicit conversion and rely on late-bound
                ' conversion, unlike the PDF overload, which converts with CInt.
                If RE.Info("ReportElementTypeId") = 3 Or RE.Info("ReportElementTypeId") = 1 Then
                    Dim MyStyle As Drawing.FontStyle = FontStyle.Regular
                    ' The style flags are separate bits, so adding each one once gives the same
                    ' result as combining them with Or.
                    If RE.Info("Bold") Then MyStyle += FontStyle.Bold
                    If RE.Info("Underline") Then MyStyle += FontStyle.Underline
                    If RE.Info("Italic") Then MyStyle += FontStyle.Italic
                    'Combobox might need to specify a font for greater compatibilty
                    'Ecomm requires specifying the font to use for a particular field as they vary quite a bit

                    'Append zoom so that when zoomed the picture for example remains in it's original position
                    Dim MyFont As New Drawing.Font(RE.Info("FontName").ToString, RE.Info("FontSize") * _Zoom, MyStyle)
                    ' The font size above is scaled by zoom only: a Font built without a unit is
                    ' in points, which the Graphics converts with its own DPI, so applying
                    ' _DotsPerMillimeter as well would scale it twice.
                    Dim myBrush As New Drawing.SolidBrush(Drawing.Color.FromArgb(RE.Info("FontColour")))
                    g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                    Dim sf As New Drawing.StringFormat
                    ' Justify 0 is left, 1 right and 2 centred; any other value keeps the
                    ' StringFormat default, which is near alignment.
                    Select Case RE.Info("Justify")
                        Case 2
                            sf.Alignment = StringAlignment.Center
                        Case 0
                            sf.Alignment = StringAlignment.Near
                        Case 1
                            sf.Alignment = StringAlignment.Far
                    End Select
                    ' The layout box converts millimetres to pixels and offsets Top by the
                    ' section's cursor, so text wraps and aligns within the element's own width
                    ' and height.
                    Dim MyRectangle As New Drawing.RectangleF(RE.Info("Left") * _DotsPerMillimeter * _Zoom, _
                                                              (RE.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                                              RE.Info("Width") * _DotsPerMillimeter * _Zoom, _
                                                              RE.Info("Height") * _DotsPerMillimeter * _Zoom)
                    g.DrawString(CType(RE.Info("Text"), String), MyFont, myBrush, MyRectangle, sf)
                    ' The font, brush and format are created per element and disposed right after
                    ' drawing.
                    sf.Dispose()
                    myBrush.Dispose()
                    MyFont.Dispose()
                End If

                If RE.Info("ReportElementTypeId") = 2 Then
                    Dim bytes As Byte() = CType(RE.Info("Image"), [Byte]())
                    ' The nested Using disposes the image first and then its stream, which keeps
                    ' the stream open for as long as GDI+ reads the image.
                    Using ms As New System.IO.MemoryStream(bytes), image__1 As Drawing.Image = Drawing.Image.FromStream(ms)

                        g.DrawImage(image__1, RE.Info("Left") * _DotsPerMillimeter * _Zoom, _
                                    (RE.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                    RE.Info("Width") * _DotsPerMillimeter * _Zoom, _
                                    RE.Info("Height") * _DotsPerMillimeter * _Zoom)
                    End Using
                End If
            Catch ex As NullReferenceException
                ' Only null references are absorbed here, so the next element is still drawn.
                ' Other exceptions leave this method and end the whole page at the catch in
                ' GetPageGraphics.
                Console.WriteLine("NULL reference with Report Element.")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Fills the element's box with its back colour, then draws each styled border side. A corner
    ''' is rounded only where both adjoining sides are styled, and it is drawn in two passes: a fill
    ''' pass that masks the corner before the straight lines, and an arc pass after them.
    ''' </summary>
    Private Sub RenderControlBackground(ByVal e As PrintReportElement, ByVal g As Graphics, ByVal VerticalCursorPosition As Integer)
        Try


            '---process the border-------------------
            'Get border widths for rounded rectangles
            '---------------------------------------
            Dim TopLeftRadius As Single = 0, _
                BottomLeftRadius As Single = 0, _
                TopRightRadius As Single = 0, _
                BottomRightRadius As Single = 0

            ' A corner radius is given only when both sides meeting at that corner have a border
            ' style other than None; otherwise that corner stays square.
            If (e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            AndAlso (e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                ' BorderRadius is in millimetres and converted to pixels; every rounded corner
                ' uses this one radius.
                TopLeftRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            AndAlso (e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                BottomLeftRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            AndAlso (e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                TopRightRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            AndAlso (e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                BottomRightRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            '---------------------------------------
            '---------------------------------------
            Dim MyNoBorderRectangle As New Drawing.Rectangle(e.Info("Left") * _DotsPerMillimeter * _Zoom, _
                                                      (e.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                                      e.Info("Width") * _DotsPerMillimeter * _Zoom, _
                                                      e.Info("Height") * _DotsPerMillimeter * _Zoom)

            Dim MyBrush As New Drawing.SolidBrush(Drawing.Color.FromArgb(e.Info("BackColour")))

            ' Drawing.Rectangle holds Integers, so the millimetre-derived position and size above
            ' were rounded to whole pixels before this fill.
            g.FillRectangle(MyBrush, MyNoBorderRectangle)

            Dim p As Drawing.Pen = Nothing

            'TopLeft Rounded Corner
            If TopLeftRadius > 0F Then
                ' This pen is used only for its width, which insets the corner square by half a
                ' line so the arc drawn later sits on the border's centre line.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("LeftBorderColour")))
                p.DashStyle = e.Info("LeftBorderStyle")
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopLeftRect As New Drawing.Rectangle(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopLeftRadius * 2, _
                TopLeftRadius * 2)

                ' Paints the corner square white, then refills the part inside the arc with the
                ' back colour, so the area outside the curve shows white.
                g.FillRectangle(Drawing.Brushes.White, MyNoBorderRectangle.Left, MyNoBorderRectangle.Top, TopLeftRect.Width, TopLeftRect.Height)
                '--------------------------------------
                Dim gp As New Drawing2D.GraphicsPath
                ' Two straight edges plus the 180 to 270 degree arc bound the quarter-disc inside
                ' the corner, and FillPath closes and fills that shape.
                gp.AddLine(TopLeftRect.Right, TopLeftRect.Top, TopLeftRect.Right, TopLeftRect.Bottom)
                gp.AddLine(TopLeftRect.Right, TopLeftRect.Bottom, TopLeftRect.Left, TopLeftRect.Bottom)
                gp.AddArc(TopLeftRect, 180, 90)
                g.FillPath(MyBrush, gp)
                gp.Dispose()
                p.Dispose()
            End If
            'BottomLeft Rounded Corner
            If BottomLeftRadius > 0 Then
                ' The bottom-left corner takes its colour, dash style and width from the bottom
                ' border.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("BottomBorderColour")))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomLeftRect As New Drawing.Rectangle(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - (BottomLeftRadius * 2), _
                BottomLeftRadius * 2, _
                BottomLeftRadius * 2)
                g.FillRectangle(Drawing.Brushes.White, MyNoBorderRectangle.Left, MyNoBorderRectangle.Bottom - BottomLeftRect.Height, BottomLeftRect.Width, BottomLeftRect.Height)
                '--------------------------------------
                Dim gp As New Drawing2D.GraphicsPath
                gp.AddLine(BottomLeftRect.Left, BottomLeftRect.Top, BottomLeftRect.Right, BottomLeftRect.Top)
                gp.AddLine(BottomLeftRect.Right, BottomLeftRect.Top, BottomLeftRect.Right, BottomLeftRect.Bottom)
                gp.AddArc(BottomLeftRect, 90, 90)
                g.FillPath(MyBrush, gp)
                gp.Dispose()
                p.Dispose()
            End If

            'TopRight Rounded Corner
            If TopRightRadius > 0 Then
                ' The top-right corner takes its colour, dash style and width from the top border.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("TopBorderColour")))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopRightRect As New Drawing.Rectangle(MyNoBorderRectangle.Right - p.Width / 2 - TopRightRadius * 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopRightRadius * 2, _
                TopRightRadius * 2)
                g.FillRectangle(Drawing.Brushes.White, MyNoBorderRectangle.Right - TopRightRect.Width, MyNoBorderRectangle.Top, TopRightRect.Width, TopRightRect.Height)
                '--------------------------------------
                Dim gp As New Drawing2D.GraphicsPath
                gp.AddLine(TopRightRect.Right, TopRightRect.Bottom, TopRightRect.Left, TopRightRect.Bottom)
                gp.AddLine(TopRightRect.Left, TopRightRect.Bottom, TopRightRect.Left, TopRightRect.Top)
                gp.AddArc(TopRightRect, 270, 90)
                g.FillPath(MyBrush, gp)
                gp.Dispose()
                p.Dispose()
            End If

            'BottomRight Rounded Corner
            If BottomRightRadius > 0 Then
                ' The bottom-right corner takes its colour, dash style and width from the right
                ' border.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("RightBorderColour")))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomRightRect As New Drawing.Rectangle(MyNoBorderRectangle.Right - p.Width / 2 - BottomRightRadius * 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomRightRadius * 2, _
                BottomRightRadius * 2, _
                BottomRightRadius * 2)
                g.FillRectangle(Drawing.Brushes.White, MyNoBorderRectangle.Right - BottomRightRect.Width, MyNoBorderRectangle.Bottom - BottomRightRect.Height, BottomRightRect.Width, BottomRightRect.Height)
                '--------------------------------------
                Dim gp As New Drawing2D.GraphicsPath
                gp.AddLine(BottomRightRect.Left, BottomRightRect.Bottom, BottomRightRect.Left, BottomRightRect.Top)
                gp.AddLine(BottomRightRect.Left, BottomRightRect.Top, BottomRightRect.Right, BottomRightRect.Top)
                gp.AddArc(BottomRightRect, 0, 90)
                g.FillPath(MyBrush, gp)
                gp.Dispose()
                p.Dispose()
            End If


            'LeftBorderColour
            If e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None Then
                ' The stored border style is assigned straight to DashStyle, so its numeric values
                ' are used as GDI+ dash styles.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("LeftBorderColour")))
                p.DashStyle = e.Info("LeftBorderStyle")
                ' Border size is divided by POINTS_TO_MM and then scaled to pixels; for example, a
                ' size of 1 at 96 dpi and zoom 1 gives a pen about 1.33 pixels wide.
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                ' The line is moved in by half the pen width so it falls inside the box, and it is
                ' shortened by the corner radii so it meets the arcs rather than crossing the
                ' rounded corners.
                g.DrawLine(p, MyNoBorderRectangle.Left + p.Width / 2, MyNoBorderRectangle.Top + TopLeftRadius, MyNoBorderRectangle.Left + p.Width / 2, MyNoBorderRectangle.Bottom - BottomLeftRadius)
                p.Dispose()
            End If

            'TopBorderColour
            If e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("TopBorderColour")))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                g.DrawLine(p, MyNoBorderRectangle.Left + TopLeftRadius, MyNoBorderRectangle.Top + p.Width / 2, MyNoBorderRectangle.Right - TopRightRadius, MyNoBorderRectangle.Top + p.Width / 2)
                p.Dispose()
            End If


            'RightBorderColour
            If e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("RightBorderColour")))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                g.DrawLine(p, MyNoBorderRectangle.Right - p.Width / 2, MyNoBorderRectangle.Top + TopRightRadius, MyNoBorderRectangle.Right - p.Width / 2, MyNoBorderRectangle.Bottom - BottomRightRadius)
                p.Dispose()
            End If

            'BottomBorderColour
            If e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("BottomBorderColour")))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                g.DrawLine(p, MyNoBorderRectangle.Left + BottomLeftRadius, MyNoBorderRectangle.Bottom - p.Width / 2, MyNoBorderRectangle.Right - BottomRightRadius, MyNoBorderRectangle.Bottom - p.Width / 2)
                p.Dispose()
            End If

            'TopLeft Rounded Corner
            If TopLeftRadius > 0F Then
                ' This second corner pass draws the arcs after the straight lines, in the same
                ' colour and width as each corner's fill pass, so the curves join the line ends.
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("LeftBorderColour")))
                p.DashStyle = e.Info("LeftBorderStyle")
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopLeftRect As New Drawing.Rectangle(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopLeftRadius * 2, _
                TopLeftRadius * 2)
                '--------------------------------------
                g.DrawArc(p, TopLeftRect, 180, 90)
                p.Dispose()
            End If
            'BottomLeft Rounded Corner
            If BottomLeftRadius > 0 Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("BottomBorderColour")))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomLeftRect As New Drawing.Rectangle(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - (BottomLeftRadius * 2), _
                BottomLeftRadius * 2, _
                BottomLeftRadius * 2)
                '--------------------------------------
                g.DrawArc(p, BottomLeftRect, 90, 90)
                p.Dispose()
            End If

            'TopRight Rounded Corner
            If TopRightRadius > 0 Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("TopBorderColour")))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopRightRect As New Drawing.Rectangle(MyNoBorderRectangle.Right - p.Width / 2 - TopRightRadius * 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopRightRadius * 2, _
                TopRightRadius * 2)
                '--------------------------------------
                g.DrawArc(p, TopRightRect, 270, 90)
                p.Dispose()
            End If

            'BottomRight Rounded Corner
            If BottomRightRadius > 0 Then
                p = New Drawing.Pen(Drawing.Color.FromArgb(e.Info("RightBorderColour")))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomRightRect As New Drawing.Rectangle(MyNoBorderRectangle.Right - p.Width / 2 - BottomRightRadius * 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomRightRadius * 2, _
                BottomRightRadius * 2, _
                BottomRightRadius * 2)
                '--------------------------------------
                g.DrawArc(p, BottomRightRect, 0, 90)
                p.Dispose()
            End If
            MyBrush.Dispose()
        Catch ex As System.Exception
            ' The exception is rethrown unchanged, so RenderSectionElements or GetPageGraphics
            ' decides how it is handled.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns the most recently added page; the list must not be empty, because Count - 1 would
    ''' then be -1.
    ''' </summary>
    Public Function LastPage() As PrintPage
        Return PrintPages(PrintPages.Count - 1)
    End Function

    ''' <summary>
    ''' Renders the current page to a PDF graphics surface
    ''' </summary>
    Public Sub GetPageGraphics(ByVal PageNumber As Integer, ByVal g As XGraphics, ByVal Zoom As Double)
        ' Draws one page onto a PDF surface in the same section order as the screen overload.
        ' Unlike that overload, it has no catch of its own, so failures outside the per-element
        ' handler reach the caller.
        If DEBUG_MODE Then
            Console.Write(DebugGetReportStructure())
        End If

        _Zoom = Zoom
        _DotsPerMillimeter = 2.834645669291339  'PDF points per millimetre
        With g
            ' The margins come from ReportInfo, which holds the same values GetReportInfo copied
            ' into the margin fields. Multiplying by points per millimetre puts the origin at the
            ' printable area.
            .TranslateTransform(ReportInfo.LeftMargin * _DotsPerMillimeter * _Zoom, ReportInfo.TopMargin * _DotsPerMillimeter * _Zoom)
        End With
        ' Heights are added as whole points because the cursor is an Integer, the same as in the
        ' screen overload.
        Dim VerticalCursorPosition As Integer = 0
        Dim s As PrintPage = PrintPages(PageNumber - 1)
        'Render Report Headers
        For Each o As PrintSection In s.Sections
            If o.Info.ReportSectionTypeId = 1 Then
                If o.Info.Visible Then
                    RenderSectionElements(o, g, VerticalCursorPosition)
                    VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * _Zoom)
                End If
            End If
        Next

        'Render Page Headers
        For Each o As PrintSection In s.Sections
            If o.Info.ReportSectionTypeId = 2 Then
                If o.Info.Visible Then
                    RenderSectionElements(o, g, VerticalCursorPosition)
                    VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * _Zoom)
                End If
            End If
        Next

        'Render Details
        For Each o As PrintSection In s.Sections
            If o.Info.ReportSectionTypeId = 3 Then
                If o.Info.Visible Then
                    RenderSectionElements(o, g, VerticalCursorPosition)
                    VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * _Zoom)
                End If
            End If
        Next

        'Render Report Footers
        For Each o As PrintSection In s.Sections
            If o.Info.ReportSectionTypeId = 4 Then
                If o.Info.Visible Then
                    RenderSectionElements(o, g, VerticalCursorPosition)
                    VerticalCursorPosition += CInt(o.Height * _DotsPerMillimeter * _Zoom)
                End If
            End If
        Next

        'Render Page Footers
        VerticalCursorPosition = (PageHeight - TopMargin - BottomMargin) * _DotsPerMillimeter * _Zoom
        ' The page footers stack upward from the bottom of the printable area, as in the screen
        ' overload, but measured in points.
        For Each o As PrintSection In s.Sections
            If o.Info.ReportSectionTypeId = 5 Then
                If o.Info.Visible Then
                    VerticalCursorPosition -= CInt(o.Height * _DotsPerMillimeter * _Zoom)
                    RenderSectionElements(o, g, VerticalCursorPosition)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The PDF counterpart of the screen element renderer: it draws background and borders, then
    ''' text through an XTextFormatter or an image, in the same last-to-first order.
    ''' </summary>
    Private Sub RenderSectionElements(ByVal s As PrintSection, ByVal g As XGraphics, ByVal VerticalCursorPosition As Integer)
        For i As Integer = s.ReportElements.Count - 1 To 0 Step -1
            'Loop through all elements and render the correct type
            Try
                Dim RE As PrintReportElement = s.ReportElements(i)
                RenderControlBackground(RE, g, VerticalCursorPosition)

                ' The type id is converted with CInt, so a missing or non-numeric value throws and
                ' is absorbed by the catch below.
                If CInt(RE.Info("ReportElementTypeId")) = 3 Or CInt(RE.Info("ReportElementTypeId")) = 1 Then
                    ' A new formatter is made per element because its Font and Alignment are set
                    ' to that element's values.
                    Dim tf As New XTextFormatter(g)
                    Dim MyStyle As XFontStyle = XFontStyle.Regular
                    If RE.Info("Bold") Then MyStyle += XFontStyle.Bold
                    If RE.Info("Underline") Then MyStyle += XFontStyle.Underline
                    If RE.Info("Italic") Then MyStyle += XFontStyle.Italic

                    ' Font size is scaled by zoom only, because XFont sizes are already in points
                    ' and the surface works in points.
                    Dim MyFont As New XFont(CStr(RE.Info("FontName")), CSng(RE.Info("FontSize") * _Zoom), MyStyle)
                    tf.Font = MyFont
                    Dim myBrush As New XSolidBrush(XColor.FromArgb(CInt(RE.Info("FontColour"))))
                    ' Justify 0 is left, 1 right and 2 centred; any other value keeps the
                    ' formatter's default alignment.
                    Select Case CInt(RE.Info("Justify"))
                        Case 2
                            tf.Alignment = XParagraphAlignment.Center
                        Case 0
                            tf.Alignment = XParagraphAlignment.Left
                        Case 1
                            tf.Alignment = XParagraphAlignment.Right
                    End Select
                    ' Every coordinate is rounded with CInt to whole points before the box is
                    ' built, so positions may shift by up to half a point.
                    Dim MyRectangle As New XRect(CInt(RE.Info("Left") * _DotsPerMillimeter * _Zoom), _
                                                 CInt(RE.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                                 CInt(RE.Info("Width") * _DotsPerMillimeter * _Zoom), _
                                                 CInt(RE.Info("Height") * _DotsPerMillimeter * _Zoom))
                    ' The formatter wraps the text to the box width and aligns it by the alignment
                    ' chosen above.
                    tf.DrawString(CStr(RE.Info("Text")), MyFont, myBrush, MyRectangle)
                End If

                If CInt(RE.Info("ReportElementTypeId")) = 2 Then
                    ' A null Image value here makes the conversion or stream creation fail, and
                    ' the catch below then skips that element.
                    Dim bytes As Byte() = CType(RE.Info("Image"), Byte())
                    ' The image bytes are read by PDFsharp itself.
                    Dim image__1 As XImage = XImage.FromStream(New System.IO.MemoryStream(bytes))

                    g.DrawImage(image__1, CInt(RE.Info("Left") * _DotsPerMillimeter * _Zoom), _
                                CInt(RE.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                CInt(RE.Info("Width") * _DotsPerMillimeter * _Zoom), _
                                CInt(RE.Info("Height") * _DotsPerMillimeter * _Zoom))
                End If
            Catch ex As Exception
                ' Every exception type is caught, so a failing element is skipped and the rest of
                ' the section is still drawn; the message text is the same whatever the cause.
                Console.WriteLine("NULL reference with Report Element.")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the screen background routine with PDFsharp types and point units, except that each
    ''' straight border is drawn only when its size is above zero.
    ''' </summary>
    Private Sub RenderControlBackground(ByVal e As PrintReportElement, ByVal g As XGraphics, ByVal VerticalCursorPosition As Integer)
        Try
            '---process the border-------------------
            'Get border widths for rounded rectangles
            '---------------------------------------
            Dim TopLeftRadius As Single = 0, _
                BottomLeftRadius As Single = 0, _
                TopRightRadius As Single = 0, _
                BottomRightRadius As Single = 0

            ' With And instead of AndAlso, both border style lookups run even when the first
            ' comparison is already False.
            If (e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            And (e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                TopLeftRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            And (e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                BottomLeftRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            And (e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                TopRightRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            If (e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) _
            And (e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) Then
                BottomRightRadius = e.Info("BorderRadius") * _DotsPerMillimeter * _Zoom
            End If

            '---------------------------------------
            Dim MyNoBorderRectangle As New XRect(CInt(e.Info("Left") * _DotsPerMillimeter * _Zoom), _
                                                 CInt(e.Info("Top") * _DotsPerMillimeter * _Zoom) + VerticalCursorPosition, _
                                                 CInt(e.Info("Width") * _DotsPerMillimeter * _Zoom), _
                                                 CInt(e.Info("Height") * _DotsPerMillimeter * _Zoom))

            Dim MyBrush As New XSolidBrush(XColor.FromArgb(CInt(e.Info("BackColour"))))

            ' DrawRectangle with a brush and no pen fills the box without an outline.
            g.DrawRectangle(MyBrush, MyNoBorderRectangle)

            Dim p As XPen = Nothing

            'TopLeft Rounded Corner
            If TopLeftRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("LeftBorderColour"))))
                p.DashStyle = e.Info("LeftBorderStyle")
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopLeftRect As New XRect(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopLeftRadius * 2, _
                TopLeftRadius * 2)
                ' The white square masks the corner before the quarter-disc path is filled back in
                ' with the back colour, as in the screen version.
                g.DrawRectangle(XBrushes.White, MyNoBorderRectangle.Left, MyNoBorderRectangle.Top, TopLeftRect.Width, TopLeftRect.Height)
                '--------------------------------------
                Dim gp As New XGraphicsPath
                gp.AddLine(TopLeftRect.Right, TopLeftRect.Top, TopLeftRect.Right, TopLeftRect.Bottom)
                gp.AddLine(TopLeftRect.Right, TopLeftRect.Bottom, TopLeftRect.Left, TopLeftRect.Bottom)
                gp.AddArc(TopLeftRect, 180, 90)
                ' DrawPath with only a brush fills the closed quarter-disc shape.
                g.DrawPath(MyBrush, gp)
            End If
            'BottomLeft Rounded Corner
            If BottomLeftRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("BottomBorderColour"))))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomLeftRect As New XRect(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomLeftRadius * 2, _
                BottomLeftRadius * 2, _
                BottomLeftRadius * 2)
                g.DrawRectangle(XBrushes.White, MyNoBorderRectangle.Left, MyNoBorderRectangle.Bottom - BottomLeftRect.Height, BottomLeftRect.Width, BottomLeftRect.Height)
                '--------------------------------------
                Dim gp As New XGraphicsPath
                gp.AddLine(BottomLeftRect.Left, BottomLeftRect.Top, BottomLeftRect.Right, BottomLeftRect.Top)
                gp.AddLine(BottomLeftRect.Right, BottomLeftRect.Top, BottomLeftRect.Right, BottomLeftRect.Bottom)
                gp.AddArc(BottomLeftRect, 90, 90)
                g.DrawPath(MyBrush, gp)
            End If

            'TopRight Rounded Corner
            If TopRightRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("TopBorderColour"))))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopRightRect As New XRect(MyNoBorderRectangle.Right - p.Width / 2 - TopRightRadius * 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopRightRadius * 2, _
                TopRightRadius * 2)
                g.DrawRectangle(XBrushes.White, MyNoBorderRectangle.Right - TopRightRect.Width, MyNoBorderRectangle.Top, TopRightRect.Width, TopRightRect.Height)
                '--------------------------------------
                Dim gp As New XGraphicsPath
                gp.AddLine(TopRightRect.Right, TopRightRect.Bottom, TopRightRect.Left, TopRightRect.Bottom)
                gp.AddLine(TopRightRect.Left, TopRightRect.Bottom, TopRightRect.Left, TopRightRect.Top)
                gp.AddArc(TopRightRect, 270, 90)
                g.DrawPath(MyBrush, gp)
            End If

            'BottomRight Rounded Corner
            If BottomRightRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("RightBorderColour"))))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomRightRect As New XRect(MyNoBorderRectangle.Right - p.Width / 2 - BottomRightRadius * 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomRightRadius * 2, _
                BottomRightRadius * 2, _
                BottomRightRadius * 2)
                g.DrawRectangle(XBrushes.White, MyNoBorderRectangle.Right - BottomRightRect.Width, MyNoBorderRectangle.Bottom - BottomRightRect.Height, BottomRightRect.Width, BottomRightRect.Height)
                '--------------------------------------
                Dim gp As New XGraphicsPath
                gp.AddLine(BottomRightRect.Left, BottomRightRect.Bottom, BottomRightRect.Left, BottomRightRect.Top)
                gp.AddLine(BottomRightRect.Left, BottomRightRect.Top, BottomRightRect.Right, BottomRightRect.Top)
                gp.AddArc(BottomRightRect, 0, 90)
                g.DrawPath(MyBrush, gp)
            End If

            'LeftBorderColour
            If (e.Info("LeftBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) And (e.Info("LeftBorderSize") > 0) Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("LeftBorderColour"))))
                p.DashStyle = e.Info("LeftBorderStyle")
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                ' The same half-width inset and radius shortening as the screen version keeps the
                ' line inside the box and ending where the corner arcs begin.
                g.DrawLine(p, MyNoBorderRectangle.Left + p.Width / 2, MyNoBorderRectangle.Top + TopLeftRadius, MyNoBorderRectangle.Left + p.Width / 2, MyNoBorderRectangle.Bottom - BottomLeftRadius)
            End If

            'TopBorderColour
            If (e.Info("TopBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) And (e.Info("TopBorderSize") > 0) Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("TopBorderColour"))))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                g.DrawLine(p, MyNoBorderRectangle.Left + TopLeftRadius, MyNoBorderRectangle.Top + p.Width / 2, MyNoBorderRectangle.Right - TopRightRadius, MyNoBorderRectangle.Top + p.Width / 2)
            End If

            'RightBorderColour
            If (e.Info("RightBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) And (e.Info("RightBorderSize") > 0) Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("RightBorderColour"))))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                g.DrawLine(p, MyNoBorderRectangle.Right - p.Width / 2, MyNoBorderRectangle.Top + TopRightRadius, MyNoBorderRectangle.Right - p.Width / 2, MyNoBorderRectangle.Bottom - BottomRightRadius)
            End If

            'BottomBorderColour
            If (e.Info("BottomBorderStyle") <> IXTETOR.Paperwork.BorderStyles.None) And (e.Info("BottomBorderSize") > 0) Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("BottomBorderColour"))))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM
                g.DrawLine(p, MyNoBorderRectangle.Left + BottomLeftRadius, MyNoBorderRectangle.Bottom - p.Width / 2, MyNoBorderRectangle.Right - BottomRightRadius, MyNoBorderRectangle.Bottom - p.Width / 2)
            End If

            'TopLeft Rounded Corner
            If TopLeftRadius > 0 Then
                ' The arcs are drawn last so they lie over the ends of the straight borders and
                ' the white corner masks.
                p = New XPen(XColor.FromArgb(CInt(e.Info("LeftBorderColour"))))
                p.DashStyle = e.Info("LeftBorderStyle")
                p.Width = e.Info("LeftBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopLeftRect As New XRect(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopLeftRadius * 2, _
                TopLeftRadius * 2)
                '--------------------------------------
                g.DrawArc(p, TopLeftRect, 180, 90)
            End If
            'BottomLeft Rounded Corner
            If BottomLeftRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("BottomBorderColour"))))
                p.DashStyle = e.Info("BottomBorderStyle")
                p.Width = e.Info("BottomBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomLeftRect As New XRect(MyNoBorderRectangle.Left + p.Width / 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomLeftRadius * 2, _
                BottomLeftRadius * 2, _
                BottomLeftRadius * 2)
                '--------------------------------------
                g.DrawArc(p, BottomLeftRect, 90, 90)
            End If

            'TopRight Rounded Corner
            If TopRightRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("TopBorderColour"))))
                p.DashStyle = e.Info("TopBorderStyle")
                p.Width = e.Info("TopBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim TopRightRect As New XRect(MyNoBorderRectangle.Right - p.Width / 2 - TopRightRadius * 2, _
                MyNoBorderRectangle.Top + p.Width / 2, _
                TopRightRadius * 2, _
                TopRightRadius * 2)
                '--------------------------------------
                g.DrawArc(p, TopRightRect, 270, 90)
            End If

            'BottomRight Rounded Corner
            If BottomRightRadius > 0 Then
                p = New XPen(XColor.FromArgb(CInt(e.Info("RightBorderColour"))))
                p.DashStyle = e.Info("RightBorderStyle")
                p.Width = e.Info("RightBorderSize") * _DotsPerMillimeter * _Zoom / POINTS_TO_MM

                '-------------------------------------
                Dim BottomRightRect As New XRect(MyNoBorderRectangle.Right - p.Width / 2 - BottomRightRadius * 2, _
                MyNoBorderRectangle.Bottom - p.Width / 2 - BottomRightRadius * 2, _
                BottomRightRadius * 2, _
                BottomRightRadius * 2)
                '--------------------------------------
                g.DrawArc(p, BottomRightRect, 0, 90)
            End If
        Catch ex As System.Exception
            ' Any failure while drawing the background is passed on to RenderSectionElements,
            ' whose catch skips the element.
            Throw ex
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Filled from outside this class as elements are created; PopulatePageCountElements walks this
    ''' list after layout to write each element's final page count.
    ''' </summary>
    Public PageCountElements As New List(Of PrintReportElement)

    'Each PrintReportElement registers itself here if it is supposed to become a PageCountElement
    'So that all its status can be updated at the end of the printing, namely the page count value
End Class
