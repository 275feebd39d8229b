' Edits a report's sections in a dialog that works only on copies. The constructor copies each
' PelviriaReportSection's data from the parent ReportSectionManager into _sectionList.
' SortSectionList orders that list by section type and then SortOrder, and RebuildListBox turns it
' into rows grouped by type. The handlers change only the copies: they mark new entries IsInserted
' and removed ones IsDeleted, and they swap SortOrder values to move entries, then re-sort and
' rebuild. Only btnOK_Click writes the result back to the parent as deletes, adds and updates.
' Each row reaches its data through a ListBoxItem that references the same SectionData object held
' in _sectionList.
Namespace Reports.Report_Editor
Public Class SectionEditorForm

#Region "Private Fields"

    ''' <summary>
    ''' Working copies of the section data, one SectionData per section. Deleted entries stay here
    ''' with IsDeleted set, so that btnOK_Click can still report them to the parent.
    ''' </summary>
    Private ReadOnly _sectionList As New ArrayList

    Private _ReportId As Integer
    Public Property ReportId() As Integer
        Get
            Return _ReportId
        End Get
        Set(ByVal value As Integer)
            _ReportId = value
        End Set
    End Property

    Public Property ReportTypeId() As Integer
    Public Property SelectedSection() As PelviriaReportSection

    ''' <summary>
    ''' The manager whose sections were copied in. It is read in the constructor and written to only
    ''' in btnOK_Click.
    ''' </summary>
    Private ReadOnly _parentSectionManager As ReportSectionManager = Nothing

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal parent As ReportSectionManager, ByVal selectedSection As PelviriaReportSection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ReportTypeId = parent.ReportType
        _parentSectionManager = parent

        ' Only PelviriaReportSection controls are copied; any other control in the list is
        ' skipped. The flags are reset to False so that a copied section counts as an existing
        ' one, which btnOK_Click will update.
        For Each obj As Control In parent.OffScreenSectionList
            If TypeOf obj Is PelviriaReportSection Then
                Dim sd As New PelviriaReportSection.SectionData(Nothing) With {
                    .HideIfBlank = CType(obj, PelviriaReportSection).Data.HideIfBlank,
                    .SectionId = CType(obj, PelviriaReportSection).Data.SectionId,
                    .SortOrder = CType(obj, PelviriaReportSection).Data.SortOrder,
                    .Visible = CType(obj, PelviriaReportSection).Data.Visible,
                    .SectionType = CType(obj, PelviriaReportSection).Data.SectionType,
                    .IsDeleted = False,
                    .IsInserted = False,
                    .HideFormula = CType(obj, PelviriaReportSection).Data.HideFormula,
                    .ReportTypeId = CType(obj, PelviriaReportSection).Data.ReportTypeId
                }
                _sectionList.Add(sd)
            End If
        Next

        ' Sorting here makes the first RebuildListBox, run on Load, show each type's sections in
        ' SortOrder.
        SortSectionList()
        If selectedSection IsNot Nothing Then Me.SelectedSection = selectedSection

    End Sub

#Region "Private Methods"

    ''' <summary>
    ''' Rebuilds _sectionList in display order. Entries are bucketed by type in a fixed sequence
    ''' (document header, page header, details, document footer, page footer), each bucket is sorted
    ''' by SortOrder, and the buckets are joined back. A SectionType outside these five goes into no
    ''' bucket and so is left out of the rebuilt list.
    ''' </summary>
    Private Sub SortSectionList()

        Dim bigList As New ArrayList
        Dim dwhList As New ArrayList
        Dim phList As New ArrayList
        Dim detList As New ArrayList
        Dim dwfList As New ArrayList
        Dim pfList As New ArrayList

        bigList.Add(dwhList)
        bigList.Add(phList)
        bigList.Add(detList)
        bigList.Add(dwfList)
        bigList.Add(pfList)

        For Each sd As PelviriaReportSection.SectionData In _sectionList
            Select Case sd.SectionType
                Case IXTETOR.Paperwork.ReportSectionTypes.DocumentHeader
                    dwhList.Add(sd)
                Case IXTETOR.Paperwork.ReportSectionTypes.PageHeader
                    phList.Add(sd)
                Case IXTETOR.Paperwork.ReportSectionTypes.Details
                    detList.Add(sd)
                Case IXTETOR.Paperwork.ReportSectionTypes.DocumentFooter
                    dwfList.Add(sd)
                Case IXTETOR.Paperwork.ReportSectionTypes.PageFooter
                    pfList.Add(sd)
            End Select
        Next

        dwhList.Sort(New SectionListSorter)

        phList.Sort(New SectionListSorter)

        detList.Sort(New SectionListSorter)

        dwfList.Sort(New SectionListSorter)

        pfList.Sort(New SectionListSorter)

        ' Clearing is done only after every entry has been copied into a bucket, because the
        ' buckets hold the same SectionData objects.
        _sectionList.Clear()
        For Each x As ArrayList In bigList
            For Each y As PelviriaReportSection.SectionData In x
                _sectionList.Add(y)
            Next
        Next

    End Sub

    ''' <summary>
    ''' The rows must exist before SetSelectedSection can find the index of the preselected section,
    ''' so RebuildListBox runs first.
    ''' </summary>
    Private Sub frmReportSectionEditorvb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RebuildListBox()
        If SelectedSection IsNot Nothing Then SetSelectedSection()

    End Sub

    ''' <summary>
    ''' Selects the row whose section has the same SectionId as SelectedSection. Group header rows
    ''' have no section and are skipped. If no row matches, the selection stays as it was.
    ''' </summary>
    Private Sub SetSelectedSection()
        Dim i As Integer = 0
        For Each lbi As ListBoxItem In ListBox1.Items
            If lbi.Section IsNot Nothing Then
                If lbi.Section.SectionId = SelectedSection.Data.SectionId Then
                    ListBox1.SelectedIndex = i
                    Return
                End If
            End If
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Same search as the overload above, but by an explicit id. btnAdd_Click uses it to select the
    ''' section it has just created.
    ''' </summary>
    Private Sub SetSelectedSection(ByVal SectionId As Integer)
        Dim i As Integer = 0
        For Each lbi As ListBoxItem In ListBox1.Items
            If lbi.Section IsNot Nothing Then
                If lbi.Section.SectionId = SectionId Then
                    ListBox1.SelectedIndex = i
                    Return
                End If
            End If
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds every row from _sectionList, skipping deleted entries, in five passes of one type
    ''' each. A type with one section gets a single unindented row that holds that section. When a
    ''' second section of the type is found, an unindented header row with no section is inserted at
    ''' the first row's position and the first row is renamed. For example, three Details sections
    ''' give "Details" (header), "    Details 1", "    Details 2" and "    Details 3". The leading
    ''' spaces are what ListBox1_SelectedIndexChanged tests.
    ''' </summary>
    Private Sub RebuildListBox()

        Dim position As Integer
        ListBox1.Items.Clear()

#Region " Document Header "

        Dim numberOfItemsAdded As Integer = 0
        ' position is the index returned by Add for this type's first row, so the header can later
        ' be inserted in front of it.
        position = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If Not sd.IsDeleted AndAlso sd.SectionType = IXTETOR.Paperwork.ReportSectionTypes.DocumentHeader Then
                If numberOfItemsAdded = 0 Then
                    'just one, first time...
                    position = ListBox1.Items.Add(New ListBoxItem("Document Header", sd, sd.SectionType))
                ElseIf numberOfItemsAdded = 1 Then
                    'second time, fix 1st item 
                    ListBox1.Items.Insert(position, New ListBoxItem("Document Header", Nothing, sd.SectionType))
                    ' After the Insert, the first section's row has moved down by one, to position
                    ' + 1.
                    CType(ListBox1.Items(position + 1), ListBoxItem).Description = "    Document Header " & CStr(numberOfItemsAdded)
                    ' A list box caches item text, so changing Description has no visible effect
                    ' until RefreshItemText redraws that row.
                    ListBox1.RefreshItemText(position + 1)
                    'and add this one
                    ListBox1.Items.Add(New ListBoxItem("    Document Header " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                Else
                    'just add this one
                    ListBox1.Items.Add(New ListBoxItem("    Document Header " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                End If
                'increment count
                numberOfItemsAdded += 1
            End If
        Next

#End Region

#Region " Page Header "

        numberOfItemsAdded = 0
        position = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If Not sd.IsDeleted AndAlso sd.SectionType = IXTETOR.Paperwork.ReportSectionTypes.PageHeader Then
                If numberOfItemsAdded = 0 Then
                    'just one, first time...
                    position = ListBox1.Items.Add(New ListBoxItem("Page Header", sd, sd.SectionType))
                ElseIf numberOfItemsAdded = 1 Then
                    'second time, fix 1st item 
                    ListBox1.Items.Insert(position, New ListBoxItem("Page Header", Nothing, sd.SectionType))
                    CType(ListBox1.Items(position + 1), ListBoxItem).Description = "    Page Header " & CStr(numberOfItemsAdded)
                    ListBox1.RefreshItemText(position + 1)
                    'and add this one
                    ListBox1.Items.Add(New ListBoxItem("    Page Header " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                Else
                    'just add this one
                    ListBox1.Items.Add(New ListBoxItem("    Page Header " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                End If
                'increment count
                numberOfItemsAdded += 1
            End If
        Next

#End Region

#Region " Detail "

        numberOfItemsAdded = 0
        position = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If Not sd.IsDeleted AndAlso sd.SectionType = IXTETOR.Paperwork.ReportSectionTypes.Details Then
                If numberOfItemsAdded = 0 Then
                    'just one, first time...
                    position = ListBox1.Items.Add(New ListBoxItem("Details", sd, sd.SectionType))
                ElseIf numberOfItemsAdded = 1 Then
                    'second time, fix 1st item 
                    ListBox1.Items.Insert(position, New ListBoxItem("Details", Nothing, sd.SectionType))
                    CType(ListBox1.Items(position + 1), ListBoxItem).Description = "    Details " & CStr(numberOfItemsAdded)
                    ListBox1.RefreshItemText(position + 1)
                    'and add this one
                    ListBox1.Items.Add(New ListBoxItem("    Details " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                Else
                    'just add this one
                    ListBox1.Items.Add(New ListBoxItem("    Details " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                End If
                'increment count
                numberOfItemsAdded += 1
            End If
        Next

#End Region

#Region " Document Footer "

        numberOfItemsAdded = 0
        position = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If Not sd.IsDeleted AndAlso sd.SectionType = IXTETOR.Paperwork.ReportSectionTypes.DocumentFooter Then
                If numberOfItemsAdded = 0 Then
                    'just one, first time...
                    position = ListBox1.Items.Add(New ListBoxItem("Document Footer", sd, sd.SectionType))
                ElseIf numberOfItemsAdded = 1 Then
                    'second time, fix 1st item 
                    ListBox1.Items.Insert(position, New ListBoxItem("Document Footer", Nothing, sd.SectionType))
                    CType(ListBox1.Items(position + 1), ListBoxItem).Description = "    Document Footer " & CStr(numberOfItemsAdded)
                    ListBox1.RefreshItemText(position + 1)
                    'and add this one
                    ListBox1.Items.Add(New ListBoxItem("    Document Footer " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                Else
                    'just add this one
                    ListBox1.Items.Add(New ListBoxItem("    Document Footer " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                End If
                'increment count
                numberOfItemsAdded += 1
            End If
        Next

#End Region

#Region "Page Footer"

        numberOfItemsAdded = 0
        position = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If Not sd.IsDeleted AndAlso sd.SectionType = IXTETOR.Paperwork.ReportSectionTypes.PageFooter Then
                If numberOfItemsAdded = 0 Then
                    'just one, first time...
                    position = ListBox1.Items.Add(New ListBoxItem("Page Footer", sd, sd.SectionType))
                ElseIf numberOfItemsAdded = 1 Then
                    'second time, fix 1st item 
                    ListBox1.Items.Insert(position, New ListBoxItem("Page Footer", Nothing, sd.SectionType))
                    CType(ListBox1.Items(position + 1), ListBoxItem).Description = "    Page Footer " & CStr(numberOfItemsAdded)
                    ListBox1.RefreshItemText(position + 1)
                    'and add this one
                    ListBox1.Items.Add(New ListBoxItem("    Page Footer " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                Else
                    'just add this one
                    ListBox1.Items.Add(New ListBoxItem("    Page Footer " & CStr(numberOfItemsAdded + 1), sd, sd.SectionType))
                End If
                'increment count
                numberOfItemsAdded += 1
            End If
        Next

#End Region

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Applies the edits to the parent in _sectionList order. IsDeleted is tested before
    ''' IsInserted, and every other entry is passed to UpdateSectionData whether or not it changed.
    ''' Setting DialogResult does not end this handler; the loop still runs before the dialog
    ''' closes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK

        For Each sd In _sectionList
            If sd.IsDeleted Then
                _parentSectionManager.DeleteSection(sd.SectionId)
            ElseIf sd.IsInserted Then
                _parentSectionManager.AddSection(sd.SectionType, sd.Visible, sd.HideIfBlank, sd.SortOrder)
                ' AddSection takes no formula; the section it has just added is the last in the list.
                _parentSectionManager.OffScreenSectionList.OfType(Of PelviriaReportSection)().Last().Data.HideFormula = sd.HideFormula
            Else
                _parentSectionManager.UpdateSectionData(sd)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets both check boxes first so that a header row, which has no section, shows them
    ''' cleared. An indented row belongs to a group of two or more sections, so a lone unindented
    ''' section can be neither deleted nor moved. Up and Down are disabled when the neighbouring row
    ''' is unindented, which keeps each move inside its own type group and guarantees the neighbour
    ''' holds a section.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        cbHideIfBlank.Checked = False
        cbSectionVisible.Checked = False
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub

        Dim sd As PelviriaReportSection.SectionData = CType(ListBox1.SelectedItem, ListBoxItem).Section
        If sd Is Nothing Then
            btnDelete.Enabled = False
            btnUp.Enabled = False
            btnDown.Enabled = False
            Exit Sub
        End If
        UpdateHideFormulaButtonImage(sd)
        cbHideIfBlank.Checked = sd.HideIfBlank
        cbSectionVisible.Checked = sd.Visible

        ' True only for indented rows, that is, the numbered members of a group.
        Dim hasAddedRows As Boolean = CType(ListBox1.SelectedItem, ListBoxItem).Description.Chars(0) = " "

        ' enable / disable delete button
        btnDelete.Enabled = hasAddedRows

        ' Enable / disable up button
        btnUp.Enabled = hasAddedRows
        If ListBox1.SelectedIndex >= 1 Then
            If CType(ListBox1.Items(ListBox1.SelectedIndex - 1), ListBoxItem).Description.Chars(0) <> " " Then
                btnUp.Enabled = False
            End If
        End If

        ' enable / disable down button
        btnDown.Enabled = hasAddedRows
        ' On the last row this check is skipped, and Down keeps the value of hasAddedRows.
        If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
            If CType(ListBox1.Items(ListBox1.SelectedIndex + 1), ListBoxItem).Description.Chars(0) <> " " Then
                btnDown.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The formula editor receives ReportTypeId, the parent's ReportType. The section's HideFormula
    ''' is replaced only when the editor returns OK. The editor is disposed here because a form
    ''' shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub ShowFormulaEditor(section As PelviriaReportSection.SectionData)
        Dim formulaEditor As New frmReportFormulaEditor With {
            .Formula = section.HideFormula,
            .ReportType = ReportTypeId
        }

        If formulaEditor.ShowDialog() = DialogResult.OK Then
            section.HideFormula = formulaEditor.Formula
        End If

        formulaEditor.Dispose()
        UpdateHideFormulaButtonImage(section)
    End Sub

    ''' <summary>
    ''' Image 0 marks a section with no hide formula (null or empty); image 1 marks a section that
    ''' has one.
    ''' </summary>
    Private Sub UpdateHideFormulaButtonImage(section As PelviriaReportSection.SectionData)
        If String.IsNullOrEmpty(section.HideFormula) Then
            HideFormulaButton.ImageIndex = 0
        Else
            HideFormulaButton.ImageIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so the Checked values set in
    ''' ListBox1_SelectedIndexChanged do not write back into the section data.
    ''' </summary>
    Private Sub cbHideIfBlank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHideIfBlank.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        If CType(ListBox1.SelectedItem, ListBoxItem).Section Is Nothing Then Exit Sub
        CType(ListBox1.SelectedItem, ListBoxItem).Section.HideIfBlank = cbHideIfBlank.Checked
    End Sub

    ''' <summary>
    ''' Also a Click handler; it stores the user's change in the section's Visible flag.
    ''' </summary>
    Private Sub cbSectionHidden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSectionVisible.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        If CType(ListBox1.SelectedItem, ListBoxItem).Section Is Nothing Then Exit Sub
        CType(ListBox1.SelectedItem, ListBoxItem).Section.Visible = cbSectionVisible.Checked
    End Sub

    ''' <summary>
    ''' The new section takes the type of the selected row; header rows carry a SectionType for this
    ''' reason. Its SortOrder is the highest in that type, so appending it to the end of
    ''' _sectionList still leaves the type's entries in order without calling SortSectionList.
    ''' HideFormula is not set here.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub

        Dim sectiontype As IXTETOR.Paperwork.ReportSectionTypes = CType(ListBox1.SelectedItem, ListBoxItem).SectionType

        Dim sd As New PelviriaReportSection.SectionData(Nothing) With {
            .HideIfBlank = False,
            .IsDeleted = False,
            .IsInserted = True,
            .SectionType = sectiontype,
            .SectionId = GetNextSectionId(),
            .SortOrder = GetNextSortOrder(sectiontype),
            .Visible = True
        }

        _sectionList.Add(sd)
        RebuildListBox()
        SetSelectedSection(sd.SectionId)
    End Sub

    ''' <summary>
    ''' The section is only flagged, not removed, so btnOK_Click can call DeleteSection for it.
    ''' Afterwards the row just above the old index is selected, if that index is still within the
    ''' rebuilt list.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim resp As DialogResult = MessageBox.Show("Are you sure you want to delete this section?", "Confirm Delete Section", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Dim index As Integer = ListBox1.SelectedIndex
        ' btnDelete is enabled only on indented rows, which always carry a section, so Section is
        ' not Nothing here.
        CType(ListBox1.SelectedItem, ListBoxItem).Section.IsDeleted = True
        RebuildListBox()
        index -= 1
        If Not (index < 0 Or index >= ListBox1.Items.Count) Then
            ListBox1.SelectedIndex = index
        End If
    End Sub

    ''' <summary>
    ''' Returns 10 more than the largest SortOrder of the given type, counting deleted entries. For
    ''' example, orders 10 and 20 give 30, and a type with no sections gives 10.
    ''' </summary>
    Private Function GetNextSortOrder(ByVal sectionType As IXTETOR.Paperwork.ReportSectionTypes) As Integer
        Dim maxSortOrder As Integer = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If sd.SectionType = sectionType Then
                If sd.SortOrder > maxSortOrder Then maxSortOrder = sd.SortOrder
            End If
        Next

        Return maxSortOrder + 10
    End Function

    ''' <summary>
    ''' Returns one more than the largest SectionId across all types, including deleted entries, so
    ''' an id handed out within this dialog is not reused by a later add.
    ''' </summary>
    Public Function GetNextSectionId() As Integer
        Dim maxSectionId As Integer = 0
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If sd.SectionId > maxSectionId Then maxSectionId = sd.SectionId
        Next
        Return maxSectionId + 1
    End Function

    ''' <summary>
    ''' Swaps SortOrder with the section on the next row, then re-sorts and rebuilds. For example,
    ''' orders 10 and 20 become 20 and 10, so the moved section now sorts after its neighbour and
    ''' its row moves from index to index + 1.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim index As Integer = ListBox1.SelectedIndex
        ' Items returns Object; this assignment relies on late-bound conversion to ListBoxItem.
        Dim item1 As ListBoxItem = ListBox1.Items(index)
        Dim item2 As ListBoxItem = ListBox1.Items(index + 1)
        Dim sectionId1 As Integer = item1.Section.SectionId
        Dim sectionId2 As Integer = item2.Section.SectionId
        Dim sd1 As PelviriaReportSection.SectionData = FindSectionDataById(sectionId1)
        Dim sd2 As PelviriaReportSection.SectionData = FindSectionDataById(sectionId2)
        Dim tempSortOrder As Integer = sd1.SortOrder
        sd1.SortOrder = sd2.SortOrder
        sd2.SortOrder = tempSortOrder

        SortSectionList()
        RebuildListBox()
        ListBox1.SelectedIndex = index + 1
    End Sub

    ''' <summary>
    ''' Mirror of btnDown_Click: it swaps SortOrder with the row above and then selects index - 1.
    ''' Up is disabled when the previous row is a header, so item2 always carries a section.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim index As Integer = ListBox1.SelectedIndex
        Dim item1 As ListBoxItem = ListBox1.Items(index)
        Dim item2 As ListBoxItem = ListBox1.Items(index - 1)
        Dim sectionId1 As Integer = item1.Section.SectionId
        Dim sectionId2 As Integer = item2.Section.SectionId
        Dim sd1 As PelviriaReportSection.SectionData = FindSectionDataById(sectionId1)
        Dim sd2 As PelviriaReportSection.SectionData = FindSectionDataById(sectionId2)
        Dim tempSortOrder As Integer = sd1.SortOrder
        sd1.SortOrder = sd2.SortOrder
        sd2.SortOrder = tempSortOrder

        SortSectionList()
        RebuildListBox()
        ListBox1.SelectedIndex = index - 1
    End Sub

    ''' <summary>
    ''' Returns the entry in _sectionList with this id, or Nothing if there is none. This is the
    ''' same object a row's Section refers to.
    ''' </summary>
    Private Function FindSectionDataById(ByVal sectionId As Integer) As PelviriaReportSection.SectionData
        For Each sd As PelviriaReportSection.SectionData In _sectionList
            If sd.SectionId = sectionId Then Return sd
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Header rows have no section and no formula, so the click is ignored for them.
    ''' </summary>
    Private Sub HideFormulaButton_Click(sender As Object, e As EventArgs) Handles HideFormulaButton.Click
        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        Dim sectionData As PelviriaReportSection.SectionData = CType(ListBox1.SelectedItem, ListBoxItem).Section
        If sectionData Is Nothing Then Exit Sub
        ShowFormulaEditor(sectionData)
    End Sub
#End Region


#Region "class ListBoxItem"

    ''' <summary>
    ''' One row of ListBox1. Its Description is the displayed text, which is why ToString returns
    ''' it.
    ''' </summary>
    Private Class ListBoxItem

        Public Sub New(ByVal description As String, ByVal section As PelviriaReportSection.SectionData, ByVal sectionType As IXTETOR.Paperwork.ReportSectionTypes)
            Me.Description = description
            Me.Section = section
            Me.SectionType = sectionType
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function

        ''' <summary>
        ''' Not read-only, because RebuildListBox renames a group's first row after the header is
        ''' inserted.
        ''' </summary>
        Public Description As String

        ''' <summary>
        ''' Nothing for a group header row. Otherwise it refers to the same SectionData object held
        ''' in _sectionList, so edits made through the row change the working copy directly.
        ''' </summary>
        Public ReadOnly Section As PelviriaReportSection.SectionData

        Public ReadOnly SectionType As IXTETOR.Paperwork.ReportSectionTypes

    End Class

#End Region


#Region "class SectionListSorter"

    ''' <summary>
    ''' Orders SectionData entries by ascending SortOrder. Both arguments must be SectionData.
    ''' </summary>
    Public Class SectionListSorter
        Implements IComparer

        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim somx As PelviriaReportSection.SectionData = x
            Dim somy As PelviriaReportSection.SectionData = y
            ' The sort orders are Integers, so the case-insensitive comparer simply compares them
            ' as numbers.
            Return (New CaseInsensitiveComparer).Compare(somx.SortOrder, somy.SortOrder)
        End Function
    End Class

#End Region

#Region "class RefreshingListBox"

    ''' <summary>
    ''' ListBox.RefreshItem is protected, so this subclass makes it callable from the form, where
    ''' RebuildListBox uses it to redraw a renamed row.
    ''' </summary>
    Public Class RefreshingListBox
        Inherits ListBox

        Public Sub RefreshItemText(ByVal index As Integer)
            MyBase.RefreshItem(index)
        End Sub

    End Class

#End Region

End Class
End Namespace
