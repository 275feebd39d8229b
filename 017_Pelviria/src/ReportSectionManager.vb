' Hosts the stacked sections of a report design inside one panel and keeps two views of them. One
' is a master list of every section and its splitter, shown or hidden. The other is the panel's
' own Controls collection, which holds only the shown ones and whose order sets the top-to-bottom
' docking. Loading, adding, showing, hiding, deleting and reordering sections all edit these
' views, then rename titles, re-sum heights into the panel height and raise the change flag. Save
' rewrites the section rows through Paperwork and hands each section its new key before the
' section saves itself. The rest names and inserts design controls into the selected section and
' snaps a dragged control to the edges of its neighbours, drawing guide lines in screen
' coordinates.
Imports Pelviria.Reports.Report_Editor
Imports IXTETOR
Imports System.IO

Public Class ReportSectionManager
    Inherits Panel
    ''' <summary>
    ''' Pixel tolerance for edge snapping in ControlMoved: two edges within 5 pixels of each other,
    ''' after the resize-handle inset, count as aligned.
    ''' </summary>
    Private ReadOnly SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS As Integer = 5
    Private _SelectedSection As PelviriaReportSection
    ''' <summary>
    ''' The section that newly inserted design controls go into. Setting it first repaints every
    ''' shown section header in the normal light blue and then gives the chosen one the AliceBlue
    ''' highlight, so the selected header is the one that differs.
    ''' </summary>
    Public Property SelectedSection As PelviriaReportSection
        Get
            Return _SelectedSection
        End Get
        Set(value As PelviriaReportSection)
            For Each ctrl As Control In OnScreenSections
                If TypeOf (ctrl) Is PelviriaReportSection Then
                    CType(ctrl, PelviriaReportSection).pnReportSectionHeader.BackColor = Color.FromArgb(215, 232, 255)
                End If
            Next
            value.pnReportSectionHeader.BackColor = Color.AliceBlue
            _SelectedSection = value
        End Set
    End Property
    ''' <summary>
    ''' Raised from the HasChanges setter, and only when the manager is initialised and the new flag
    ''' value is True.
    ''' </summary>
    Public Event OnReportHasChanged(ByVal sender As Object)
    ''' <summary>
    ''' Heights in pixels of the shown sections and splitters. ResizeMainPanel sums them into this
    ''' panel's Height, so every path that adds, removes or resizes a shown control must rebuild or
    ''' extend this list before resizing.
    ''' </summary>
    Dim MainPanelHeights As New ArrayList
    ''' <summary>
    ''' Master list of every section and its splitter, shown or hidden, in creation order. Saving,
    ''' ID allocation, lookup by ID and control naming all walk this list, and hiding a section
    ''' leaves it here so it can be shown again.
    ''' </summary>
    Public OffScreenSectionList As New ArrayList
    ''' <summary>
    ''' Alias of this panel's Controls, so adding to it parents the control here. With every item
    ''' docked Top, WinForms lays the collection out from the last item to the first, so the control
    ''' at the highest index sits at the top of the page and the one at index 0 at the bottom.
    ''' </summary>
    Dim OnScreenSections As Control.ControlCollection = Me.Controls
    Private _PrimaryKey As Integer = 0
    Private _HasChanges As Boolean = False
    Private _Initialised As Boolean = False
    Private _ConvertWorldToScreen As Double
    Private _Zoom As Double
    Private _ReportType As Paperwork.ReportTypes = 0
    Private _ScreenDPM As Double
    Private _ReportId As Integer = 0
    Private _PageWidth_mm As Double
    ''' <summary>
    ''' Start position and a placeholder height; the real height comes from ResizeMainPanel once
    ''' sections are loaded.
    ''' </summary>
    Public Sub New()
        Top = 10
        Left = 10
        Height = 100
        BackColor = Color.White
    End Sub
    Public Property PrimaryKey As Integer
        Get
            Return _PrimaryKey
        End Get
        Set(ByVal value As Integer)
            _PrimaryKey = value
        End Set
    End Property
    ''' <summary>
    ''' Dirty flag for the whole report. While Initialised is False every assignment is forced to
    ''' False, so no event fires during the build. Once initialised, each assignment of True raises
    ''' OnReportHasChanged again, even if the flag was already True.
    ''' </summary>
    Public Property HasChanges As Boolean
        Get
            Return _HasChanges
        End Get
        Set(value As Boolean)
            'check to stop HasChanges being set when weare building sections
            If Initialised Then
                _HasChanges = value
            Else
                _HasChanges = False
            End If
            If Initialised And _HasChanges Then
                RaiseEvent OnReportHasChanged(Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting this either way also clears HasChanges, so LoadSections ends with a clean report;
    ''' the HasChanges setter reads this flag to decide whether a change counts.
    ''' </summary>
    Public Property Initialised As Boolean
        Get
            Return _Initialised
        End Get
        Set(value As Boolean)
            _Initialised = value
            HasChanges = False
        End Set
    End Property
    Public Property ConvertWorldToScreen As Double
        Get
            Return _ConvertWorldToScreen
        End Get
        Set(ByVal value As Double)
            _ConvertWorldToScreen = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the zoom at once rescales the shown sections and recomputes the panel height through
    ''' SetPageZoom; hidden sections are not touched here.
    ''' </summary>
    Public Property Zoom As Double
        Get
            Return _Zoom
        End Get
        Set(ByVal value As Double)
            _Zoom = value
            SetPageZoom()
        End Set
    End Property
    ''' <summary>
    ''' Stamped as ReportTypeId onto each design control inserted through this manager.
    ''' </summary>
    Public Property ReportType As Paperwork.ReportTypes
        Get
            Return _ReportType
        End Get
        Set(value As Paperwork.ReportTypes)
            _ReportType = value
        End Set
    End Property
    ''' <summary>
    ''' Passed together with Zoom into every section and design control this manager creates.
    ''' </summary>
    Public Property ScreenDPM As Double
        Get
            Return _ScreenDPM
        End Get
        Set(value As Double)
            _ScreenDPM = value
        End Set
    End Property
    ''' <summary>
    ''' Zero means a report with no stored sections: LoadSections then builds the five default
    ''' sections instead of reading rows.
    ''' </summary>
    Public Property ReportId As Integer
        Get
            Return _ReportId
        End Get
        Set(value As Integer)
            _ReportId = value
        End Set
    End Property
    ''' <summary>
    ''' Copied into each section when it is created; changing it later does not update sections that
    ''' already exist.
    ''' </summary>
    Public Property PageWidth_mm As Double
        Get
            Return _PageWidth_mm
        End Get
        Set(ByVal value As Double)
            _PageWidth_mm = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a 15 mm section at the current zoom and screen density. It is not top level, so this
    ''' panel can host it, and it is docked to the top, marked as a master section with index 0,
    ''' visible, and given sort order 10. Its editor, visibility, change and control-selection
    ''' events are wired here, but SortOrderChanged is not, unlike in AddSection.
    ''' </summary>
    Private Function CreateNewSectionWithDefaults() As PelviriaReportSection
        'create the report section
        Dim reportSection As New PelviriaReportSection(Zoom, ScreenDPM) With {.SectionHeight_mm = 15, .TopLevel = False, .Dock = DockStyle.Top, .IsMasterSection = True, .Index = 0}
        reportSection.Data.Visible = True
        reportSection.Data.HideIfBlank = False
        reportSection.Data.SortOrder = 10
        AddHandler reportSection.OnLaunchSectionEditor, AddressOf LaunchSectionEditor
        AddHandler reportSection.Data.VisibleChanged, AddressOf SectionVisibleChanged
        AddHandler reportSection.OnSectionHasChanged, AddressOf SectionHasChanged
        AddHandler reportSection.OnControlSelected, AddressOf ReportDesignerForm.ControlSelected

        Return reportSection
    End Function
    ''' <summary>
    ''' Makes the splitter that goes with a section. Tag holds the section, and every later splitter
    ''' lookup, the splitter sorting and the resize in SplitterMouseUp depend on that link. The
    ''' 5-pixel height is also what MainPanelHeights records for it.
    ''' </summary>
    Private Function CreateNewSplitterWithDefaults(Section As PelviriaReportSection) As Splitter
        'a splitter is paced between each reportsection at initialisation time
        Dim newSplitter As New Splitter
        newSplitter.Tag = Section
        newSplitter.Dock = DockStyle.Top
        newSplitter.BorderStyle = BorderStyle.FixedSingle
        newSplitter.Height = 5
        newSplitter.Tag = Section
        newSplitter.MinSize = 1
        newSplitter.MinExtra = 1
        Return newSplitter
    End Function
    ''' <summary>
    ''' Creates a blank section of the given type for a report with no stored rows and always puts
    ''' it on screen. Its ID is one past the highest in the master list, taken before the section
    ''' itself joins that list.
    ''' </summary>
    Private Sub AddInMemorySection(SectionType As Paperwork.ReportSectionTypes)
        Dim reportSection As PelviriaReportSection = CreateNewSectionWithDefaults()
        'apply report-specific settings to the report
        reportSection.PageWidth_mm = PageWidth_mm
        reportSection.ReportId = ReportId
        'now apply setting specific to the section
        reportSection.Data.SectionType = SectionType
        reportSection.Data.SectionId = GetNextSectionId()
        Dim topSplitter As Splitter = CreateNewSplitterWithDefaults(reportSection)
        OffScreenSectionList.Add(reportSection)
        OffScreenSectionList.Add(topSplitter)
        AddHandler topSplitter.MouseUp, AddressOf SplitterMouseUp
        AddHandler topSplitter.SplitterMoved, AddressOf SplitterMoved
        'add the control to the panel
        OnScreenSections.Add(topSplitter)
        ' The splitter is added before its section, so the section has the higher index and docks
        ' directly above it; the splitter then resizes that section when dragged.
        OnScreenSections.Add(reportSection)

        'bring the section to the front
        reportSection.Show()
        MainPanelHeights.Add(reportSection.Height)
        MainPanelHeights.Add(topSplitter.Height)
        ' Marked initialised only after it is placed on screen and its heights are recorded.
        reportSection.Initialised = True

    End Sub
    ''' <summary>
    ''' Builds the sections for ReportId, or five default sections when ReportId is 0. It then names
    ''' them, sizes the panel and selects the top section. Initialised is set last, which clears
    ''' HasChanges, so the build itself never counts as a change.
    ''' </summary>
    Public Sub LoadSections()
        MainPanelHeights.Clear()
        ' The five types are added bottom-up, and each later add docks on top. With IDs 1 to 5
        ' given in call order, the page reads from top to bottom: Document Header (5), Page Header
        ' (4), Details (3), Document Footer (2), Page Footer (1).
        If ReportId = 0 Then
            AddInMemorySection(Paperwork.ReportSectionTypes.PageFooter)
            AddInMemorySection(Paperwork.ReportSectionTypes.DocumentFooter)
            AddInMemorySection(Paperwork.ReportSectionTypes.Details)
            AddInMemorySection(Paperwork.ReportSectionTypes.PageHeader)
            AddInMemorySection(Paperwork.ReportSectionTypes.DocumentHeader)
        Else

            ' Each stored row becomes a section in the master list, but only rows marked Visible
            ' are placed on screen and get splitter handlers. No reorder runs here, so rows placed
            ' later dock higher, and the row order from PaperworkSections sets the on-screen
            ' stacking.
            For Each reportSectionDB As IXTETOR.db.ReportSection In Paperwork.PaperworkSections(ReportId, Nothing)
                Dim reportSection As PelviriaReportSection = CreateNewSectionWithDefaults()

                reportSection.SectionHeight_mm = reportSectionDB.Height
                'apply report-specific settings to the report
                reportSection.PageWidth_mm = PageWidth_mm
                reportSection.ReportId = ReportId
                'now apply setting specific to the section
                reportSection.Data.SectionType = reportSectionDB.ReportSectionTypeId
                ' The stored key becomes the section's ID, which Save later uses to delete that
                ' section's stored elements.
                reportSection.Data.SectionId = reportSectionDB.ReportSectionId
                reportSection.Data.Visible = reportSectionDB.Visible
                reportSection.Data.HideIfBlank = reportSectionDB.HideifBlank
                reportSection.Data.HideFormula = reportSectionDB.HideFormula
                reportSection.Data.SortOrder = reportSectionDB.SortOrder
                Dim topSplitter As Splitter = CreateNewSplitterWithDefaults(reportSection)
                OffScreenSectionList.Add(reportSection)
                OffScreenSectionList.Add(topSplitter)
                If reportSectionDB.Visible Then
                    AddHandler topSplitter.MouseUp, AddressOf SplitterMouseUp
                    AddHandler topSplitter.SplitterMoved, AddressOf SplitterMoved
                    'add the control to the panel
                    OnScreenSections.Add(topSplitter)
                    OnScreenSections.Add(reportSection)
                    'bring the section to the front
                    reportSection.Show()
                    MainPanelHeights.Add(reportSection.Height)
                    MainPanelHeights.Add(topSplitter.Height)
                End If
                reportSection.Initialised = True
            Next

        End If
        NameOnScreenControls()
        ResizeMainPanel()
        SelectFirstSection()
        Initialised = True
    End Sub
    ''' <summary>
    ''' Assigns every shown section in collection order, so the last one assigned, at the highest
    ''' index, wins; with Top docking that is the section at the top of the page. If no section is
    ''' shown, SelectedSection keeps its previous value.
    ''' </summary>
    Private Sub SelectFirstSection()
        'loop through the sections.  We need the firstly shown (top off screen) section.  When each section is shown(or added) it is added to the OnScreenSections
        'control collection, so lopping through this collection will yield the correct result.
        For Each ctrl As Control In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                SelectedSection = ctrl
            End If
        Next

    End Sub
    ''' <summary>
    ''' Hand-off between SplitterMouseUp and SplitterMoved: the section whose splitter was dragged
    ''' and the height it should take.
    ''' </summary>
    Private ControlResizedBySplitter As Control
    Private ControlResizedBySplitterNewHeight As Integer
    ''' <summary>
    ''' Takes the new height as the mouse Y in this panel's coordinates minus the section's Top,
    ''' floored at 5 pixels. It then rebuilds MainPanelHeights with that figure in place of the
    ''' section's current height. Example: section Top 40 and release at Y 130 give 90; a release at
    ''' Y 42 gives 2, raised to 5.
    ''' </summary>
    Private Sub SplitterMouseUp(ByVal sender As Object, e As MouseEventArgs)
        'this is fired immnediate before the SplitterMoved event
        'we need to populate the ControlResizedBySplitter object so we have a control to change the new height on wh

        Dim mousePos As Point = PointToClient(Control.MousePosition)
        Dim newHeight As Integer = mousePos.Y
        Dim ctrl As Control
        MainPanelHeights.Clear()
        Dim mySplitter As Splitter = CType(sender, Splitter)
        For Each ctrl In OnScreenSections
            ' The splitter's Tag identifies the section it resizes; every other visible control
            ' keeps its current height in the list.
            If ctrl Is mySplitter.Tag Then
                ControlResizedBySplitter = ctrl
                ControlResizedBySplitterNewHeight = newHeight - ctrl.Top
                If ControlResizedBySplitterNewHeight < 5 Then ControlResizedBySplitterNewHeight = 5
                MainPanelHeights.Add(ControlResizedBySplitterNewHeight)
            ElseIf ctrl.Visible Then
                MainPanelHeights.Add(ctrl.Height)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Applies what SplitterMouseUp recorded. The panel is first resized to the new height total,
    ''' and only then does the section receive its new height and get SectionHeightChanged called on
    ''' it.
    ''' </summary>
    Private Sub SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs)

        ResizeMainPanel()
        ControlResizedBySplitter.Height = ControlResizedBySplitterNewHeight
        DirectCast(ControlResizedBySplitter, PelviriaReportSection).SectionHeightChanged()


    End Sub
    ''' <summary>
    ''' Sets this panel's Height to the sum of MainPanelHeights; an empty list gives 0. Example:
    ''' sections of 60 and 90 pixels with two 5-pixel splitters give 160.
    ''' </summary>
    Private Sub ResizeMainPanel()
        Dim newHeight As Integer = 0
        For Each height As Integer In MainPanelHeights
            newHeight += height
        Next
        Height = newHeight
    End Sub
    ''' <summary>
    ''' Rebuilds the height list from the visible controls now on screen, sections and splitters
    ''' alike. It is used after removals and zoom changes, where the old list no longer matches.
    ''' </summary>
    Private Sub SetMainPanelHeights()
        MainPanelHeights.Clear()
        For Each control As Control In OnScreenSections
            If control.Visible Then MainPanelHeights.Add(control.Height)
        Next
    End Sub
    ''' <summary>
    ''' Applies the current zoom to each shown section, then re-reads every shown height and resizes
    ''' the panel to match.
    ''' </summary>
    Private Sub SetPageZoom()
        For Each ctrl In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                Dim section As PelviriaReportSection = ctrl
                section.SetSectionZoom(Zoom)
            End If
        Next
        SetMainPanelHeights()
        ResizeMainPanel()
    End Sub
    Protected Sub LaunchSectionEditor(ByVal sender As Object)
        'launches the section editor form.  If the return value of ShowDialog is cancel then don't mark the report as having changes
        Dim sectionEditor As SectionEditorForm = New SectionEditorForm(Me, CType(sender, PelviriaReportSection))
        sectionEditor.ReportId = ReportId
        If sectionEditor.ShowDialog() = DialogResult.Cancel Then
            Return
        End If
        HasChanges = True
    End Sub
    ''' <summary>
    ''' Any change to a section's Visible data marks the report changed; the new value itself is not
    ''' used here.
    ''' </summary>
    Public Sub SectionVisibleChanged(ByVal sender As Object, ByVal Visible As Boolean)
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Searches the master list, so hidden sections are found too; returns Nothing when no section
    ''' has the ID.
    ''' </summary>
    Public Function FindSectionBySectionId(SectionId As Integer) As PelviriaReportSection
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is PelviriaReportSection AndAlso
                CType(ctrl, PelviriaReportSection).Data.SectionId = SectionId Then
                Return ctrl
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Removes a section and its splitter from both the master list and the screen, then renames,
    ''' re-sums heights and marks the report changed. Each loop stops right after its Remove,
    ''' because an ArrayList enumerator throws once its list has changed. A hidden section is only
    ''' in the master list, so the two on-screen loops find nothing for it.
    ''' </summary>
    Public Sub DeleteSection(SectionId As Integer)
        Dim Section As PelviriaReportSection = FindSectionBySectionId(SectionId)
        'remove the splitter from the offscreenlist
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is Splitter AndAlso ctrl.Tag Is Section Then
                OffScreenSectionList.Remove(ctrl)
                Exit For
            End If
        Next
        'remove the SECTION from the offscreen list
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is PelviriaReportSection AndAlso ctrl Is Section Then
                OffScreenSectionList.Remove(ctrl)
                Exit For
            End If
        Next
        'remove the splitter from the onscreensections list
        For Each ctrl As Control In OnScreenSections
            ' On screen the splitter is matched through its Tag's SectionId rather than by
            ' reference to the section.
            If TypeOf (ctrl) Is Splitter AndAlso CType(ctrl.Tag, PelviriaReportSection).Data.SectionId = SectionId Then
                OnScreenSections.Remove(ctrl)
                Exit For
            End If
        Next
        'remove the SECTION from the onscreen list
        For Each ctrl As Control In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection AndAlso CType(ctrl, PelviriaReportSection).Data.SectionId = SectionId Then
                OnScreenSections.Remove(ctrl)
                Exit For
            End If
        Next
        NameOnScreenControls()
        SetMainPanelHeights()
        ResizeMainPanel()
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Finds a section's splitter in the master list by its Tag, so it works for hidden sections;
    ''' returns Nothing if none matches.
    ''' </summary>
    Private Function FindSplitterBySection(Section As PelviriaReportSection) As Splitter
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is Splitter AndAlso ctrl.Tag Is Section Then
                Return ctrl
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Puts a hidden section and its splitter back on screen. Being appended, they would dock at
    ''' the top, so ReOrderOnScreenControls then moves every shown section to its type and
    ''' sort-order position.
    ''' </summary>
    Public Sub ShowSection(Section As PelviriaReportSection)
        'add the splitter to the onscreen collection if visible
        Dim splitter As Splitter = FindSplitterBySection(Section)
        AddHandler splitter.MouseUp, AddressOf SplitterMouseUp
        AddHandler splitter.SplitterMoved, AddressOf SplitterMoved
        OnScreenSections.Add(splitter)
        OnScreenSections.Add(Section)
        Section.Show()
        ' The heights are appended to the current list, so that list must already describe the
        ' shown controls.
        MainPanelHeights.Add(Section.Height)
        MainPanelHeights.Add(splitter.Height)
        ResizeMainPanel()
        ReOrderOnScreenControls()
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Adds a 25 mm section with the caller's visibility, blank handling and sort order. Unlike
    ''' CreateNewSectionWithDefaults, it also listens for SortOrderChanged and does not set
    ''' IsMasterSection or Index. The section always joins the master list, but only a visible one
    ''' goes on screen. The reorder and rename then place and title it, and HasChanges is set last.
    ''' </summary>
    Public Sub AddSection(ByVal SectionType As Paperwork.ReportTypes, Visible As Boolean, HideIfBlank As Boolean, SortOrder As Integer)
        Dim section As PelviriaReportSection = New PelviriaReportSection(Zoom, ScreenDPM)

        section.TopLevel = False
        section.SectionHeight_mm = 25
        section.PageWidth_mm = PageWidth_mm
        section.ReportId = ReportId
        section.Data.SectionType = SectionType
        section.Data.SectionId = GetNextSectionId()
        section.Dock = DockStyle.Top
        section.Data.Visible = Visible
        section.Data.HideIfBlank = HideIfBlank
        section.Data.SortOrder = SortOrder
        AddHandler section.OnLaunchSectionEditor, AddressOf LaunchSectionEditor
        AddHandler section.Data.VisibleChanged, AddressOf SectionVisibleChanged
        AddHandler section.OnSectionHasChanged, AddressOf SectionHasChanged
        AddHandler section.Data.SortOrderChanged, AddressOf SortOrderChanged
        AddHandler section.OnControlSelected, AddressOf ReportDesignerForm.ControlSelected
        Dim topSplitter As Splitter = CreateNewSplitterWithDefaults(section)
        OffScreenSectionList.Add(section)
        OffScreenSectionList.Add(topSplitter)
        If Visible Then
            AddHandler topSplitter.MouseUp, AddressOf SplitterMouseUp
            AddHandler topSplitter.SplitterMoved, AddressOf SplitterMoved
            'add the control to the panel
            OnScreenSections.Add(topSplitter)
            OnScreenSections.Add(section)
            'bring the section to the front
            section.Show()
            MainPanelHeights.Add(section.Height)
            MainPanelHeights.Add(topSplitter.Height)
        End If

        ResizeMainPanel()
        ReOrderOnScreenControls()
        NameOnScreenControls()
        section.Initialised = True

        HasChanges = True
    End Sub
    ''' <summary>
    ''' Returns one more than the highest SectionId in the master list, hidden sections included; an
    ''' empty list gives 1. Example: IDs 1, 2 and 5 give 6. IDs are unique only among current
    ''' sections, so deleting the section with the highest ID lets that ID be handed out again.
    ''' </summary>
    Public Function GetNextSectionId() As Integer
        Dim max As Integer = 0
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is PelviriaReportSection AndAlso
                CType(ctrl, PelviriaReportSection).Data.SectionId > max Then
                max = CType(ctrl, PelviriaReportSection).Data.SectionId
            End If
        Next
        Return max + 1
    End Function
    ''' <summary>
    ''' Replaces the stored sections of ReportId. For an existing report every stored section row is
    ''' deleted first. Then each section in the master list, hidden ones included, has its stored
    ''' elements deleted under its current ID and is written as a new row, and the row returned by
    ''' Sections.Add is kept. Elements must be deleted before the ID is replaced, while SectionId
    ''' still holds the old key.
    ''' </summary>
    Public Sub Save(ByVal IsNewReport As Boolean)
        Dim existingSectionDetails As List(Of IXTETOR.db.ReportSection) = Paperwork.PaperworkSections(ReportId, Nothing)
        If IsNewReport = False Then
            For Each sectionDetails As IXTETOR.db.ReportSection In existingSectionDetails
                Paperwork.Sections.Delete(sectionDetails.ReportSectionId, Nothing)
            Next
        End If
        'if we are saving them the section id's will have changed, so we nned to re-fetch to get the new id's
        existingSectionDetails = New List(Of IXTETOR.db.ReportSection)

        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is PelviriaReportSection Then
                Dim section As PelviriaReportSection = CType(ctrl, PelviriaReportSection)
                If IsNewReport = False Then
                    Paperwork.Elements.Delete(section.Data.SectionId, Nothing)
                End If

                Dim reportSection As IXTETOR.db.ReportSection = New IXTETOR.db.ReportSection With
            {.Height = section.SectionHeight_mm,
            .HideifBlank = section.Data.HideIfBlank,
            .HideFormula = section.Data.HideFormula,
            .ReportId = ReportId,
            .ReportSectionTypeId = section.Data.SectionType,
            .Visible = section.Data.Visible,
            .TemplateSection = False,
            .SortOrder = section.Data.SortOrder}
                reportSection = Paperwork.Sections.Add(reportSection, Nothing)
                existingSectionDetails.Add(reportSection)

            End If
        Next
        ' Second pass over the same list in the same order, so the ctr-th section matches the
        ' ctr-th row added above. Each section takes its new ReportSectionId before section.Save
        ' runs.
        Dim ctr As Integer = 0
        For Each ctrl As Control In OffScreenSectionList
            If TypeOf (ctrl) Is PelviriaReportSection Then
                'we need to set the Section.Data.SectionId, as this is the key to each section 
                Dim section As PelviriaReportSection = CType(ctrl, PelviriaReportSection)
                section.Data.SectionId = existingSectionDetails(ctr).ReportSectionId
                section.Save()
                ctr += 1
            End If

        Next

    End Sub
    ''' <summary>
    ''' Restacks the shown sections by type and then by SortOrder, each section with its own
    ''' splitter directly beneath it. BringToFront moves a control to index 0, the bottom of the
    ''' Top-docked stack, so the first control brought forward ends up highest on the page.
    ''' </summary>
    Public Sub ReOrderOnScreenControls()
        Dim SortedSectionList As New ArrayList
        Dim pageHeaderSection As New ArrayList
        Dim pageHeaderSplitter As New ArrayList
        Dim documentHeaderSection As New ArrayList
        Dim documentHeaderSplitter As New ArrayList
        Dim documentDetailsSection As New ArrayList
        Dim documentDetailsSplitter As New ArrayList
        Dim documentFooterSection As New ArrayList
        Dim documentFooterSplitter As New ArrayList
        Dim pageFooterSection As New ArrayList
        Dim pageFooterSplitter As New ArrayList
        'loop thru the sections and allocate them to different lists
        For Each ctrl In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                Select Case CType(ctrl, PelviriaReportSection).Data.SectionType
                    ' DocumentHeader sections are collected in pageHeaderSection and PageHeader
                    ' sections in documentHeaderSection. The placement loops follow the lists, so
                    ' DocumentHeader lands above PageHeader. Types outside the five cases are
                    ' never brought forward, so they end up above all of them.
                    Case Paperwork.ReportSectionTypes.DocumentHeader
                        pageHeaderSection.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.PageHeader
                        documentHeaderSection.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.Details
                        documentDetailsSection.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.DocumentFooter
                        documentFooterSection.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.PageFooter
                        pageFooterSection.Add(ctrl)
                End Select
            End If
            If TypeOf (ctrl) Is Splitter Then
                ' Splitters are grouped by the type of the section in their Tag, matching the
                ' section grouping above.
                Select Case CType(ctrl.Tag, PelviriaReportSection).Data.SectionType

                    Case Paperwork.ReportSectionTypes.DocumentHeader
                        pageHeaderSplitter.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.PageHeader
                        documentHeaderSplitter.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.Details
                        documentDetailsSplitter.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.DocumentFooter
                        documentFooterSplitter.Add(ctrl)
                    Case Paperwork.ReportSectionTypes.PageFooter
                        pageFooterSplitter.Add(ctrl)
                End Select
            End If
        Next

        ''HANLDING THE DEFAULT ORDERING OF MASTER SECTIONS
        'for each list, sort them by the sort order property
        pageHeaderSection.Sort(New SectionFormSorter)
        ' Sections and splitters are sorted on the same SortOrder key, so position i in a section
        ' list and in its splitter list refer to the same section. Example: Details sections with
        ' sort orders 20 and 10 come out as 10 then 20, and the one at 10 is stacked above the one
        ' at 20.
        pageHeaderSplitter.Sort(New SplitterSorter)
        documentHeaderSection.Sort(New SectionFormSorter)
        documentHeaderSplitter.Sort(New SplitterSorter)
        documentDetailsSection.Sort(New SectionFormSorter)
        documentDetailsSplitter.Sort(New SplitterSorter)
        documentFooterSection.Sort(New SectionFormSorter)
        documentFooterSplitter.Sort(New SplitterSorter)
        pageFooterSection.Sort(New SectionFormSorter)
        pageFooterSplitter.Sort(New SplitterSorter)
        ' Layout is suspended so that the many z-order changes lead to a single docking pass at
        ' ResumeLayout.
        SuspendLayout()
        ' Within each pair the section is brought forward before its splitter, leaving the
        ' splitter directly beneath its section.
        For i As Integer = 0 To pageHeaderSection.Count - 1
            pageHeaderSection.Item(i).BringToFront()
            pageHeaderSplitter.Item(i).BringToFront()
        Next
        For i As Integer = 0 To documentHeaderSection.Count - 1
            documentHeaderSection.Item(i).BringToFront()
            documentHeaderSplitter.Item(i).BringToFront()
        Next
        For i As Integer = 0 To documentDetailsSection.Count - 1
            documentDetailsSection.Item(i).BringToFront()
            documentDetailsSplitter.Item(i).BringToFront()
        Next
        For i As Integer = 0 To documentFooterSection.Count - 1
            documentFooterSection.Item(i).BringToFront()
            documentFooterSplitter.Item(i).BringToFront()
        Next
        For i As Integer = 0 To pageFooterSection.Count - 1
            pageFooterSection.Item(i).BringToFront()
            pageFooterSplitter.Item(i).BringToFront()
        Next
        NameOnScreenControls()
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Orders sections by Data.SortOrder ascending; for two integers CaseInsensitiveComparer falls
    ''' back to an ordinary numeric comparison.
    ''' </summary>
    Public Class SectionFormSorter
        Implements IComparer
        'This class is used to sort the ArrayList after it loads. 
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return New CaseInsensitiveComparer().Compare(CType(x, PelviriaReportSection).Data.SortOrder, CType(y, PelviriaReportSection).Data.SortOrder)
        End Function
    End Class

    ''' <summary>
    ''' Orders splitters by the SortOrder of the section in their Tag, giving the same order as
    ''' SectionFormSorter gives the matching sections.
    ''' </summary>
    Public Class SplitterSorter
        Implements IComparer
        'This class is used to sort the ArrayList after it loads. 
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return New CaseInsensitiveComparer().Compare(CType(x.tag, PelviriaReportSection).Data.SortOrder, CType(y.tag, PelviriaReportSection).Data.SortOrder)
        End Function
    End Class
    ''' <summary>
    ''' Shown sections and splitters sit in both lists, but hidden ones only in the master list,
    ''' which is why the second loop is needed to reach them.
    ''' </summary>
    Private Sub ReportSectionManager_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        For Each sec As Control In OnScreenSections
            sec.Dispose()
        Next
        For Each sec As Control In OffScreenSectionList
            sec.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Forwarded section change: only sets HasChanges, which raises OnReportHasChanged once the
    ''' manager is initialised.
    ''' </summary>
    Public Sub SectionHasChanged(ByVal sender As Object)
        HasChanges = True
    End Sub
    ''' <summary>
    ''' Forwarded sort-order change: the new value is not used here, only the change flag is set.
    ''' </summary>
    Public Sub SortOrderChanged(ByVal sender As Object, SortOrder As Integer)
        HasChanges = True
    End Sub
    ''' <summary>
    ''' Copies editor values onto the section whose ID is Data.SectionId. A changed SortOrder on a
    ''' visible section triggers a reorder, and the jump to HideOrShow ends the search once that is
    ''' done. A changed Visible flag then shows or hides the section, and either path marks the
    ''' report changed.
    ''' </summary>
    Public Sub UpdateSectionData(Data As PelviriaReportSection.SectionData)
        'find the section
        Dim section As PelviriaReportSection = FindSectionBySectionId(Data.SectionId)

        section.Data.HideIfBlank = Data.HideIfBlank
        section.Data.HideFormula = Data.HideFormula
        section.Data.ReportTypeId = Data.ReportTypeId
        If section.Data.SortOrder <> Data.SortOrder Then
            section.Data.SortOrder = Data.SortOrder
            If section.Data.Visible Then
                For Each ctrl As Control In OnScreenSections
                    If TypeOf (ctrl) Is PelviriaReportSection Then
                        If CType(ctrl, PelviriaReportSection).Data.SectionId = section.Data.SectionId Then
                            'force this change so that the re-order is pulled thru
                            CType(ctrl, PelviriaReportSection).Data.SortOrder = Data.SortOrder
                            ReOrderOnScreenControls()
                            GoTo HideOrShow
                        End If
                    End If
                Next
            End If
        End If
HideOrShow:
        'visible changed
        If Not section.Data.Visible = Data.Visible Then
            section.Data.Visible = Data.Visible
            'show hide the section
            If Data.Visible Then
                ShowSection(section)
            Else
                HideSection(section)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the section's splitter and then the section itself from the screen. Both stay in the
    ''' master list, so ShowSection can bring them back. The first loop matches any shown control
    ''' whose Tag is the section, which in this panel is its splitter.
    ''' </summary>
    Private Sub HideSection(Section As PelviriaReportSection)
        ''Only passed the Visible secrtion, not th splitter.  Since the splitters are treated as part of each section, i.e.
        'thery are a side-eefct of the section..each seciton should have a splitter above it.
        For Each ctrl As Control In OnScreenSections
            'for a control in the visible list, if its the tag of a splitter then remove it
            If ctrl.Tag Is Section Then
                OnScreenSections.Remove(ctrl)
                Exit For
            End If
        Next
        For Each ctrl As Control In OnScreenSections
            'if the current section is the section to be hidden, remove it
            If ctrl Is Section Then
                OnScreenSections.Remove(ctrl)
                Exit For
            End If
        Next
        NameOnScreenControls()
        SetMainPanelHeights()
        ResizeMainPanel()
        HasChanges = True
    End Sub
    ''' <summary>
    ''' Retitles the shown sections from the top of the page down, highest index first. A run of
    ''' adjacent sections of one type is numbered, and the first in the run gets " 1" appended when
    ''' the second is found. Example: three Details in a row become "Details 1", "Details 2" and
    ''' "Details 3", while a lone Details stays "Details". A type that reappears after another type
    ''' starts a fresh run.
    ''' </summary>
    Private Sub NameOnScreenControls()
        'the OnScreenSections collection is populated so we don't need to loop thru the offscreen list
        Dim ctr As Integer = 0
        Dim previousSection As PelviriaReportSection = Nothing
        Dim VersionString As String = String.Empty
        For i As Integer = OnScreenSections.Count - 1 To 0 Step -1
            If TypeOf (OnScreenSections.Item(i)) Is PelviriaReportSection Then
                Dim currentSection As PelviriaReportSection = CType(OnScreenSections.Item(i), PelviriaReportSection)
                If previousSection IsNot Nothing Then
                    'if the report type is the same as the last report then +1 the counter
                    If previousSection.Data.SectionType = currentSection.Data.SectionType Then
                        ctr += 1
                        'if this is the first occurence of the duplicate, then name the previous section
                        If ctr = 1 Then
                            previousSection.Title &= " 1"
                        End If
                        VersionString = " " & CType((ctr + 1), String)
                    Else
                        ctr = 0
                        VersionString = String.Empty
                    End If
                End If
                Select Case currentSection.Data.SectionType
                    'ordering here is important (for autonaming the control)
                    Case Paperwork.ReportSectionTypes.PageHeader
                        currentSection.Title = "Page Header" & VersionString
                    Case Paperwork.ReportSectionTypes.DocumentHeader
                        currentSection.Title = "Document Header" & VersionString
                    Case Paperwork.ReportSectionTypes.Details
                        currentSection.Title = "Details" & VersionString
                    Case Paperwork.ReportSectionTypes.DocumentFooter
                        currentSection.Title = "Document Footer" & VersionString
                    Case Paperwork.ReportSectionTypes.PageFooter
                        currentSection.Title = "Page Footer" & VersionString
                End Select

                'assign the value so the next iteration can use this section and check for numbers
                previousSection = currentSection
            End If
        Next
    End Sub
    ''' <summary>
    ''' Gives a new design control the first free name for its kind: "Picture", "Text" or "Box"
    ''' followed by the lowest unused number from 1. Only controls of the same kind count, in any
    ''' section, shown or hidden. Merge fields use their MergeFieldName as the prefix. Example: with
    ''' Text1 and Text3 present, a new text box gets Text2. The type tests run in order and the
    ''' first match wins; a control of any other type keeps its current name.
    ''' </summary>
    Public Sub AutoNameControl(ControlToBeNamed As PelviriaReportControlBase)
        If TypeOf (ControlToBeNamed) Is PelviriaReportControlPictureBox Then
            Dim ControlNameTaken As Boolean = False
            Dim ctr As Integer = 1
            Do
                ControlNameTaken = False
                For Each ctrlsection In OffScreenSectionList
                    If TypeOf (ctrlsection) Is PelviriaReportSection Then
                        Dim section As PelviriaReportSection = ctrlsection
                        For Each ctrlcontrol In section.pnReportDesigner.Controls
                            If TypeOf (ctrlcontrol) Is PelviriaReportControlPictureBox Then
                                ' The inner Exit For leaves the loop over one section's controls;
                                ' the check after it leaves the loop over sections, so the next
                                ' number is tried.
                                If CType(ctrlcontrol, PelviriaReportControlPictureBox).ControlName = "Picture" & ctr Then
                                    ControlNameTaken = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If ControlNameTaken Then Exit For
                Next
                If Not ControlNameTaken Then
                    ControlToBeNamed.ControlName = "Picture" & ctr
                    Exit Sub
                End If
                ctr += 1
            Loop

        ElseIf TypeOf (ControlToBeNamed) Is PelviriaReportControlMergeField Then
            Dim ControlNameTaken As Boolean = False
            Dim ctr As Integer = 1
            Do
                ControlNameTaken = False
                For Each ctrlsection In OffScreenSectionList
                    If TypeOf (ctrlsection) Is PelviriaReportSection Then
                        Dim section As PelviriaReportSection = ctrlsection
                        For Each ctrlcontrol In section.pnReportDesigner.Controls
                            If TypeOf (ctrlcontrol) Is PelviriaReportControlMergeField Then
                                ' Merge-field names are numbered per field name, so two merge
                                ' fields for the same field get that name followed by 1 and then
                                ' 2.
                                If CType(ctrlcontrol, PelviriaReportControlMergeField).ControlName = ControlToBeNamed.MergeFieldName & ctr Then
                                    ControlNameTaken = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If ControlNameTaken Then Exit For
                Next
                If Not ControlNameTaken Then
                    ControlToBeNamed.ControlName = ControlToBeNamed.MergeFieldName & ctr
                    Exit Sub
                End If
                ctr += 1
            Loop

        ElseIf TypeOf (ControlToBeNamed) Is PelviriaReportControlTextBox Then
            Dim ControlNameTaken As Boolean = False
            Dim ctr As Integer = 1
            Do
                ControlNameTaken = False
                For Each ctrlsection In OffScreenSectionList
                    If TypeOf (ctrlsection) Is PelviriaReportSection Then
                        Dim section As PelviriaReportSection = ctrlsection
                        For Each ctrlcontrol In section.pnReportDesigner.Controls
                            If TypeOf (ctrlcontrol) Is PelviriaReportControlTextBox Then
                                If CType(ctrlcontrol, PelviriaReportControlTextBox).ControlName = "Text" & ctr Then
                                    ControlNameTaken = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If ControlNameTaken Then Exit For
                Next
                If Not ControlNameTaken Then
                    ControlToBeNamed.ControlName = "Text" & ctr
                    Exit Sub
                End If
                ctr += 1
            Loop

        ElseIf TypeOf (ControlToBeNamed) Is PelviriaReportControlBox Then
            Dim ControlNameTaken As Boolean = False
            Dim ctr As Integer = 1
            Do
                ControlNameTaken = False
                For Each ctrlsection In OffScreenSectionList
                    If TypeOf (ctrlsection) Is PelviriaReportSection Then
                        Dim section As PelviriaReportSection = ctrlsection
                        For Each ctrlcontrol In section.pnReportDesigner.Controls
                            If TypeOf (ctrlcontrol) Is PelviriaReportControlBox Then
                                If CType(ctrlcontrol, PelviriaReportControlBox).ControlName = "Box" & ctr Then
                                    ControlNameTaken = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If ControlNameTaken Then Exit For
                Next
                If Not ControlNameTaken Then
                    ControlToBeNamed.ControlName = "Box" & ctr
                    Exit Sub
                End If
                ctr += 1
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Invalidates the designer panel of every shown section so they repaint; ControlMoved calls
    ''' this before drawing snap lines.
    ''' </summary>
    Public Sub InvalidateAllSections()
        Console.WriteLine(Now.ToLongTimeString & " - Invalidating all sections...")
        For Each ctrl In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                CType(ctrl, PelviriaReportSection).pnReportDesigner.Invalidate()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds an image from FileName to the selected section. Size is checked as bytes/1024/1024
    ''' against 39: a file of 41,000,000 bytes gives about 39.1 and is refused with an exception
    ''' before the bitmap is loaded.
    ''' </summary>
    Public Sub InsertPictureControl(FileName As String)
        If New IO.FileInfo(FileName).Length / 1024 / 1024 > 39 Then
            Throw New Exception("Image is too large, maximum image size is 40MB.")
        End If
        Dim ctrl As New PelviriaReportControlPictureBox(New Bitmap(FileName), Zoom, ScreenDPM)
        ' AddressOf SelectedSection binds these handlers to the section selected now, so the
        ' control keeps reporting to the section it was inserted into even if the selection
        ' changes later.
        AddHandler ctrl.OnControlSelected, AddressOf SelectedSection.ControlSelected
        AddHandler ctrl.OnControlHasChanged, AddressOf ReportDesignerForm.ControlHasChanged
        AddHandler ctrl.OnDelete, AddressOf SelectedSection.DeleteControl
        AddHandler ctrl.OnFrontAndCenter, AddressOf SelectedSection.FrontAndCenterControl
        AddHandler ctrl.OnControlMoved, AddressOf Me.ControlMoved
        ' Named before it joins the designer panel, so the search in AutoNameControl never sees
        ' the new control itself.
        AutoNameControl(ctrl)
        ctrl.ReportTypeId = ReportType
        ctrl.DataTypeId = 2
        SelectedSection.pnReportDesigner.Controls.Add(ctrl)
        ctrl.ContextMenuStrip = ReportDesignerForm.cmsControls
        ' Initialised is set only after the control is parented and fully configured.
        ctrl.Initialised = True
        ctrl.BringToFront()
    End Sub
    ''' <summary>
    ''' Same sequence as InsertPictureControl for a text control with the given font. It is named
    ''' before joining the panel, so it does not count against its own name.
    ''' </summary>
    Public Sub InsertTextControl(FontName As String, FontSize As Double)
        Dim ctrl As PelviriaReportControlTextBox =
        New PelviriaReportControlTextBox(Zoom, ScreenDPM) With
        {
            .FontName = FontName,
            .FontSize = FontSize
        }
        AddHandler ctrl.OnControlSelected, AddressOf SelectedSection.ControlSelected
        AddHandler ctrl.OnControlHasChanged, AddressOf ReportDesignerForm.ControlHasChanged
        AddHandler ctrl.OnDelete, AddressOf SelectedSection.DeleteControl
        AddHandler ctrl.OnFrontAndCenter, AddressOf SelectedSection.FrontAndCenterControl
        AddHandler ctrl.OnControlMoved, AddressOf Me.ControlMoved
        ctrl.DataTypeId = 2
        AutoNameControl(ctrl)
        ctrl.ReportTypeId = ReportType
        SelectedSection.pnReportDesigner.Controls.Add(ctrl)
        ctrl.ContextMenuStrip = ReportDesignerForm.cmsControls
        ctrl.Initialised = True
        ctrl.BringToFront()
    End Sub
    ''' <summary>
    ''' Same sequence again for a box control, with handlers bound to the section selected at insert
    ''' time.
    ''' </summary>
    Public Sub InsertBoxControl()
        Dim ctrl As PelviriaReportControlBox =
        New PelviriaReportControlBox(Zoom, ScreenDPM)
        AddHandler ctrl.OnControlSelected, AddressOf SelectedSection.ControlSelected
        AddHandler ctrl.OnControlHasChanged, AddressOf ReportDesignerForm.ControlHasChanged
        AddHandler ctrl.OnDelete, AddressOf SelectedSection.DeleteControl
        AddHandler ctrl.OnFrontAndCenter, AddressOf SelectedSection.FrontAndCenterControl
        AddHandler ctrl.OnControlMoved, AddressOf Me.ControlMoved
        ctrl.DataTypeId = 2
        ctrl.ReportTypeId = ReportType
        AutoNameControl(ctrl)
        SelectedSection.pnReportDesigner.Controls.Add(ctrl)
        ctrl.ContextMenuStrip = ReportDesignerForm.cmsControls
        ctrl.Initialised = True
        ctrl.BringToFront()
    End Sub
    ''' <summary>
    ''' Asks each shown section to clear the highlight on its controls; hidden sections are not
    ''' visited.
    ''' </summary>
    Public Sub UnHighlightAllControls()
        For Each ctrl In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                CType(ctrl, PelviriaReportSection).UnHighlightAllControls()
            End If
        Next


    End Sub
    ''' <summary>
    ''' Case-insensitive match over every section, shown or hidden. Every control on a designer
    ''' panel must be a PelviriaReportControlBase; if the cast fails, the error is shown and the
    ''' function returns False.
    ''' </summary>
    Public Function ControlNameExists(ControlName As String) As Boolean
        Try
            For Each ctrlsection In OffScreenSectionList
                If TypeOf (ctrlsection) Is PelviriaReportSection Then
                    Dim section As PelviriaReportSection = ctrlsection
                    For Each ctrl In section.pnReportDesigner.Controls
                        If CType(ctrl, PelviriaReportControlBase).ControlName.ToLower = ControlName.ToLower Then
                            Return True
                        End If
                    Next
                End If
            Next
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Counts merge-field controls in every section, shown or hidden. If a designer control is not
    ''' a PelviriaReportControlBase the cast fails, the error is shown, and the function returns 0,
    ''' the Integer default.
    ''' </summary>
    Public Function MergefieldCount() As Integer
        Try
            Dim ctr As Integer = 0
            For Each ctrlsection In OffScreenSectionList
                If TypeOf (ctrlsection) Is PelviriaReportSection Then
                    Dim section As PelviriaReportSection = ctrlsection
                    For Each ctrl In section.pnReportDesigner.Controls
                        If TypeOf (CType(ctrl, PelviriaReportControlBase)) Is PelviriaReportControlMergeField Then ctr += 1
                    Next
                End If
            Next
            Return ctr
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the screen from the master list. Each section whose Data.Visible is True is placed
    ''' with its splitter, splitter first, in master-list order, so later sections dock higher.
    ''' Heights are collected in the same pass, then titles, panel size and selection are refreshed.
    ''' Any exception is shown in a message box.
    ''' </summary>
    Private Sub PopulateOnScreenSections()
        Try
            OnScreenSections.Clear()
            MainPanelHeights.Clear()
            For Each ctrl In OffScreenSectionList
                If TypeOf (ctrl) Is PelviriaReportSection Then
                    Dim section As PelviriaReportSection = ctrl
                    If section.Data.Visible Then
                        Dim splitter As Splitter = FindSplitterBySection(section)
                        AddHandler splitter.MouseUp, AddressOf SplitterMouseUp
                        AddHandler splitter.SplitterMoved, AddressOf SplitterMoved
                        MainPanelHeights.Add(splitter.Height)
                        OnScreenSections.Add(FindSplitterBySection(section))
                        OnScreenSections.Add(section)
                        MainPanelHeights.Add(section.Height)
                    End If
                End If
            Next
            NameOnScreenControls()
            ResizeMainPanel()
            SelectFirstSection()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Next sort order for a section type: the highest SortOrder of that type plus 10, or 10 if
    ''' none is positive. Example: Details at 10 and 20 give 30. Shown and hidden sections both
    ''' count. On an exception the message is shown and 0 is returned.
    ''' </summary>
    Private Function GetNextSortOrder(SectionType As Paperwork.ReportSectionTypes) As Integer
        Try
            Dim ctr As Integer = 0
            For Each ctrl In OffScreenSectionList
                If TypeOf (ctrl) Is PelviriaReportSection AndAlso CType(ctrl, PelviriaReportSection).Data.SectionType = SectionType Then
                    If CType(ctrl, PelviriaReportSection).Data.SortOrder > ctr Then
                        ctr = CType(ctrl, PelviriaReportSection).Data.SortOrder
                    End If
                End If
            Next
            Return ctr + 10
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Maps a point in a design control's coordinates to the form's designer container by passing
    ''' through screen coordinates.
    ''' </summary>
    Private Function ConvertControlCoordsToDesignerPanelCoords(c As PelviriaReportControlBase, Coords As Point) As Point
        Dim p As Point = c.PointToScreen(Coords)
        Return ReportDesignerForm.pnReportDesignerContainer.PointToClient(p)
    End Function
    ''' <summary>
    ''' Same mapping through screen coordinates, but into the given section's designer panel.
    ''' </summary>
    Private Function ConvertControlCoordsToSectionPanelCoords(c As PelviriaReportControlBase, Coords As Point, s As PelviriaReportSection) As Point
        Dim p As Point = c.PointToScreen(Coords)
        Return s.pnReportDesigner.PointToClient(p)
    End Function
    ''' <summary>
    ''' Snaps a dragged design control to nearby edges of other controls and draws guide lines.
    ''' Snapping runs only when exactly one of the toolbar toggle and the Alt key is on, so holding
    ''' Alt inverts the toolbar setting. Candidates are gathered first. Then at most one horizontal
    ''' snap (left tried before right) and one vertical snap (top tried before bottom) are applied.
    ''' </summary>
    Public Sub ControlMoved(sender As Object)
        'return is either the CONTROL or its container
        If (ReportDesignerForm.tsbSnapToObjects.Checked And ReportDesignerForm.AltPressed) OrElse
            (Not ReportDesignerForm.tsbSnapToObjects.Checked And Not ReportDesignerForm.AltPressed) Then Exit Sub
        ' sender is taken to be a PelviriaReportControlBase.
        Dim currentControl As PelviriaReportControlBase = sender
        Dim leftEdgeAlignedObjects As New List(Of PelviriaReportControlBase)
        Dim rightEdgeAlignedObjects As New List(Of PelviriaReportControlBase)
        Dim topEdgeAlignedObjects As New List(Of PelviriaReportControlBase)
        Dim bottomEdgeAlignedObjects As New List(Of PelviriaReportControlBase)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''Gather up a list of objects that are left/rightr aligned with the current control
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        For Each ctrl In OnScreenSections
            If TypeOf (ctrl) Is PelviriaReportSection Then
                For Each ctrlcontrol In CType(ctrl, PelviriaReportSection).pnReportDesigner.Controls
                    If Not ctrlcontrol Is currentControl Then
                        If TypeOf (ctrlcontrol) Is PelviriaReportControlBase Then
                            Dim control As PelviriaReportControlBase = ctrlcontrol
                            Dim section As PelviriaReportSection = ctrl
                            'we need to check if the control is actually visible on screen, as if not
                            'there is no point in checking for snap lines
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''
                            'First make a Rectangle the represents the whole Designer Panel area
                            '''''''''''''''''''''''''''''''''''''''''''''''''''
                            Dim ReportDesignerPanelScreenCoords As Point = ReportDesignerForm.pnReportDesignerContainer.PointToScreen(New Point(0, 0))
                            Dim ReportDesignerPanelRectangle As New Rectangle(ReportDesignerPanelScreenCoords.X, ReportDesignerPanelScreenCoords.Y, ReportDesignerForm.pnReportDesignerContainer.Width, ReportDesignerForm.pnReportDesignerContainer.Height)
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            'now create a rectangle from the CONTROL position-needs to be in SCREEN coords
                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            Dim ControlActualLeft As Integer = section.pnReportDesigner.PointToScreen(control.Location).X
                            Dim ControlActualRight As Integer = ControlActualLeft + control.Width
                            Dim ControlActualTop As Integer = section.pnReportDesigner.PointToScreen(control.Location).Y
                            Dim ControlActualBottom As Integer = ControlActualTop + control.Height
                            If control.MergeFieldName = "Order.DatePaid" Then
                                System.Threading.Thread.Sleep(0)
                            End If

                            'check to see if any of the corners of the controls boundary fit within the bounds of the paoembt
                            If Not ((ControlActualLeft < ReportDesignerPanelRectangle.Left And ControlActualRight < ReportDesignerPanelRectangle.Left) OrElse
                                (ControlActualLeft > ReportDesignerPanelRectangle.Right And ControlActualRight > ReportDesignerPanelRectangle.Right) OrElse
                                    (ControlActualTop < ReportDesignerPanelRectangle.Top And ControlActualBottom < ReportDesignerPanelRectangle.Top) OrElse
                                        (ControlActualTop > ReportDesignerPanelRectangle.Bottom And ControlActualBottom > ReportDesignerPanelRectangle.Bottom)) Then


                                ' The dragged control's visible edge sits RESIZE_HANDLE_SIZE
                                ' inside its bounds. Example: with a handle size of 4 and Left
                                ' 100, the visible left edge is 104, so another control with Left
                                ' 107, 3 away, is a left-edge candidate.
                                If Math.Abs(CType(ctrlcontrol, PelviriaReportControlBase).Left - (currentControl.Left + currentControl.RESIZE_HANDLE_SIZE)) <= SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS Then
                                    leftEdgeAlignedObjects.Add(CType(ctrlcontrol, PelviriaReportControlBase))
                                End If
                                ' Right edges apply the inset the other way, using the dragged
                                ' control's Right minus the handle size.
                                If Math.Abs(CType(ctrlcontrol, PelviriaReportControlBase).Right - (currentControl.Right - currentControl.RESIZE_HANDLE_SIZE)) <= SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS Then
                                    rightEdgeAlignedObjects.Add(CType(ctrlcontrol, PelviriaReportControlBase))
                                End If
                                If ctrl Is GetSectionContainerByControl(currentControl) Then
                                    If Math.Abs(CType(ctrlcontrol, PelviriaReportControlBase).Top - (currentControl.Top + currentControl.RESIZE_HANDLE_SIZE)) <= SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS Then
                                        topEdgeAlignedObjects.Add(CType(ctrlcontrol, PelviriaReportControlBase))
                                    End If
                                End If
                                If ctrl Is GetSectionContainerByControl(currentControl) Then
                                    If Math.Abs(CType(ctrlcontrol, PelviriaReportControlBase).Bottom - (currentControl.Bottom - currentControl.RESIZE_HANDLE_SIZE)) <= SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS Then
                                        bottomEdgeAlignedObjects.Add(CType(ctrlcontrol, PelviriaReportControlBase))
                                    End If
                                End If
                            Else
                                'the control is not visible in the reportdesignerpanel container
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Dim DrawSnapLine As Boolean = False
        Dim SnapRectangleList As New List(Of Rectangle)

        'now we shoud have two lists of alignment targets
        'now check to see if the currentControl snaps to any of these targets
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'now check if the left edge is aligned to another controls RIGHT edge
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim RightSnapTarget As PelviriaReportControlBase = Nothing
        ' The bound is the snapping distance and does not change in the loop, so every candidate
        ' passes and the last one in list order becomes the target.
        Dim NearestDistanceToRightEdge As Double = SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS
        For Each ctrl In leftEdgeAlignedObjects
            If Math.Abs(ctrl.Left - (currentControl.Left + currentControl.RESIZE_HANDLE_SIZE)) <= NearestDistanceToRightEdge Then
                RightSnapTarget = ctrl
            End If
        Next
        ' Moves the control so its inset left edge equals the target's Left. Example: target Left
        ' 107 with handle 4 gives Left 103. IgnoreMouseMoveEvent is set only when the control
        ' actually moves.
        If RightSnapTarget IsNot Nothing Then
            If RightSnapTarget.Left - currentControl.RESIZE_HANDLE_SIZE <> currentControl.Left Then
                currentControl.IgnoreMouseMoveEvent = True
                currentControl.Left = RightSnapTarget.Left - currentControl.RESIZE_HANDLE_SIZE
            End If
            'draw snap lines 
            ','''''''''''''''''''''
            'draw an OUTLINE RECTANGLE aroud BOTH objects
            Dim CurrentControlReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(currentControl).PointToScreen(New Point(currentControl.Left, currentControl.Top))
            Dim SnapTargetReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(RightSnapTarget).PointToScreen(New Point(RightSnapTarget.Left, RightSnapTarget.Top))
            ' Both corners are in screen coordinates, since the two controls may sit in different
            ' section panels. If the dragged control starts below the target's bottom, the
            ' rectangle runs from its inset top-left up to the target's bottom. Otherwise it runs
            ' from its inset bottom-left to the target's top. When the snapped x positions
            ' coincide the width is 0, so the guide is vertical.
            If CurrentControlReportDesignerPointToScreen.Y > (SnapTargetReportDesignerPointToScreen.Y + RightSnapTarget.Height) Then
                'currentControl is BELOW snaptarget..draw SNAP line to the LEFT and TOP of currentcontrol
                'SNAP LINE =  x: currentControl("RIGHT SIDE (-HANDLE_SIZE))),y:SnapTargetReportDesignerPointToScreen.Y + RightSnapTarget.Height
                'to:CurrentControlReportDesignerPointToScreen.X, CurrentControlReportDesignerPointToScreen.Y
                Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineWidth As Integer = SnapLineTopLeftX - SnapTargetReportDesignerPointToScreen.X
                Dim SnapLineHeight As Integer = (SnapTargetReportDesignerPointToScreen.Y + RightSnapTarget.Height) - SnapLineTopLeftY
                SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))
            Else
                Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.Height - currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineWidth As Integer = SnapLineTopLeftX - SnapTargetReportDesignerPointToScreen.X
                Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))

            End If
            DrawSnapLine = True
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'now check if the RIGHT edge is aligned to another controls LEFT edge, only if there isnt already a left edge hit above
        Dim LeftSnapTarget As PelviriaReportControlBase = Nothing
        ' The right-edge check runs only when no left-edge snap was made, so the two cannot pull
        ' the control in opposite directions.
        If RightSnapTarget Is Nothing Then
            Dim NearestDistanceToLeftEdge As Double = SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS
            For Each ctrl In rightEdgeAlignedObjects
                If Math.Abs(ctrl.Right - (currentControl.Right - currentControl.RESIZE_HANDLE_SIZE)) <= NearestDistanceToLeftEdge Then
                    LeftSnapTarget = ctrl
                End If
            Next
            If LeftSnapTarget IsNot Nothing Then
                ' Moves the control so its Right minus the handle equals the target's Right.
                ' Example: target Right 300, handle 4 and width 80 give Left 224, Right 304 and an
                ' inset edge at 300.
                If LeftSnapTarget.Right + currentControl.RESIZE_HANDLE_SIZE - currentControl.Width <> currentControl.Left Then
                    currentControl.IgnoreMouseMoveEvent = True
                    currentControl.Left = LeftSnapTarget.Right + currentControl.RESIZE_HANDLE_SIZE - currentControl.Width
                End If
                'draw snap lines
                ''''''''''''''''''''''''
                Dim CurrentControlReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(currentControl).PointToScreen(New Point(currentControl.Right, currentControl.Top))
                Dim SnapTargetReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(LeftSnapTarget).PointToScreen(New Point(LeftSnapTarget.Right, LeftSnapTarget.Top))
                If CurrentControlReportDesignerPointToScreen.Y > (SnapTargetReportDesignerPointToScreen.Y + LeftSnapTarget.Height) Then
                    'currentControl is BELOW snaptarget..draw SNAP line to the LEFT and TOP of currentcontrol
                    Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineWidth As Integer = SnapLineTopLeftX - SnapTargetReportDesignerPointToScreen.X
                    Dim SnapLineHeight As Integer = (SnapTargetReportDesignerPointToScreen.Y + LeftSnapTarget.Height) - SnapLineTopLeftY
                    SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))
                Else
                    Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.Height - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineWidth As Integer = SnapLineTopLeftX - SnapTargetReportDesignerPointToScreen.X
                    Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                    SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))

                End If
                DrawSnapLine = True
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'now check if the TOP edge is aligned to another controls Bottom edge
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim BottomSnapTarget As PelviriaReportControlBase = Nothing
        Dim NearestDistanceToBottomEdge As Double = SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS
        For Each ctrl In topEdgeAlignedObjects
            If Math.Abs(ctrl.Top - (currentControl.Top + currentControl.RESIZE_HANDLE_SIZE)) <= NearestDistanceToBottomEdge Then
                BottomSnapTarget = ctrl
            End If
        Next
        ' Sets Top so the inset top edge meets the target's Top; with target Top 50 and handle 4,
        ' Top becomes 46. For the guide, if the dragged control lies wholly left of the target, it
        ' runs from the control's inset top-right to the target's left. Otherwise it runs from the
        ' inset top-left to the target's right edge, horizontal once the tops coincide.
        If BottomSnapTarget IsNot Nothing Then

            'perform the snap
            If BottomSnapTarget.Top - currentControl.RESIZE_HANDLE_SIZE <> currentControl.Top Then
                currentControl.IgnoreMouseMoveEvent = True
                currentControl.Top = BottomSnapTarget.Top - currentControl.RESIZE_HANDLE_SIZE
            End If
            'draw snap lines
            ''''''''''''''''''''''''
            Dim CurrentControlReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(currentControl).PointToScreen(New Point(currentControl.Left, currentControl.Top))
            Dim SnapTargetReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(BottomSnapTarget).PointToScreen(New Point(BottomSnapTarget.Left, BottomSnapTarget.Top))
            If CurrentControlReportDesignerPointToScreen.X + currentControl.Width < SnapTargetReportDesignerPointToScreen.X Then
                'currentControl is ABOVE/LEFT of snaptarget..draw SNAP line to the RIGHT of current objects top left corner
                Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.Width - currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineWidth As Integer = SnapTargetReportDesignerPointToScreen.X - SnapLineTopLeftX
                Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))
            Else
                Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y + currentControl.RESIZE_HANDLE_SIZE
                Dim SnapLineWidth As Integer = SnapTargetReportDesignerPointToScreen.X + BottomSnapTarget.Width - SnapLineTopLeftX
                Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))

            End If
            DrawSnapLine = True
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'now check if the LEFT edge is aligned to another controls lower edge
        ' - only check if there isnt already a sncp to thwe TOP edge of a target control
        ' above
        'A target sncp to the TOP will override a snap to the LEFT of a target as these may oppose
        ''''
        If BottomSnapTarget Is Nothing Then
            ' The bottom-edge check runs only when no top snap was made, so a top snap takes
            ' precedence.
            Dim TopSnapTarget As PelviriaReportControlBase = Nothing
            Dim NearestDistanceToTopEdge As Double = SNAP_TO_OBJECT_SNAPPING_DISTANCE_PIXELS
            For Each ctrl In bottomEdgeAlignedObjects
                If Math.Abs(ctrl.Bottom - (currentControl.Bottom - currentControl.RESIZE_HANDLE_SIZE)) <= NearestDistanceToTopEdge Then
                    TopSnapTarget = ctrl
                End If
            Next
            If TopSnapTarget IsNot Nothing Then
                ' Sets Top so that Bottom minus the handle equals the target's Bottom. Example:
                ' target Bottom 120, handle 4 and height 30 give Top 94 and Bottom 124.
                If TopSnapTarget.Bottom + currentControl.RESIZE_HANDLE_SIZE <> currentControl.Bottom Then
                    currentControl.IgnoreMouseMoveEvent = True
                    currentControl.Top = TopSnapTarget.Bottom + currentControl.RESIZE_HANDLE_SIZE - currentControl.Height
                End If
                'draw snap lines
                ''''''''''''''''''''''''
                Dim CurrentControlReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(currentControl).PointToScreen(New Point(currentControl.Left, currentControl.Bottom))
                Dim SnapTargetReportDesignerPointToScreen As Point = GetReportDesignerPanelByControl(TopSnapTarget).PointToScreen(New Point(TopSnapTarget.Left, TopSnapTarget.Bottom))
                If CurrentControlReportDesignerPointToScreen.X + currentControl.Width < SnapTargetReportDesignerPointToScreen.X Then
                    'currentControl is ABOVE/LEFT of snaptarget..draw SNAP line to the RIGHT of current objects top left corner
                    Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.Width - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineWidth As Integer = SnapTargetReportDesignerPointToScreen.X - SnapLineTopLeftX
                    Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                    SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))
                Else
                    Dim SnapLineTopLeftX As Integer = CurrentControlReportDesignerPointToScreen.X + currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineTopLeftY As Integer = CurrentControlReportDesignerPointToScreen.Y - currentControl.RESIZE_HANDLE_SIZE
                    Dim SnapLineWidth As Integer = SnapTargetReportDesignerPointToScreen.X + TopSnapTarget.Width - SnapLineTopLeftX
                    Dim SnapLineHeight As Integer = SnapTargetReportDesignerPointToScreen.Y - SnapLineTopLeftY
                    SnapRectangleList.Add(New Rectangle(SnapLineTopLeftX, SnapLineTopLeftY, SnapLineWidth, SnapLineHeight))

                End If
                DrawSnapLine = True
            End If
        End If
        ' Lines are drawn only when a snap happened. All shown designer panels are invalidated
        ' first. Then each rectangle is drawn as a blue line from its top-left corner to its
        ' X+Width, Y+Height corner, so negative widths and heights are allowed. The points are
        ' screen coordinates, matching the Graphics taken for window handle 0, which is the
        ' screen.
        If DrawSnapLine Then
            Console.WriteLine(Now.ToLongTimeString & " - Drawing snap lines - Invalidating")
            InvalidateAllSections()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'draw snap lines
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If SnapRectangleList.Count > 0 Then
                Dim g As Graphics = Graphics.FromHwnd(0)
                For Each snapLine In SnapRectangleList
                    Console.WriteLine(Now.ToLongTimeString & " - Drawing snap lines...")
                    g.DrawLine(Pens.Blue, snapLine.Left, snapLine.Top, snapLine.Right, snapLine.Bottom)
                Next
                g.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the designer panel of the shown section that directly holds the control, or Nothing
    ''' if no shown section holds it. ControlMoved uses it to turn panel coordinates into screen
    ''' coordinates.
    ''' </summary>
    Private Function GetReportDesignerPanelByControl(ControlToFind As PelviriaReportControlBase) As Control
        For Each ctrlsection In OnScreenSections
            If TypeOf (ctrlsection) Is PelviriaReportSection Then
                Dim section As PelviriaReportSection = ctrlsection
                For Each ctrlcontrol As Control In section.pnReportDesigner.Controls
                    If ctrlcontrol Is ControlToFind Then
                        'return the reportdesigner panel that contains the selected control
                        'this will be used to switch coords spaces from screen to designer panel (pnReportDesignerContainer)
                        Return section.pnReportDesigner
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same search, but it returns the section itself; ControlMoved compares it with each section
    ''' to limit top and bottom snapping to the dragged control's own section.
    ''' </summary>
    Private Function GetSectionContainerByControl(ControlToFind As PelviriaReportControlBase) As Control
        For Each ctrlsection In OnScreenSections
            If TypeOf (ctrlsection) Is PelviriaReportSection Then
                Dim section As PelviriaReportSection = ctrlsection
                For Each ctrlcontrol As Control In section.pnReportDesigner.Controls
                    If ctrlcontrol Is ControlToFind Then
                        'return the section that contains the selected control
                        Return section
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Invalidates every shown control, splitters included, whereas InvalidateAllSections
    ''' invalidates only the designer panels.
    ''' </summary>
    Private Sub InvalidateSections()
        Console.WriteLine(Now.ToLongTimeString & " - InvalidateSections()")
        For Each section In OnScreenSections
            section.Invalidate()
        Next
    End Sub
End Class
