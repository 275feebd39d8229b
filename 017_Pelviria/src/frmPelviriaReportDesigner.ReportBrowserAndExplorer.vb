' Manages the designer's report lifecycle: a browser tree of saved reports, a document explorer
' tree of sections and their controls, and commands for page setup, printer choice and merge-field
' formatting. Starting or loading a report runs ClearDownReport first, which disposes the section
' manager and disables the editing tools. CreateNewReport then builds a fresh ReportSectionManager
' inside the designer panel and turns the tools back on. Private flags (_NodeCreated,
' _NodeRemoving, _SuppressReportBrowserUpdates, _ReportExplorerProgramSelect) let tree event
' handlers tell selections made by code from user clicks. HasChanges is the shared dirty flag: any
' action that would discard the current report asks to save first, and a failed Save aborts the
' action.
Imports IXTETOR.db
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing
Imports IXTETOR

Partial Public Class frmPelviriaReportDesigner
	Inherits System.Windows.Forms.Form

#Region " Report File Menu "

	''' <summary>
	''' Builds an empty, unsaved report in the designer. Unsaved changes are offered for saving
	''' first; Cancel, or a Save that returns False, leaves the current report untouched. ReportId
	''' stays 0 on the new section manager, which the browser uses to recognise a report that has
	''' not been stored yet.
	''' </summary>
	Private Sub CreateNewReport(ByVal NewReportName As String, ByVal NewPageWidth As Double, ByVal NewPageHeight As Double, ByVal ReportType As Paperwork.ReportTypes)
		Try

			' check changes
			If Me.HasChanges Then
				Dim msgctrl As DialogResult = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
				If msgctrl = Windows.Forms.DialogResult.Cancel Then
					Exit Sub
				ElseIf msgctrl = Windows.Forms.DialogResult.Yes Then
					If Not Me.Save() Then Exit Sub
				End If
			End If

			' Must run before the new manager is created: it disposes the old manager and zeroes
			' Name and the page size, so calling it later would wipe the values set just below.
			Me.ClearDownReport()
			Me.ReportType = ReportType
			Me.Name = NewReportName
			Me.PageWidth_mm = NewPageWidth
			Me.PageHeight_mm = NewPageHeight
			Me.SectionManager = New ReportSectionManager()
			Me.pnReportDesignerContainer.Controls.Add(Me.SectionManager)
			' ClearDownReport has already reset Zoom to 1, so the width is the page in screen
			' pixels plus a fixed 110. For example, if ConvertWorldToScreen were 4, a 210 mm page
			' would give 210 * 4 * 1 + 110 = 950 pixels.
			Me.SectionManager.Width = Me.PageWidth_mm * Me.ConvertWorldToScreen * Me.Zoom + 110
			Me.SectionManager.ReportId = 0
			Me.SectionManager.PageWidth_mm = Me.PageWidth_mm
			Me.SectionManager.Zoom = Me.Zoom
			Me.SectionManager.ScreenDPM = Me.DPM
			Me.SectionManager.LoadSections()
			Me.SectionManager.ReportType = ReportType

			' Each new manager gets its own subscription, and the previous manager was disposed in
			' ClearDownReport. Edits inside the sections therefore report back to this form
			' through ReportHasChanged.
			AddHandler Me.SectionManager.OnReportHasChanged, AddressOf ReportHasChanged

			Me.Zoom = 1
			Me.SetPageZoom()
			Me.lblPageSize.Text = "Page Size: " & Me.PageWidth_mm & "mm x " & Me.PageHeight_mm & "mm"

			Me.tbSave.Enabled = True
			Me.tbPageSetup.Enabled = True
			Me.tsbInsertText.Enabled = True
			Me.tsbInsertPicture.Enabled = True
			Me.tsbInsertBox.Enabled = True
			Me.tsbReportMenus.Enabled = True
			Me.tsbReportPermissions.Enabled = True
			Me.tsbIsInvoice.Enabled = True
			Me.tsbRenderHierarchy.Enabled = True
			Me.tsbSnapToObjects.Enabled = True

			Me.tsbSectionEditor.Enabled = True

			Me.PopulateFieldExplorer()
			Me.tvFieldExplorer.Enabled = True

			Me.ddlPrinter.Enabled = True
			Me.lblDefaultPrinter.Enabled = True

			' A new report starts with every active user id in its permission list.
			Me.UsersWithPermission = Global.IXTETOR.Users.ListActiveUserIds(Nothing)

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Returns the form to the no-report state: disposes the section manager, zeroes ids and page
	''' size, disables every editing tool, empties the document explorer and resets zoom and
	''' printer.
	''' </summary>
	Private Sub ClearDownReport()
		Try

			Me.UsersWithPermission.Clear()

			If Me.SectionManager IsNot Nothing Then
				Me.SectionManager.Dispose()
				Me.SectionManager = Nothing
			End If

			Me.ReportId = 0
			Me.Name = String.Empty

			Me.PageWidth_mm = 0
			Me.PageHeight_mm = 0
			Me.tbSave.Enabled = False
			Me.tsbInsertText.Enabled = False
			Me.tsbInsertPicture.Enabled = False
			Me.tbPageSetup.Enabled = False
			Me.tsbInsertBox.Enabled = False
			Me.tsbReportMenus.Enabled = False
			Me.tsbReportPermissions.Enabled = False
			Me.tsbRenderHierarchy.Enabled = False
			Me.tsbIsInvoice.Enabled = False
			Me.tsbSnapToObjects.Enabled = False

			Me.tsbSectionEditor.Enabled = False

			Me.tvReportExplorer.Nodes.Clear()

			Me.tvFieldExplorer.Enabled = False

			Me.DisableTextMenus()
			Me.tsbInsertBox.Enabled = False
			Me.tsbBorderRadius.Enabled = False
			Me.tsbBackgroundColour.Enabled = False
			Me.tsbBorders.Enabled = False

			Me.Zoom = 1
			' The slider is reset together with Zoom so the two stay in step for the next report.
			Me.tbZoom.Value = 50

			Me.ddlPrinter.Text = String.Empty
			Me.ddlPrinter.Enabled = False

			Me.lblDefaultPrinter.Enabled = False

			Me.PrimaryKey = 0
			Me.PrinterName = String.Empty

			Me.DeselectAllControls()

			' Set last, so that any change notification raised by the resets above does not leave
			' an empty form marked dirty. For example, clearing ddlPrinter can fire
			' ddlPrinter_SelectedIndexChanged, which sets HasChanges to True.
			Me.HasChanges = False

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Report Properties "

	Private Sub FrontCentreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FrontCentreToolStripMenuItem.Click
		Try

			' The explorer is rebuilt afterwards because its child order follows each section's
			' Controls collection.
			Me.SelectedControls.ForEach(Sub(x As PelviriaReportControlBase)
											x.FrontAndCenter()
										End Sub)

			Me.PopulateReportExplorer()
			Me.HasChanges = True

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Report Formatting "

	Private Sub tbIsBarcode_Click(sender As Object, e As EventArgs) Handles tbIsBarcode.Click
		Try

			' Only merge fields take the barcode flag; other selected control types are skipped.
			For Each c As PelviriaReportControlBase In Me.SelectedControls
				If TypeOf c Is PelviriaReportControlMergeField Then
					c.IsBarcode = tbIsBarcode.Checked
				End If
			Next

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Private Sub txtFormatString_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFormatString.KeyUp
		Try

			' Runs on every key release, pushing the whole text box content to each selected merge
			' field.
			For Each c As PelviriaReportControlBase In Me.SelectedControls
				If TypeOf c Is PelviriaReportControlMergeField Then
					c.FormatString = txtFormatString.Text
				End If
			Next

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Printer "

	Private Sub ddlPrinter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlPrinter.SelectedIndexChanged
		Try

			Me.PrinterName = Me.ddlPrinter.Text
			Me.HasChanges = True

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Report Browser "

	''' <summary>
	''' Fires before the browser selection changes, so SelectedNode below is still the node being
	''' left. Root nodes are categories: choosing one offers to save, then clears the designer and
	''' disables copy, delete, rename and export. A child tagged with a Report loads that report; a
	''' tag with ReportId 0 cancels the move, and so does a failed load.
	''' </summary>
	Private Sub tvReportBrowser_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvReportBrowser.BeforeSelect
		Dim tmpTreeNode As TreeNode, msgctrl As Windows.Forms.DialogResult
		Dim tmpReport As Report = Nothing

		Try

			' Rebuilding the tree and removing nodes from code must not trigger saves, loads or
			' clear-downs.
			If Me._SuppressReportBrowserUpdates = True Then Exit Sub

			If Me._NodeRemoving Then Exit Sub
			' One-shot flag from tbBrowserNewReport_Click, so selecting the freshly created node
			' does not clear the report that was just built.
			If Me._NodeCreated Then
				Me._NodeCreated = False
				Exit Sub
			End If

			tmpTreeNode = e.Node

			If tmpTreeNode.Parent Is Nothing Then
				If Me.HasChanges Then
					msgctrl = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
					If msgctrl = Windows.Forms.DialogResult.Cancel Then
						e.Cancel = True
						Exit Sub
					ElseIf msgctrl = Windows.Forms.DialogResult.Yes Then
						If Me.Save() = False Then
							e.Cancel = True
							Exit Sub
						End If
					End If
				End If

				Me.tbBrowserCopyReport.Enabled = False
				Me.tbBrowserDeleteReport.Enabled = False
				Me.tbBrowserRenameReport.Enabled = False
				Me.tsbExportReport.Enabled = False

				Me.ClearDownReport()

			Else
				If tmpTreeNode.Tag IsNot Nothing Then
					' Must be report.... unless a new report
					tmpReport = tmpTreeNode.Tag
					If tmpReport.ReportId = 0 Then
						e.Cancel = True
						Exit Sub
					Else
						If Me.LoadReport(tmpReport.ReportId) = False Then
							e.Cancel = True
							Exit Sub
						End If
					End If
				End If

				Me.tbBrowserCopyReport.Enabled = True
				Me.tbBrowserDeleteReport.Enabled = True
				Me.tbBrowserRenameReport.Enabled = True
				Me.tsbExportReport.Enabled = True

			End If

			' Leaving an untagged child node means leaving a new report that was never saved. That
			' node is removed and the dirty flag cleared, because its report is being discarded.
			' _NodeRemoving keeps Remove from re-entering this handler.
			If Me.tvReportBrowser.SelectedNode IsNot Nothing AndAlso
			   Me.tvReportBrowser.SelectedNode IsNot Me.tvReportBrowser.Nodes(0) AndAlso
			   Me.tvReportBrowser.SelectedNode.Parent IsNot Nothing AndAlso
			   Me.tvReportBrowser.SelectedNode.Tag Is Nothing Then
				Me._NodeRemoving = True
				Me.tvReportBrowser.SelectedNode.Remove()
				Me._NodeRemoving = False
				Me.tvReportBrowser.SelectedNode = e.Node
				Me.HasChanges = False
			End If

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Answering No discards the current work and drops any untagged new node. Selecting root 0
	''' afterwards runs BeforeSelect's root path with HasChanges False, which clears the designer
	''' without a second prompt.
	''' </summary>
	Private Sub tbBrowserNewReport_Click(sender As Object, e As EventArgs) Handles tbBrowserNewReport.Click
		Dim ParentNode As TreeNode, tmpDial As frmNewReportDialogue, newTreeNode As TreeNode, msgctrl As Windows.Forms.DialogResult
		Dim ReportType As IXTETOR.Paperwork.ReportTypes

		Try

			If Me.HasChanges Then
				msgctrl = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
				If msgctrl = Windows.Forms.DialogResult.Cancel Then
					Exit Sub
				ElseIf msgctrl = Windows.Forms.DialogResult.No Then
					Me.HasChanges = False
					If Me.tvReportBrowser.SelectedNode IsNot Nothing AndAlso
					   Me.tvReportBrowser.SelectedNode IsNot Me.tvReportBrowser.Nodes(0) AndAlso
					   Me.tvReportBrowser.SelectedNode.Tag Is Nothing Then
						Me._NodeRemoving = True
						Me.tvReportBrowser.SelectedNode.Remove()
						Me._NodeRemoving = False
						Me.tvReportBrowser.SelectedNode = Me.tvReportBrowser.Nodes(0)
					End If
				ElseIf msgctrl = Windows.Forms.DialogResult.Yes Then
					If Me.Save() = False Then
						Exit Sub
					End If
				End If
			End If

			ParentNode = Nothing

			' The suggested type comes from the category of the selected node or its parent. The
			' fourth root gives General and the other roots give Order. With nothing selected, the
			' enum value 0 is used.
			If Me.tvReportBrowser.SelectedNode IsNot Nothing Then
				ParentNode = Me.tvReportBrowser.SelectedNode
				If ParentNode.Parent IsNot Nothing Then ParentNode = Me.tvReportBrowser.SelectedNode.Parent
				Select Case ParentNode.Index
					Case 0 : ReportType = IXTETOR.Paperwork.ReportTypes.Order
					Case 1 : ReportType = IXTETOR.Paperwork.ReportTypes.Order
					Case 2 : ReportType = IXTETOR.Paperwork.ReportTypes.Order
					Case 3 : ReportType = IXTETOR.Paperwork.ReportTypes.General
				End Select
			Else
				ReportType = CType(0, IXTETOR.Paperwork.ReportTypes)
			End If

			tmpDial = New frmNewReportDialogue
			tmpDial.ReportType = ReportType
			If tmpDial.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

			ReportType = tmpDial.ReportType
			' CDbl throws on non-numeric text; the exception is caught here and the message shown
			' before any tree node is added.
			Me.CreateNewReport(tmpDial.txtName.Text, CDbl(tmpDial.txtWidth.Text), CDbl(tmpDial.txtHeight.Text), ReportType)

			' Page size goes through CreateNewReport, but margins and orientation are taken from
			' the dialog only after the report exists.
			Me.LeftMargin = CDbl(tmpDial.txtLeftMargin.Text)
			Me.RightMargin = CDbl(tmpDial.txtRightMargin.Text)
			Me.TopMargin = CDbl(tmpDial.txtTopMargin.Text)
			Me.BottomMargin = CDbl(tmpDial.txtBottomMargin.Text)
			Me.IsLandscape = tmpDial.rbLandscape.Checked

			newTreeNode = New TreeNode(tmpDial.txtName.Text)
			newTreeNode.ImageIndex = 6
			newTreeNode.SelectedImageIndex = 6

			' The parent node follows the type finally chosen in the dialog. In a Select Case the
			' first matching Case wins, so Order goes under root 0 and General under root 3.
			Select Case tmpDial.ReportType
				Case IXTETOR.Paperwork.ReportTypes.Order : ParentNode = Me.tvReportBrowser.Nodes(0)
				Case IXTETOR.Paperwork.ReportTypes.Order : ParentNode = Me.tvReportBrowser.Nodes(1)
				Case IXTETOR.Paperwork.ReportTypes.Order : ParentNode = Me.tvReportBrowser.Nodes(2)
				Case IXTETOR.Paperwork.ReportTypes.General : ParentNode = Me.tvReportBrowser.Nodes(3)
			End Select

			ParentNode.Nodes.Add(newTreeNode)

			' notify before select event that new node is being selected and hence a new item is being created
			Me._NodeCreated = True

			' This raises BeforeSelect, which consumes _NodeCreated and returns at once. The new
			' report then stays marked dirty, so moving away later prompts to save or removes the
			' node.
			Me.tvReportBrowser.SelectedNode = newTreeNode

			Me.HasChanges = True

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Deleting asks for confirmation, and the system statement report (type Order, description
	''' "Statement") is refused. An untagged node has nothing in storage, so only the form is
	''' cleared and the browser rebuilt.
	''' </summary>
	Private Sub tbBrowserDeleteReport_Click(sender As Object, e As EventArgs) Handles tbBrowserDeleteReport.Click
		Dim tmpReport As Report, tmpTreeNode As TreeNode

		Try

			If MessageBox.Show(String.Format("Are you sure you want to delete '{0}'?", Me.tvReportBrowser.SelectedNode.Text), "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

			tmpTreeNode = Me.tvReportBrowser.SelectedNode
			If tmpTreeNode.Tag Is Nothing = False Then
				tmpReport = tmpTreeNode.Tag
				If tmpReport.ReportTypeId = IXTETOR.Paperwork.ReportTypes.Order AndAlso tmpReport.ReportDescription = "Statement" Then
					MessageBox.Show("The Customer Statement paperwork cannot be deleted." & vbCrLf & vbCrLf & "It is reserved by the system.", "Cannot Delete", MessageBoxButtons.OK, MessageBoxIcon.Error)
					Exit Sub
				End If
				' Raised before the delete and the tree rebuild so the selection events they cause
				' are ignored. Finally clears it again even when deletion fails.
				Me._NodeRemoving = True
				Paperwork.Delete(tmpReport.ReportId, Nothing)
			End If

			Me.ClearDownReport()
			Me.PopulateReportBrowserTreeview()

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		Finally
			Me._NodeRemoving = False
		End Try
	End Sub

	Private Sub tbBrowserRenameReport_Click(sender As Object, e As EventArgs) Handles tbBrowserRenameReport.Click
		Try

			Dim tmpReport As Report = CType(Me.tvReportBrowser.SelectedNode.Tag, Report)
			' Same reserved-report rule as delete.
			If tmpReport.ReportTypeId = IXTETOR.Paperwork.ReportTypes.Order AndAlso tmpReport.ReportDescription = "Statement" Then
				MessageBox.Show("The Customer Statement paperwork cannot be renamed." & vbCrLf & vbCrLf & "It is reserved by the system.", "Cannot Rename", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End If
			Me.RenameBrowserTreeNode()

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	''' <summary>
	''' Starts in-place editing only when a node is selected and label editing is enabled on the
	''' tree. The result is handled in tvReportBrowser_AfterLabelEdit.
	''' </summary>
	Private Sub RenameBrowserTreeNode()
		Try

			If Me.tvReportBrowser.SelectedNode Is Nothing Then Exit Sub
			If Me.tvReportBrowser.LabelEdit = False Then Exit Sub

			Me.tvReportBrowser.SelectedNode.BeginEdit()

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Private Sub tvReportBrowser_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvReportBrowser.AfterLabelEdit
		Try

			' Label is Nothing when the edit ends without a new text, so there is nothing to
			' apply.
			If e.Label Is Nothing Then e.CancelEdit = True : Exit Sub

			If e.Label.Trim = "" Then
				MessageBox.Show("Name cannot be blank.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Error)
				e.CancelEdit = True
				Exit Sub
			End If

			' Names must be unique within the category, compared case-insensitively against the
			' trimmed label. For example, " delivery note " matches a sibling "Delivery Note" and
			' is rejected. The node being renamed is itself a sibling, so changing only the letter
			' case of its name is also rejected.
			For Each tn As TreeNode In Me.tvReportBrowser.SelectedNode.Parent.Nodes
				' check for any other nodes with the same name
				If tn.Text.ToLower = e.Label.Trim.ToLower Then
					MessageBox.Show("Name already exists.", "Rename", MessageBoxButtons.OK, MessageBoxIcon.Error)
					e.CancelEdit = True
					Exit Sub
				End If
			Next

			' The form's Name receives the trimmed text, which Save presumably stores as the
			' report name.
			Me.Name = e.Label.Trim
			e.Node.EndEdit(False)

			Me.HasChanges = True

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Report Layout "

	''' <summary>
	''' The dialog is pre-filled from the current layout. On OK every value is parsed with CDbl, so
	''' non-numeric text ends up in the catch before anything is marked changed.
	''' </summary>
	Private Sub tbPageSetup_Click(sender As Object, e As EventArgs) Handles tbPageSetup.Click
		Dim tmpDial As frmPageSizeDialogue

		Try

			tmpDial = New frmPageSizeDialogue
			tmpDial.txtWidth.Text = Me.PageWidth_mm
			tmpDial.txtHeight.Text = Me.PageHeight_mm
			tmpDial.txtLeftMargin.Text = Me.LeftMargin
			tmpDial.txtRightMargin.Text = Me.RightMargin
			tmpDial.txtTopMargin.Text = Me.TopMargin
			tmpDial.txtBottomMargin.Text = Me.BottomMargin
			tmpDial.rbLandscape.Checked = Me.IsLandscape
			tmpDial.rbPortrait.Checked = Not Me.IsLandscape

			If tmpDial.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

			Me.PageWidth_mm = CDbl(tmpDial.txtWidth.Text)
			Me.PageHeight_mm = CDbl(tmpDial.txtHeight.Text)

			Me.LeftMargin = CDbl(tmpDial.txtLeftMargin.Text)
			Me.RightMargin = CDbl(tmpDial.txtRightMargin.Text)
			Me.TopMargin = CDbl(tmpDial.txtTopMargin.Text)
			Me.BottomMargin = CDbl(tmpDial.txtBottomMargin.Text)
			Me.IsLandscape = tmpDial.rbLandscape.Checked

			Me.SetPageZoom()
			Me.lblPageSize.Text = "Page Size: " & Me.PageWidth_mm & "mm x " & Me.PageHeight_mm & "mm"
			Me.HasChanges = True

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region " Field Formatting "

	''' <summary>
	''' A format can be chosen only for a non-empty selection of one type. The first control is cast
	''' to a merge field, so a uniform selection of any other type fails in the cast and is reported
	''' by the catch.
	''' </summary>
	Private Sub tbFormatPicker_Click(sender As Object, e As EventArgs) Handles tbFormatPicker.Click
		Try

			Dim frm As frmFormatStringPicker
			If Me.SelectedControls.Count = 0 Then Exit Sub
			If Me.SelectedControlsAreAllSameType = False Then
				MessageBox.Show("Cannot set format if selected items are not the same type.")
				Exit Sub
			End If
			frm = New frmFormatStringPicker
			frm.DataTypeId = CType(Me.SelectedControls.First, PelviriaReportControlMergeField).DataTypeId
			Select Case frm.DataTypeId
				' Data type ids 2, 4 and 6 are passed to the picker as 1.
				Case 2, 4, 6
					frm.DataTypeId = 1
			End Select
			frm.FormatString = CType(Me.SelectedControls.First, PelviriaReportControlMergeField).FormatString
			If frm.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

			Me.SelectedControls.ForEach(Sub(x As Object)
											If TypeOf x Is PelviriaReportControlMergeField Then
												CType(x, PelviriaReportControlMergeField).FormatString = frm.FormatString
											End If
										End Sub)

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region "Report Explorer"

	''' <summary>
	''' Rebuilds the document explorer, walking OffScreenSectionList from last to first so sections
	''' appear in reverse list order. Entries that are not PelviriaReportSection are skipped. Each
	''' node's Tag holds its section or control, which tvReportExplorer_AfterSelect uses to select
	''' the matching object.
	''' </summary>
	Private Sub PopulateReportExplorer()

		Try

			Me.tvReportExplorer.Nodes.Clear()

			For i As Integer = Me.SectionManager.OffScreenSectionList.Count - 1 To 0 Step -1
				If TypeOf Me.SectionManager.OffScreenSectionList.Item(i) Is PelviriaReportSection Then

					Dim Section As PelviriaReportSection = CType(Me.SectionManager.OffScreenSectionList.Item(i), PelviriaReportSection)

					Dim SectionTreeNode As New TreeNode(Section.Title)
					SectionTreeNode.Tag = Section
					' Image 3 marks a visible section and image 4 a hidden one.
					If Section.Data.Visible Then
						SectionTreeNode.ImageIndex = 3
						SectionTreeNode.SelectedImageIndex = 3
					Else
						SectionTreeNode.ImageIndex = 4
						SectionTreeNode.SelectedImageIndex = 4
					End If
					Me.tvReportExplorer.Nodes.Add(SectionTreeNode)

					' Every control in a section's designer panel must be a
					' PelviriaReportControlBase, or this loop's cast throws and the catch shows
					' it. Element types not matched below keep the tree's default image.
					For Each ctl As PelviriaReportControlBase In Section.pnReportDesigner.Controls
						Dim NewTreeNode As New TreeNode(ctl.ControlName)
						NewTreeNode.Tag = ctl

						Select Case ctl.ReportElementType
							Case PelviriaReportControlBase.ReportElementTypes.retTextbox
								NewTreeNode.ImageIndex = 0
								NewTreeNode.SelectedImageIndex = 0
							Case PelviriaReportControlBase.ReportElementTypes.retPicture
								NewTreeNode.ImageIndex = 1
								NewTreeNode.SelectedImageIndex = 1
							Case PelviriaReportControlBase.ReportElementTypes.retMergefield
								NewTreeNode.ImageIndex = 2
								NewTreeNode.SelectedImageIndex = 2
							Case PelviriaReportControlBase.ReportElementTypes.retBox
								NewTreeNode.ImageIndex = 5
								NewTreeNode.SelectedImageIndex = 5
						End Select

						SectionTreeNode.Nodes.Add(NewTreeNode)
					Next
				End If
			Next
			Me.tvReportExplorer.ExpandAll()

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try

	End Sub

	Private Sub tvReportExplorer_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvReportExplorer.AfterSelect
		Try
			' One-shot flag set when code selects a node, so the designer selection is not
			' re-applied.
			If Me._ReportExplorerProgramSelect Then
				Me._ReportExplorerProgramSelect = False
				Exit Sub
			End If

			If TypeOf e.Node.Tag Is PelviriaReportSection Then
				Me.DeselectAllControls()
				Me.SectionManager.SelectedSection = CType(e.Node.Tag, PelviriaReportSection)
				Me.SectionManager.UnHighlightAllControls()
			Else
				' Selects the control without adding to the selection, then unhighlights
				' everything so only this control's border is highlighted.
				Me.ControlSelected(e.Node.Tag, False)
				Me.SectionManager.UnHighlightAllControls()
				CType(e.Node.Tag, PelviriaReportControlBase).HighlightBorder = True
			End If

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Private Sub tvReportExplorer_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvReportExplorer.MouseDown
		Try

			If e.Button = Windows.Forms.MouseButtons.Right Then
				' MouseDown comes before the context menu opens, so the node under the pointer is
				' selected first. Only control nodes get the cmsControls menu; sections and empty
				' space get none.
				Me.tvReportExplorer.SelectedNode = Me.tvReportExplorer.GetNodeAt(e.X, e.Y)
				If Me.tvReportExplorer.GetNodeAt(e.X, e.Y) Is Nothing OrElse TypeOf Me.tvReportExplorer.GetNodeAt(e.X, e.Y).Tag Is PelviriaReportSection Then
					Me.tvReportExplorer.ContextMenuStrip = Nothing
				Else
					Me.tvReportExplorer.ContextMenuStrip = Me.cmsControls
				End If
			End If

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

#Region "Field Explorer"

	Private Sub tvFieldExplorer_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvFieldExplorer.ItemDrag
		Try
			' The dragged TreeNode itself is the drag data, offered as a copy to the drop target.
			Me.tvFieldExplorer.DoDragDrop(e.Item, DragDropEffects.Copy)

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

#End Region

	Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
		Try

			' The shared title label follows whichever explorer tab is active.
			If Me.TabControl1.SelectedTab Is Me.tpFieldExplorer Then
				Me.lblExplorerTitle.Text = "Field Explorer"
			End If

			If Me.TabControl1.SelectedTab Is Me.tpReportExplorer Then
				Me.lblExplorerTitle.Text = "Document Explorer"
			End If

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

	Private Sub ContextMenuStrip1_Opened(sender As Object, e As EventArgs) Handles cmsControls.Opened
		Try

			' The menu header shows the control name only when exactly one control is selected;
			' otherwise it keeps its previous text.
			If Me.SelectedControls.Count = 1 AndAlso TypeOf Me.SelectedControls.First Is PelviriaReportControlBase Then
				Me.ControlNameToolStripMenuItem.Text = CType(Me.SelectedControls.First, PelviriaReportControlBase).ControlName
			End If

		Catch ex As Exception
			MessageBox.Show(ex.ToString)
		End Try
	End Sub

End Class
