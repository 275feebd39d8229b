' Provides a dialog that edits a report's sections on a working copy. The constructor copies each
' section's data from the parent manager into SectionList and sorts it, the Load handler builds
' the list box from that list, and the button and checkbox handlers change the copies and rebuild
' the list. Deletions and additions are only flagged on the copies, and nothing reaches the parent
' manager until OK replays each entry as a delete, add or update. Any SortOrder change must be
' followed by SortSectionList and then RebuildListBox, because list box positions come from
' SectionList's order.
Imports IXTETOR.Paperwork

Public Class frmReportSectionEditorvb

    ''' <summary>
    ''' Working copies of the section data. Entries marked IsDeleted stay here so that the OK
    ''' handler can still issue their deletes.
    ''' </summary>
    Private SectionList As New ArrayList
    Public Property ReportId As Integer
    ''' <summary>
    ''' Section to preselect when the form loads. It is matched by SectionId, not by reference.
    ''' </summary>
    Public Property SelectedSection As PelviriaReportSection
    ''' <summary>
    ''' Receives the delete, add and update calls when OK is clicked.
    ''' </summary>
    Private ParentSectionManager As ReportSectionManager = Nothing

    ''' <summary>
    ''' One row of the list box. Section is Nothing for a group heading row. SectionType is set even
    ''' on heading rows, so Add still knows which type to create when a heading is selected.
    ''' </summary>
    Private Class ListBoxItem
        Public Description As String
        Public Section As PelviriaReportSection.SectionData
        Public SectionType As ReportSectionTypes
        Public Overrides Function ToString() As String

            Return Description

        End Function

        Public Sub New(ByVal Description As String, ByVal Section As PelviriaReportSection.SectionData, ByVal SectionType As ReportSectionTypes)
            Me.Description = Description
            Me.Section = Section
            Me.SectionType = SectionType
        End Sub
    End Class

    ''' <summary>
    ''' Builds the working copy from the parent's off-screen list. Only PelviriaReportSection
    ''' controls are taken, and each becomes a new SectionData with its flags cleared, so edits in
    ''' this dialog leave the live sections untouched.
    ''' </summary>
    Public Sub New(ByVal Parent As ReportSectionManager, ByVal SelectedSection As PelviriaReportSection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ParentSectionManager = Parent
        For Each c As Control In Parent.OffScreenSectionList
            If TypeOf c Is PelviriaReportSection Then
                Dim itm As New PelviriaReportSection.SectionData(Nothing)
                itm.HideIfBlank = CType(c, PelviriaReportSection).Data.HideIfBlank
                itm.SectionId = CType(c, PelviriaReportSection).Data.SectionId
                itm.SortOrder = CType(c, PelviriaReportSection).Data.SortOrder
                itm.Visible = CType(c, PelviriaReportSection).Data.Visible
                itm.SectionType = CType(c, PelviriaReportSection).Data.SectionType
                itm.IsDeleted = False
                itm.IsInserted = False
                SectionList.Add(itm)
            End If
        Next

        ' Sorting here gives RebuildListBox its within-type order before the first display.
        SortSectionList()

        If SelectedSection IsNot Nothing Then
            Me.SelectedSection = SelectedSection
        End If

    End Sub

    ''' <summary>
    ''' Reorders SectionList into fixed type blocks: document header, page header, details, document
    ''' footer, page footer. Each block is ascending by SortOrder. Entries of any other type are
    ''' dropped, because they are collected into no bucket. ArrayList.Sort is not stable, so two
    ''' entries with equal SortOrder may come out in either order.
    ''' </summary>
    Private Sub SortSectionList()

        Dim lst As New ArrayList
        Dim listDocHeader As New ArrayList
        Dim listPageHeader As New ArrayList
        Dim listDetails As New ArrayList
        Dim listDocFooter As New ArrayList
        Dim listPageFooter As New ArrayList

        ' The order of these Adds sets the order of the type blocks when the buckets are flattened
        ' back into SectionList.
        lst.Add(listDocHeader)
        lst.Add(listPageHeader)
        lst.Add(listDetails)
        lst.Add(listDocFooter)
        lst.Add(listPageFooter)

        For Each item As PelviriaReportSection.SectionData In SectionList

            Select Case item.SectionType
                Case ReportSectionTypes.DocumentHeader
                    listDocHeader.Add(item)
                Case ReportSectionTypes.PageHeader
                    listPageHeader.Add(item)
                Case ReportSectionTypes.Details
                    listDetails.Add(item)
                Case ReportSectionTypes.DocumentFooter
                    listDocFooter.Add(item)
                Case ReportSectionTypes.PageFooter
                    listPageFooter.Add(item)
            End Select

        Next

        listDocHeader.Sort(New SectionListSorter)
        listPageHeader.Sort(New SectionListSorter)
        listDetails.Sort(New SectionListSorter)
        listDocFooter.Sort(New SectionListSorter)
        listPageFooter.Sort(New SectionListSorter)

        ' Refilled from the buckets, so SectionList keeps the same objects that ListBoxItem rows
        ' and FindSectionDataById refer to.
        SectionList.Clear()

        For Each x As ArrayList In lst
            For Each y As PelviriaReportSection.SectionData In x
                SectionList.Add(y)
            Next
        Next

    End Sub

    Private Sub frmReportSectionEditorvb_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        RebuildListBox()

        If SelectedSection IsNot Nothing Then
            SetSelectedSection()
        End If

    End Sub

    ''' <summary>
    ''' Selects the row whose section has the SectionId of SelectedSection. Heading rows are skipped
    ''' because their Section is Nothing. If nothing matches, the selection is left as it was.
    ''' </summary>
    Private Sub SetSelectedSection()

        Dim i As Integer = 0

        For Each x As ListBoxItem In ListBox1.Items
            If x.Section IsNot Nothing AndAlso x.Section.SectionId = SelectedSection.Data.SectionId Then
                ListBox1.SelectedIndex = i
                Return
            End If
            i += 1
        Next

    End Sub


    ''' <summary>
    ''' Same search as above, but for a given id. It is used after Add to select the new entry.
    ''' </summary>
    Private Sub SetSelectedSection(ByVal SectionId As Integer)

        Dim i As Integer = 0

        For Each x As ListBoxItem In ListBox1.Items
            If x.Section IsNot Nothing AndAlso x.Section.SectionId = SectionId Then
                ListBox1.SelectedIndex = i
                Return
            End If
            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds every row from SectionList, one pass per type in the same block order as
    ''' SortSectionList, and skips deleted entries. A type with one section gets a single unindented
    ''' row. When a second section turns up, a heading row is inserted above the first, and the
    ''' first is renamed and indented. For example, with two Details sections, the first is added at
    ''' index 3 (idx = 3). The heading is then inserted at 3, which pushes the first to 4 and
    ''' renames it "    Details 1", and the second is appended as "    Details 2".
    ''' </summary>
    Private Sub RebuildListBox()
        ListBox1.Items.Clear()
        Dim idx As Integer = 0
        Dim i As Integer = 0
        'Add in document header sections
        i = 0
        idx = 0
        For Each dt As PelviriaReportSection.SectionData In SectionList
            If dt.IsDeleted Then
                Continue For
            End If
            If dt.SectionType = ReportSectionTypes.DocumentHeader Then
                If i = 0 Then
                    ' Items.Add returns the new row's index. That index is kept so the heading can
                    ' be inserted in front of it later.
                    idx = ListBox1.Items.Add(New ListBoxItem("Document Header", dt, dt.SectionType))
                ElseIf i = 1 Then
                    ListBox1.Items.Insert(idx, New ListBoxItem("Document Header", Nothing, dt.SectionType))
                    ' ListBox caches each row's display text, so changing Description in place
                    ' only shows after RefreshItemText redraws that row.
                    CType(ListBox1.Items(idx + 1), ListBoxItem).Description = "    Document Header " & i
                    ListBox1.RefreshItemText(idx + 1)
                    ListBox1.Items.Add(New ListBoxItem("    Document Header " & i + 1, dt, dt.SectionType))
                Else
                    ListBox1.Items.Add(New ListBoxItem("    Document Header " & i + 1, dt, dt.SectionType))
                End If
                i = i + 1
            End If
        Next
        'Page Headers
        i = 0
        idx = 0
        For Each dt As PelviriaReportSection.SectionData In SectionList
            If dt.IsDeleted Then
                Continue For
            End If
            If dt.SectionType = ReportSectionTypes.PageHeader Then
                If i = 0 Then
                    idx = ListBox1.Items.Add(New ListBoxItem("Page Header", dt, dt.SectionType))
                ElseIf i = 1 Then
                    ListBox1.Items.Insert(idx, New ListBoxItem("Page Header", Nothing, dt.SectionType))
                    CType(ListBox1.Items(idx + 1), ListBoxItem).Description = "    Page Header " & i
                    ListBox1.RefreshItemText(idx + 1)
                    ListBox1.Items.Add(New ListBoxItem("    Page Header " & i + 1, dt, dt.SectionType))
                Else
                    ListBox1.Items.Add(New ListBoxItem("    Page Header " & i + 1, dt, dt.SectionType))
                End If
                i = i + 1
            End If
        Next
        'Details
        i = 0
        idx = 0
        For Each dt As PelviriaReportSection.SectionData In SectionList
            If dt.IsDeleted Then
                Continue For
            End If
            If dt.SectionType = ReportSectionTypes.Details Then
                If i = 0 Then
                    idx = ListBox1.Items.Add(New ListBoxItem("Details", dt, dt.SectionType))
                ElseIf i = 1 Then
                    ListBox1.Items.Insert(idx, New ListBoxItem("Details", Nothing, dt.SectionType))
                    Dim s As PelviriaReportSection.SectionData = CType(ListBox1.Items(idx + 1), ListBoxItem).Section
                    CType(ListBox1.Items(idx + 1), ListBoxItem).Description = "    Details " & i
                    ListBox1.RefreshItemText(idx + 1)
                    ListBox1.Items.Add(New ListBoxItem("    Details " & i + 1, dt, dt.SectionType))
                Else
                    ListBox1.Items.Add(New ListBoxItem("    Details " & i + 1, dt, dt.SectionType))
                End If
                i = i + 1
            End If
        Next
        'Document Footers
        i = 0
        idx = 0
        For Each dt As PelviriaReportSection.SectionData In SectionList
            If dt.IsDeleted Then
                Continue For
            End If
            If dt.SectionType = ReportSectionTypes.DocumentFooter Then
                If i = 0 Then
                    idx = ListBox1.Items.Add(New ListBoxItem("Document Footer", dt, dt.SectionType))
                ElseIf i = 1 Then
                    ListBox1.Items.Insert(idx, New ListBoxItem("Document Footer", Nothing, dt.SectionType))
                    CType(ListBox1.Items(idx + 1), ListBoxItem).Description = "    Document Footer " & i
                    ListBox1.RefreshItemText(idx + 1)
                    ListBox1.Items.Add(New ListBoxItem("    Document Footer " & i + 1, dt, dt.SectionType))
                Else
                    ListBox1.Items.Add(New ListBoxItem("    Document Footer " & i + 1, dt, dt.SectionType))
                End If
                i = i + 1
            End If
        Next
        'Page Footer
        i = 0
        idx = 0
        For Each dt As PelviriaReportSection.SectionData In SectionList
            If dt.IsDeleted Then
                Continue For
            End If
            If dt.SectionType = ReportSectionTypes.PageFooter Then
                If i = 0 Then
                    idx = ListBox1.Items.Add(New ListBoxItem("Page Footer", dt, dt.SectionType))
                ElseIf i = 1 Then
                    ListBox1.Items.Insert(idx, New ListBoxItem("Page Footer", Nothing, dt.SectionType))
                    CType(ListBox1.Items(idx + 1), ListBoxItem).Description = "    Page Footer " & i
                    ListBox1.RefreshItemText(idx + 1)
                    ListBox1.Items.Add(New ListBoxItem("    Page Footer " & i + 1, dt, dt.SectionType))
                Else
                    ListBox1.Items.Add(New ListBoxItem("    Page Footer " & i + 1, dt, dt.SectionType))
                End If
                i = i + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Replays the edits on the parent in SectionList order. IsDeleted is checked before
    ''' IsInserted. New sections pass only their type, flags and SortOrder, so the provisional
    ''' SectionId given in this dialog is not sent.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        For Each data As PelviriaReportSection.SectionData In SectionList
            If data.IsDeleted Then
                ParentSectionManager.DeleteSection(data.SectionId)
            ElseIf data.IsInserted Then
                ParentSectionManager.AddSection(data.SectionType, data.Visible, data.HideIfBlank, data.SortOrder)
            Else
                ParentSectionManager.UpdateSectionData(data)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the checkboxes and the Delete, Up and Down buttons for the new selection. A leading
    ''' space in Description marks an indented member of a group of two or more sections. Only such
    ''' rows can be deleted or moved, so a type's last remaining section cannot be removed here.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        cbHideIfBlank.Checked = False
        cbSectionVisible.Checked = False

        If ListBox1.SelectedItems.Count = 0 Then Exit Sub

        Dim s As PelviriaReportSection.SectionData = CType(ListBox1.SelectedItem, ListBoxItem).Section
        If s Is Nothing Then
            btnDelete.Enabled = False
            btnUp.Enabled = False
            btnDown.Enabled = False
            Exit Sub
        End If
        cbHideIfBlank.Checked = s.HideIfBlank
        cbSectionVisible.Checked = s.Visible

        ' Heading and single-section rows start with a letter, so IsSection is False for them.
        Dim IsSection As Boolean = (CType(ListBox1.SelectedItem, ListBoxItem).Description.Substring(0, 1) = " ")

        btnDelete.Enabled = IsSection
        btnUp.Enabled = IsSection
        btnDown.Enabled = IsSection
        'Can the item be moved up the list?
        If ListBox1.SelectedIndex >= 1 Then
            ' The row above an indented member is either another member of the same group or its
            ' unindented heading. An unindented row there means this is the group's first member.
            If CType(ListBox1.Items(ListBox1.SelectedIndex - 1), ListBoxItem).Description.Substring(0, 1) <> " " Then
                btnUp.Enabled = False
            End If
        End If
        'Can the item be moved down the list?
        If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
            ' The row below is unindented either when it starts the next type or when it is a
            ' single section. Either way, this is the group's last member.
            If CType(ListBox1.Items(ListBox1.SelectedIndex + 1), ListBoxItem).Description.Substring(0, 1) <> " " Then
                btnDown.Enabled = False
            End If
        Else
            btnDown.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Writes straight into the SectionData shared with SectionList, so the change is carried into
    ''' the OK step. Heading rows are ignored.
    ''' </summary>
    Private Sub cbHideIfBlank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHideIfBlank.Click

        If ListBox1.SelectedItems.Count = 0 OrElse CType(ListBox1.SelectedItem, ListBoxItem).Section Is Nothing Then Exit Sub
        CType(ListBox1.SelectedItem, ListBoxItem).Section.HideIfBlank = cbHideIfBlank.Checked

    End Sub

    ''' <summary>
    ''' Same as the HideIfBlank handler, but for the Visible flag.
    ''' </summary>
    Private Sub cbSectionHidden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSectionVisible.Click

        If ListBox1.SelectedItems.Count = 0 OrElse CType(ListBox1.SelectedItem, ListBoxItem).Section Is Nothing Then Exit Sub
        CType(ListBox1.SelectedItem, ListBoxItem).Section.Visible = cbSectionVisible.Checked

    End Sub

    ''' <summary>
    ''' Adds a visible section of the selected row's type, flagged IsInserted. It is appended to
    ''' SectionList without re-sorting. Because its SortOrder is the highest in its type and
    ''' RebuildListBox filters by type, it still shows last in its group.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If ListBox1.SelectedItems.Count = 0 Then Exit Sub
        Dim SectionType As ReportSectionTypes = CType(ListBox1.SelectedItem, ListBoxItem).SectionType
        Dim data As New PelviriaReportSection.SectionData(Nothing)
        data.HideIfBlank = False
        data.IsDeleted = False
        data.IsInserted = True
        data.SectionType = SectionType
        data.SectionId = GetNextSectionId()
        data.SortOrder = GetNextSortOrder(SectionType)
        data.Visible = True
        SectionList.Add(data)
        RebuildListBox()
        SetSelectedSection(data.SectionId)

    End Sub

    ''' <summary>
    ''' Only flags the entry as deleted and removes it from the display. The actual delete is left
    ''' to OK. Afterwards the row above the old position is selected, and an index of -1 or past the
    ''' end leaves nothing selected.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If MessageBox.Show("Are you sure you want to delete this section?", "Confirm Delete Section", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Dim SelectedIndex As Integer = ListBox1.SelectedIndex
        CType(ListBox1.SelectedItem, ListBoxItem).Section.IsDeleted = True
        RebuildListBox()
        SelectedIndex = SelectedIndex - 1
        If SelectedIndex < 0 Or SelectedIndex >= ListBox1.Items.Count Then
            Exit Sub
        End If
        ListBox1.SelectedIndex = SelectedIndex

    End Sub

    ''' <summary>
    ''' Returns 10 more than the highest SortOrder of the given type, counting deleted and inserted
    ''' entries. For example, orders 10 and 20 give 30. A type with no entries gives 10.
    ''' </summary>
    Private Function GetNextSortOrder(ByVal SectionType As ReportSectionTypes) As Integer

        Dim IntMax As Integer = 0
        For Each sd As PelviriaReportSection.SectionData In SectionList
            If sd.SectionType = SectionType AndAlso sd.SortOrder > IntMax Then
                IntMax = sd.SortOrder
            End If
        Next
        Return IntMax + 10

    End Function

    ''' <summary>
    ''' Returns one more than the highest SectionId across all entries, including deleted ones. An
    ''' empty list gives 1.
    ''' </summary>
    Public Function GetNextSectionId() As Integer

        Dim IntMax As Integer = 0
        For Each sd As PelviriaReportSection.SectionData In SectionList
            If sd.SectionId > IntMax Then
                IntMax = sd.SectionId
            End If
        Next
        Return IntMax + 1

    End Function

    ''' <summary>
    ''' Swaps SortOrder with the next row, re-sorts, rebuilds, and keeps the moved section selected.
    ''' Down is enabled only when the next row is an indented member of the same group, so that row
    ''' always has a Section. For example, orders 10 and 20 become 20 and 10, and the sort then
    ''' reverses the two entries. Equal orders would swap to no effect.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click

        Dim SelectedIndex As Integer = ListBox1.SelectedIndex

        Dim d1 As PelviriaReportSection.SectionData = FindSectionDataById(CType(ListBox1.Items(SelectedIndex), ListBoxItem).Section.SectionId)
        Dim d2 As PelviriaReportSection.SectionData = FindSectionDataById(CType(ListBox1.Items(SelectedIndex + 1), ListBoxItem).Section.SectionId)

        Dim intSortOrder As Integer = d1.SortOrder
        Dim intSortOrderNext As Integer = d2.SortOrder

        d1.SortOrder = intSortOrderNext
        d2.SortOrder = intSortOrder
        SortSectionList()
        RebuildListBox()
        ListBox1.SelectedIndex = SelectedIndex + 1

    End Sub

    ''' <summary>
    ''' Mirror of btnDown_Click, working with the previous row.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        Dim SelectedIndex As Integer = ListBox1.SelectedIndex

        Dim d1 As PelviriaReportSection.SectionData = FindSectionDataById(CType(ListBox1.Items(SelectedIndex), ListBoxItem).Section.SectionId)
        Dim d2 As PelviriaReportSection.SectionData = FindSectionDataById(CType(ListBox1.Items(SelectedIndex - 1), ListBoxItem).Section.SectionId)

        Dim intSortOrder As Integer = d1.SortOrder
        Dim intSortOrderPrev As Integer = d2.SortOrder

        d1.SortOrder = intSortOrderPrev
        d2.SortOrder = intSortOrder
        SortSectionList()
        RebuildListBox()
        ListBox1.SelectedIndex = SelectedIndex - 1

    End Sub

    ''' <summary>
    ''' Returns the first entry with the given id, or Nothing if there is none.
    ''' </summary>
    Private Function FindSectionDataById(ByVal SectionId As Integer) As PelviriaReportSection.SectionData

        For Each sd As PelviriaReportSection.SectionData In SectionList
            If sd.SectionId = SectionId Then Return sd
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Exposes ListBox's protected RefreshItem so the form can redraw a row after changing its
    ''' Description in place.
    ''' </summary>
    Public Class RefreshingListBox
        Inherits System.Windows.Forms.ListBox

        Public Sub RefreshItemText(ByVal index As Integer)
            MyBase.RefreshItem(index)
        End Sub

    End Class


    ''' <summary>
    ''' Orders SectionData entries by SortOrder. CaseInsensitiveComparer compares the integer values
    ''' numerically, giving ascending order.
    ''' </summary>
    Public Class SectionListSorter
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Return New CaseInsensitiveComparer().Compare(CType(x, PelviriaReportSection.SectionData).SortOrder, CType(y, PelviriaReportSection.SectionData).SortOrder)
        End Function

    End Class

End Class
