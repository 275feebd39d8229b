''' <summary>
''' Represents one printed page of a report. The constructor refuses a new page once the parent
''' already holds StackOverflowMaxPageCount pages, registers the page in the parent's PrintPages
''' list, and can then build the page's header and footer sections from the report's database
''' sections. Sections placed on the page are held in Sections, which AvailableDetailsHeight uses to
''' work out how much vertical space remains for a calling section. The default PageNumber property
''' numbers a page within its ReportNumber by walking the parent's PrintPages list in order, so it
''' depends on pages being added in print order.
''' </summary>
Public Class PrintPage
    Public Report As PrintReport 'the parent report
    Public Sections As New List(Of PrintSection)
    Public ReportSection As New IXTETOR.db.ReportSection
    Public ReportElement As New IXTETOR.db.ReportElement
    Public ReportNumber As Integer = 0

    ''' <summary>
    ''' The constructor checks this ceiling against the parent's page count. Reaching it throws
    ''' TooManyPrintPagesException, which the header and footer builders catch and report in a
    ''' message box.
    ''' </summary>
    Public Const StackOverflowMaxPageCount As Integer = 5000

    Private _PageNumberValue As Integer
    Property PageNumberValue() As Integer
        Get
            Return _PageNumberValue
        End Get
        Set(ByVal value As Integer)
            _PageNumberValue = value
        End Set
    End Property


    ''' <summary>
    ''' Counts, in PrintPages order, the pages that share this page's ReportNumber, up to and
    ''' including the first one whose Sections holds OwningSection. For example, if report 1 owns
    ''' pages A, B and C and the section sits on B, the result is 2. If no page holds the section,
    ''' the count of all that report's pages is returned. The getter also overwrites
    ''' PageNumberValue, so a value stored through the setter lasts only until the next read.
    ''' </summary>
    Default Property PageNumber(ByVal OwningSection As PrintSection) As Integer
        Get
            PageNumberValue = 0
            For Each Page As PrintPage In Report.PrintPages
                If Page.ReportNumber = Me.ReportNumber Then
                    PageNumberValue += 1

                    If Page.Sections.Contains(OwningSection) Then Exit For
                End If
            Next

            Return PageNumberValue
        End Get
        Set(ByVal value As Integer)
            PageNumberValue = value
        End Set
    End Property

    Public Class TooManyPrintPagesException
        Inherits Exception
    End Class


    ''' <summary>
    ''' Adds up the heights of every visible, non-paginating section other than the caller, then
    ''' subtracts that total and both margins from the page height. For example, PageHeight 1100
    ''' with other sections 300 high and margins of 50 each leaves 700. The result is negative when
    ''' the fixed sections overfill the page.
    ''' </summary>
    Public Function AvailableDetailsHeight(ByVal CallingSection As PrintSection) As Double


        Dim AvailableHeight As Double = 0

        For Each Section As PrintSection In Sections
            If CallingSection.Info.ReportSectionId = 3496 Then Threading.Thread.Sleep(0)
            If Section.IsPaginating = False Then
                If Section IsNot CallingSection Then
                    If Section.Info.Visible Then
                        AvailableHeight += Section.Height
                    End If
                End If
            End If
        Next

        AvailableHeight = (Report.PageHeight - AvailableHeight) - Report.TopMargin - Report.BottomMargin

        Return AvailableHeight

    End Function
    Sub New(ByVal Parent As PrintReport, ByVal CreatePageHeadersAndFooters As Boolean, ByVal ReportNumber As Integer)
        globals.PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, vbNewLine & vbNewLine & "* PrintPage.New() -  CreatePageHeadersAndFooters: " & CreatePageHeadersAndFooters & vbNewLine & "**************")
        ' The check runs before this page is added, so the list never grows past
        ' StackOverflowMaxPageCount pages.
        If Parent.PrintPages.Count >= StackOverflowMaxPageCount Then
            Throw New TooManyPrintPagesException
        End If
       
        Report = Parent
        Me.ReportNumber = ReportNumber
        ' The page is registered before headers and footers are built, so the sections they create
        ' find it already in the report's page list.
        Report.PrintPages.Add(Me)

        If CreatePageHeadersAndFooters Then 'add any page headers and footers before rendering sections
            AddPageHeaders()
            AddPageFooters()


        End If

    End Sub

    Public Sub AddPageHeaders()
        globals.PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintPage.AddPageHeaders()")

        Dim PrintPage As PrintPage = Report.LastPage

        Try
            ' Walks the database sections from last to first, creating a PrintSection for each one
            ' whose type id is 2. The constructor receives the page, and the local reference is
            ' not used afterwards.
            For s = Report.DatabaseSections.Count - 1 To 0 Step -1
                If Report.DatabaseSections.Item(s).ReportSectionTypeId = 2 Then
                    Dim section As New PrintSection(Report.DatabaseSections.Item(s), PrintPage, 0, Report.PrimaryKey)
                End If
            Next
        Catch Overflow As TooManyPrintPagesException
            ' Hitting the page limit ends the loop, so any remaining header sections are skipped
            ' and only this message reports it.
            MessageBox.Show("Could not render document, maximum page limit of " & StackOverflowMaxPageCount & " pages exceeded." & vbNewLine & vbNewLine & _
            "This can occur if one of your sections is too high to fit in the available vertical space on the page.", "Page Limit Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Sub AddPageFooters()
        globals.PaperworkTracer.TraceEvent(Diagnostics.TraceEventType.Information, 0, "PrintPage.AddPageFooters()")

        Dim PrintPage As PrintPage = Report.LastPage


        Try
            ' Sections with type id 5 are created in the list's forward order, unlike the headers.
            For Each FileSection As IXTETOR.db.ReportSection In Report.DatabaseSections
                If FileSection.ReportSectionTypeId = 5 Then
                    Dim section As New PrintSection(FileSection, PrintPage, 0, Report.PrimaryKey)
                End If
            Next
        Catch Overflow As TooManyPrintPagesException
            MessageBox.Show("Could not render document, maximum page limit of " & StackOverflowMaxPageCount & " pages exceeded." & vbNewLine & vbNewLine & _
            "This can occur if one of your sections is too high to fit in the available vertical space on the page.", "Page Limit Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


End Class
