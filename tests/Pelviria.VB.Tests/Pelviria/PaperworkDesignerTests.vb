Imports System.Windows.Forms
Imports IXTETOR
Imports Pelviria

''' <summary>
''' The Paperwork Designer places its sections from the document header down to the page footer, each titled by its
''' type. (Loading a paperwork reads the main form's designer from Globals, which Mono can't load, so the sections are
''' put on the panel here as LoadSections puts them, each above its splitter.)
''' </summary>
Public Class PaperworkDesignerTests

    <Fact>
    Public Sub SectionsArePlacedAndTitledByType()
        Using manager As New ReportSectionManager()
            For Each type In {Paperwork.ReportSectionTypes.PageFooter, Paperwork.ReportSectionTypes.DocumentHeader, Paperwork.ReportSectionTypes.Details,
                              Paperwork.ReportSectionTypes.DocumentFooter, Paperwork.ReportSectionTypes.PageHeader}
                Dim section As New PelviriaReportSection(1, 1) With {.TopLevel = False, .Dock = DockStyle.Top}
                section.Data.SectionType = type
                manager.Controls.Add(New Splitter With {.Tag = section, .Dock = DockStyle.Top})
                manager.Controls.Add(section)
            Next

            manager.ReOrderOnScreenControls()

            ' The control docked Top last in the collection is the topmost.
            Dim sections = manager.Controls.OfType(Of PelviriaReportSection)().Reverse().ToList()
            Assert.Equal({"Document Header", "Page Header", "Details", "Document Footer", "Page Footer"}, sections.Select(Function(s) s.Title))
            Assert.Equal(Paperwork.ReportSectionTypes.PageFooter, sections.Last().Data.SectionType)
        End Using
    End Sub

End Class
