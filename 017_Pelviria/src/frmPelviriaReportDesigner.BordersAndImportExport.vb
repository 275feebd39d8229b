' Context-menu and toolbar handlers of the report designer form that change border style,
' thickness, colour and corner radius on every control in SelectedControls, and that import,
' export and zoom reports. The border handlers share one path: leave if nothing is selected,
' optionally seed a dialog from the first selected control, write the new value to each control,
' and then Invalidate it so it repaints. Where a visible style, thickness or colour is set, the
' matching SetMinimumBorder helper for that side is called after the write. Import and export both
' check HasChanges and call Save before touching files, and import ends by rebuilding the report
' browser tree. Apart from the last three toolbar handlers, each handler wraps its body in a Try
' that shows the full exception text in a message box.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports IXTETOR.Paperwork

Partial Public Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form


#Region "Fields"

    ''' <summary>
    ''' Raised only while the import handler removes a discarded tree node, so code that reads it
    ''' can tell this programmatic removal from a user action.
    ''' </summary>
    Private _NodeRemoving As Boolean


#End Region

#Region "Context menu - mainly border properties"

    ''' <summary>
    ''' Top side, dash-dot style. The style is written before SetMinimumBorderTop is called, so the
    ''' helper sees the new style rather than the old one, and Invalidate then makes each control
    ''' repaint with it.
    ''' </summary>
    Private Sub ToolStripMenuItem95_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem95.Click

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot

                SetMinimumBorderTop(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Same pattern as the dash-dot handler, but with the Double style for the top side.
    ''' </summary>
    Private Sub ToolStripMenuItem96_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem96.Click


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Double

                SetMinimumBorderTop(c)


                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Makes the right border visible after an edit. A None style becomes Solid, a zero thickness
    ''' becomes 1, and a colour whose packed ARGB value is 0 becomes black; Color.Empty is one such
    ''' transparent colour. Values already set are left alone, so calling it after the new value is
    ''' written keeps that value. For example, a right thickness of 0 entered through the custom
    ''' dialog ends up as 1.
    ''' </summary>
    Private Sub SetMinimumBorderRight(s As PelviriaReportControlBase)
        If s.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.None Then s.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
        If s.RightBorderThickness = 0 Then s.RightBorderThickness = 1
        If s.RightBorderColour.ToArgb = 0 Then s.RightBorderColour = Color.Black
    End Sub
    ''' <summary>
    ''' Clearing the right border does not call SetMinimumBorderRight, because that helper would
    ''' turn None straight back into Solid.
    ''' </summary>
    Private Sub ToolStripMenuItem111_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.None

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Right side set to Solid. The helper then supplies thickness 1 and black only where the
    ''' control still has a zero thickness or a zero ARGB colour.
    ''' </summary>
    Private Sub ToolStripMenuItem112_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid

                SetMinimumBorderRight(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Right side, Dotted, with the same write, SetMinimumBorderRight, Invalidate sequence as the
    ''' Solid handler.
    ''' </summary>
    Private Sub ToolStripMenuItem113_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted

                SetMinimumBorderRight(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Right side, Dashed, with the same sequence as the Solid handler.
    ''' </summary>
    Private Sub ToolStripMenuItem114_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed

                SetMinimumBorderRight(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Right side, DashDot, with the same sequence as the Solid handler.
    ''' </summary>
    Private Sub ToolStripMenuItem115_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot

                SetMinimumBorderRight(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Right side, Double, with the same sequence as the Solid handler.
    ''' </summary>
    Private Sub ToolStripMenuItem116_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Double

                SetMinimumBorderRight(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom counterpart of SetMinimumBorderRight, applying the same three checks to the bottom
    ''' style, thickness and colour.
    ''' </summary>
    Private Sub SetMinimumBorderBottom(s As PelviriaReportControlBase)
        If s.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.None Then s.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
        If s.BottomBorderThickness = 0 Then s.BottomBorderThickness = 1
        If s.BottomBorderColour.ToArgb = 0 Then s.BottomBorderColour = Color.Black
    End Sub
    ''' <summary>
    ''' Like the right-side None handler, this does not call SetMinimumBorderBottom, which would
    ''' otherwise restore a Solid bottom border.
    ''' </summary>
    Private Sub ToolStripMenuItem131_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.None

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom side set to Solid, after which SetMinimumBorderBottom fills in a zero thickness or a
    ''' zero ARGB colour.
    ''' </summary>
    Private Sub ToolStripMenuItem132_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid

                SetMinimumBorderBottom(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom side, Dotted, with the same sequence as the Solid bottom handler.
    ''' </summary>
    Private Sub ToolStripMenuItem133_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted

                SetMinimumBorderBottom(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom side, Dashed, with the same sequence as the Solid bottom handler.
    ''' </summary>
    Private Sub ToolStripMenuItem134_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed

                SetMinimumBorderBottom(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom side, DashDot, with the same sequence as the Solid bottom handler.
    ''' </summary>
    Private Sub ToolStripMenuItem135_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot

                SetMinimumBorderBottom(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom side, Double, applied with SetMinimumBorderBottom like the other bottom handlers.
    ''' </summary>
    Private Sub ToolStripMenuItem136_Click(sender As Object, e As EventArgs)


        Try

            MessageBox.Show(CType(sender, ToolStripMenuItem).OwnerItem.Text)

            If SelectedControls.Count = 0 Then Exit Sub

            For Each c In SelectedControls

                c.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Double

                SetMinimumBorderBottom(c)

                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Shared click handler for the thickness items of every side. The item's own text gives the
    ''' thickness, and its parent item's lower-cased text chooses the side: the first of left, top,
    ''' right and bottom found wins. A parent containing none of these words applies the value to
    ''' all four sides. Each branch writes the thickness first and then calls that side's
    ''' SetMinimumBorder helper.
    ''' </summary>
    Private Sub BorderThicknessMenuHandler(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem58.Click, ToolStripMenuItem59.Click, ToolStripMenuItem60.Click, ToolStripMenuItem61.Click, ToolStripMenuItem62.Click, ToolStripMenuItem63.Click, ToolStripMenuItem64.Click, ToolStripMenuItem65.Click, ToolStripMenuItem66.Click, ToolStripMenuItem67.Click, ToolStripMenuItem78.Click, ToolStripMenuItem79.Click, ToolStripMenuItem80.Click, ToolStripMenuItem81.Click, ToolStripMenuItem82.Click, ToolStripMenuItem83.Click, ToolStripMenuItem84.Click, ToolStripMenuItem85.Click, ToolStripMenuItem86.Click, ToolStripMenuItem87.Click, ToolStripMenuItem98.Click, ToolStripMenuItem99.Click, ToolStripMenuItem100.Click, ToolStripMenuItem101.Click, ToolStripMenuItem102.Click, ToolStripMenuItem103.Click, ToolStripMenuItem104.Click, ToolStripMenuItem105.Click, ToolStripMenuItem147.Click

        Dim selectedThickness As String

        Dim newBorderThickness As Single

        Try


            If SelectedControls.Count = 0 Then Exit Sub
            ' Non-custom items are read by dropping the last three characters of this text, as
            ' shown further down.
            selectedThickness = CType(sender, ToolStripMenuItem).Text
            newBorderThickness = 1

            ' Custom entry. The dialog is seeded with the first selected control's current
            ' thickness for the side named by the parent item. When the parent names no side, it
            ' is seeded only if all four sides of that control are equal, and is otherwise left
            ' blank.
            If selectedThickness.ToLower.Contains("custom") Then

                Dim frm As New frmReportDesignerCustomLineWeight

                If CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("left") Then

                    frm.txtLineThickness.Text = SelectedControls.First.LeftBorderThickness

                ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("top") Then

                    frm.txtLineThickness.Text = SelectedControls.First.TopBorderThickness

                ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("right") Then

                    frm.txtLineThickness.Text = SelectedControls.First.RightBorderThickness

                ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("bottom") Then

                    frm.txtLineThickness.Text = SelectedControls.First.BottomBorderThickness

                ElseIf SelectedControls.First.LeftBorderThickness = SelectedControls.First.TopBorderThickness And SelectedControls.First.TopBorderThickness = SelectedControls.First.RightBorderThickness And SelectedControls.First.RightBorderThickness = SelectedControls.First.BottomBorderThickness Then

                    frm.txtLineThickness.Text = SelectedControls.First.LeftBorderThickness

                Else
                    frm.txtLineThickness.Text = ""
                End If

                ' Cancel leaves every control unchanged, because nothing has been written yet.
                If frm.ShowDialog = DialogResult.Cancel Then Exit Sub

                ' The text is converted implicitly to Single. Non-numeric input throws here and is
                ' reported by the Catch before any control is modified.
                newBorderThickness = frm.txtLineThickness.Text

            Else

                ' Drops the last three characters and converts the rest. For example, an item text
                ' of "0.5 pt" (6 characters) gives Substring(0, 3) = "0.5", so 0.5. Text shorter
                ' than three characters throws and is reported by the Catch.
                newBorderThickness = selectedThickness.Substring(0, CInt(selectedThickness.Length - 3))

            End If

            ' Each side branch ends with Exit Sub, so control never reaches the all-sides loop
            ' below. The order of these tests decides the side when a parent text contains more
            ' than one side word.
            If CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("left") Then

                For Each c In SelectedControls
                    c.LeftBorderThickness = newBorderThickness
                    SetMinimumBorderLeft(c)
                    c.Invalidate()
                Next
                Exit Sub

            ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("top") Then

                For Each c In SelectedControls
                    c.TopBorderThickness = newBorderThickness
                    SetMinimumBorderTop(c)
                    c.Invalidate()
                Next
                Exit Sub

            ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("right") Then
                For Each c In SelectedControls

                    c.RightBorderThickness = newBorderThickness
                    SetMinimumBorderRight(c)
                    c.Invalidate()

                Next
                Exit Sub

            ElseIf CType(sender, ToolStripMenuItem).OwnerItem.Text.ToLower.Contains("bottom") Then

                For Each c In SelectedControls
                    c.BottomBorderThickness = newBorderThickness
                    SetMinimumBorderBottom(c)
                    c.Invalidate()
                Next
                Exit Sub

            End If


            ' Reached only when the parent text names no side. The same thickness goes to all four
            ' sides, followed by SetMinimumBorderAll.
            For Each c In SelectedControls

                c.LeftBorderThickness = newBorderThickness
                c.TopBorderThickness = newBorderThickness
                c.RightBorderThickness = newBorderThickness
                c.BottomBorderThickness = newBorderThickness
                SetMinimumBorderAll(c)
                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

#End Region

#Region "Context menu Border colour"

    ''' <summary>
    ''' Left border colour. The colour dialog starts from the first selected control's colour, and
    ''' Cancel exits before any control is touched. The chosen colour is then applied to every
    ''' selected control, and SetMinimumBorderLeft is called for each.
    ''' </summary>
    Private Sub ToolStripMenuItem88_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem88.Click


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            ColorDialog1.Color = SelectedControls.First.LeftBorderColour

            If ColorDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub

            For Each c In SelectedControls
                c.LeftBorderColour = ColorDialog1.Color
                SetMinimumBorderLeft(c)
                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Top border colour, using the same sequence as the left-colour handler with
    ''' SetMinimumBorderTop.
    ''' </summary>
    Private Sub ToolStripMenuItem108_Click(sender As Object, e As EventArgs)

        Try


            If SelectedControls.Count = 0 Then Exit Sub

            ColorDialog1.Color = SelectedControls.First.TopBorderColour

            If ColorDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub

            For Each c In SelectedControls

                c.TopBorderColour = ColorDialog1.Color
                SetMinimumBorderTop(c)
                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Right border colour. Because SetMinimumBorderRight runs after the colour is set, picking a
    ''' colour for a side whose style was None also turns that side Solid with a thickness of at
    ''' least 1.
    ''' </summary>
    Private Sub ToolStripMenuItem128_Click(sender As Object, e As EventArgs)


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            ColorDialog1.Color = SelectedControls.First.RightBorderColour

            If ColorDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub

            For Each c In SelectedControls

                c.RightBorderColour = ColorDialog1.Color
                SetMinimumBorderRight(c)
                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Bottom border colour. SetMinimumBorderBottom has the same effect here as
    ''' SetMinimumBorderRight has for the right side.
    ''' </summary>
    Private Sub ToolStripMenuItem148_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem148.Click


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            ColorDialog1.Color = SelectedControls.First.BottomBorderColour

            If ColorDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub

            For Each c In SelectedControls
                c.BottomBorderColour = ColorDialog1.Color
                SetMinimumBorderBottom(c)
                c.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

#End Region

#Region " Context menu - border corner radius "

    ''' <summary>
    ''' Corner radius for all selected controls. The picker's text box is seeded with the first
    ''' control's radius, and after OK its text is converted to Single for each control. Non-numeric
    ''' input therefore throws before any control is changed. No SetMinimumBorder helper is called
    ''' here.
    ''' </summary>
    Private Sub tsbBorderRadius_Click(sender As Object, e As EventArgs) Handles tsbBorderRadius.Click


        Try


            If SelectedControls.Count = 0 Then Exit Sub

            Dim frm As New frmReportDesignerRadiusPicker

            frm.TextBox1.Text = SelectedControls.First.CornerRadius

            If frm.ShowDialog = DialogResult.Cancel Then Exit Sub

            For Each c In SelectedControls

                c.CornerRadius = CType(frm.TextBox1.Text, Single)
                c.Invalidate()

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

#End Region

#Region " Toolbar options "

    ''' <summary>
    ''' Import resolves unsaved changes first: Cancel aborts, Yes aborts unless Save returns True,
    ''' and No discards them. Only then is the file chosen and read by FromXML.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles tsbImportReport.Click


        Try


            If HasChanges Then

                Dim result = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                If result = DialogResult.Cancel Then Exit Sub

                ' Discarding clears HasChanges. If the selected node is not the root and has no
                ' Tag, it is removed and the root is reselected, so the tree no longer shows an
                ' entry whose changes were dropped.
                If result = DialogResult.No Then

                    HasChanges = False

                    If tvReportBrowser.SelectedNode IsNot Nothing Then

                        If Not tvReportBrowser.SelectedNode Is tvReportBrowser.Nodes(0) Then

                            If tvReportBrowser.SelectedNode.Tag Is Nothing Then

                                ' The flag is set only around Remove, which can change the tree's
                                ' selection, so code that checks _NodeRemoving can tell this
                                ' removal apart from a user action.
                                _NodeRemoving = True
                                tvReportBrowser.SelectedNode.Remove()
                                _NodeRemoving = False
                                tvReportBrowser.SelectedNode = tvReportBrowser.Nodes(0)

                            End If

                        End If

                    End If

                End If

                If result = DialogResult.Yes Then
                    If Not Save() Then
                        Exit Sub
                    End If
                End If

            End If

            If ofdImportReport.ShowDialog() = DialogResult.Cancel Then Exit Sub

            ' FromXML returns a nullable Boolean with three outcomes. Nothing leads to the
            ' earlier-version message, False leads to the wrong-format message, and True falls
            ' through to rebuilding the tree.
            Dim success = IXTETOR.Paperwork.[Imports].FromXML(ofdImportReport.FileName)

            If Not success.HasValue Then
                MessageBox.Show("The report you are attempting to import was created with an earlier version of Pelviria. " & vbNewLine & vbNewLine & _
                            "Please contact Pelviria support.", "Import Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If Not success.Value Then
                MessageBox.Show("The report you are attempting to import was not in the correct format. " & vbNewLine & vbNewLine & _
                            "Please contact Pelviria support.", "Import Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Rebuilds the report browser so the imported report appears in it.
            PopulateReportBrowserTreeview()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Export works from the saved report, so unsaved changes must be saved first. Cancel or a
    ''' failed Save aborts before the file dialog opens.
    ''' </summary>
    Private Sub tsbExportReport_Click(sender As Object, e As EventArgs) Handles tsbExportReport.Click


        Try


            If HasChanges Then

                If MessageBox.Show("You need to save changes to this document before it can be exported." & vbNewLine & vbNewLine & _
                                    "Do you wish to save changes?", "Save Changes", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                    Exit Sub
                End If

                If Not Save() Then
                    Exit Sub
                End If

            End If

            If sfdExportReport.ShowDialog = DialogResult.Cancel Then Exit Sub

            ' The report id comes from the Report object stored in the selected tree node's Tag,
            ' and Nothing is passed as the third argument to ToXML.
            IXTETOR.Paperwork.Export.ToXML(CType(tvReportBrowser.SelectedNode.Tag, IXTETOR.db.Report).ReportId, sfdExportReport.FileName, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the menu settings dialog for the current report id and type. Its result is not
    ''' checked, and HasChanges is not set.
    ''' </summary>
    Private Sub tsbReportMenus_Click(sender As Object, e As EventArgs) Handles tsbReportMenus.Click

        Dim frm = New frmReportMenuSettings
        frm.ReportId = ReportId
        frm.ReportTypeId = ReportType
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' The section editor works on this form's SectionManager. Any result other than Cancel sets
    ''' HasChanges, so the next import or export prompts to save.
    ''' </summary>
    Private Sub tsbSectionEditor_Click(sender As Object, e As EventArgs) Handles tsbSectionEditor.Click


        Dim frm As New Reports.Report_Editor.SectionEditorForm(Me.SectionManager, Nothing)
        frm.ReportId = ReportId
        frm.ReportTypeId = ReportType

        If frm.ShowDialog <> DialogResult.Cancel Then
            HasChanges = True
        End If

    End Sub

    ''' <summary>
    ''' Resets zoom to 100%. Zoom = 1 gives CInt(1 * 100) = 100, shown as "100%", and the trackbar
    ''' is moved to position 50 alongside it. SetPageZoom is called last, once Zoom already holds
    ''' its new value.
    ''' </summary>
    Private Sub btnZoom100_Click(sender As Object, e As EventArgs) Handles btnZoom100.Click
        Zoom = 1
        tbZoom.Value = 50
        lblZoom.Text = CInt(Zoom * 100) & "%"
        SetPageZoom()
    End Sub

#End Region

End Class
