' Handles the designer's toolbar and menu commands: renaming a control through the explorer tree
' or a dialog, copying the selected report under a unique name, inserting picture and box
' controls, and setting fill colour, can-grow and border styles or colours on the controls in
' SelectedControls. Each handler works on the current selection and wraps its body in a Try that
' shows any exception in a message box. Border handlers set a style, then call a SetMinimumBorder
' helper so that a newly shown side gets a visible thickness and colour, and then Invalidate each
' control so it repaints. The insert and dialog-rename paths set HasChanges and rebuild the report
' explorer tree with PopulateReportExplorer.
Imports IXTETOR.Paperwork
Imports AquilaControls

Partial Public Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while the copy handler rebuilds the report browser tree; it is set just before
    ''' PopulateReportBrowserTreeview and cleared straight after.
    ''' </summary>
    Dim _SuppressReportBrowserUpdates As Boolean

    ''' <summary>
    ''' Validates an in-place rename in the explorer tree and writes the trimmed text to the first
    ''' selected control's ControlName. Only space characters are trimmed, so "  Total " becomes
    ''' "Total", but tabs are kept. Setting CancelEdit puts the node's old text back.
    ''' </summary>
    Private Sub tvReportExplorer_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvReportExplorer.AfterLabelEdit
        Try

            ' WinForms passes a Nothing label when the user leaves the edit without changing the
            ' text, so there is nothing to apply.
            If e.Label Is Nothing Then Exit Sub
            If SelectedControls.Count = 0 Then Exit Sub

            If String.IsNullOrEmpty(e.Label.Trim(" ")) Then
                MessageBox.Show("Name cannot be blank.")
                e.CancelEdit = True
                Exit Sub
            End If

            ' Only the tree's top-level nodes are compared, using a case-sensitive match, and the
            ' node being edited is skipped so that keeping its own name is allowed.
            For Each nodex As TreeNode In tvReportExplorer.Nodes
                If nodex.Text = e.Label.Trim(" ") AndAlso nodex IsNot tvReportExplorer.SelectedNode Then
                    MessageBox.Show("Name has already been used.")
                    e.CancelEdit = True
                    Exit Sub
                End If
            Next

            SelectedControls.First.ControlName = e.Label.Trim(" ")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Needs exactly one selected control. When the tree has focus it starts an in-place edit, and
    ''' the result is then applied by tvReportExplorer_AfterLabelEdit. Otherwise it asks for the new
    ''' name in frmRenameControl.
    ''' </summary>
    Private Sub RenameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameToolStripMenuItem.Click
        Try
            If SelectedControls.Count <> 1 Then Exit Sub

            If tvReportExplorer.Focused = True Then
                tvReportExplorer.SelectedNode.BeginEdit()
            Else
                Dim frmx As New frmRenameControl
                frmx.txtName.Text = SelectedControls.First.ControlName
                If frmx.ShowDialog() = DialogResult.Cancel Then Exit Sub

                ' The duplicate check runs only when the typed text differs from the control's
                ' Name property, and it asks SectionManager whether the name already exists.
                If SelectedControls.First.Name <> frmx.txtName.Text Then
                    If SectionManager.ControlNameExists(frmx.txtName.Text) = True Then
                        MessageBox.Show("Name has already been used.")
                        Exit Sub
                    End If
                End If

                ' The explorer is rebuilt so the tree shows the new name.
                SelectedControls.First.ControlName = frmx.txtName.Text
                PopulateReportExplorer()
                HasChanges = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the report selected in the browser tree. If there are unsaved changes, Cancel aborts,
    ''' Yes aborts when Save returns False, and No goes on and discards them.
    ''' </summary>
    Private Sub tbBrowserCopyReport_Click(sender As Object, e As EventArgs) Handles tbBrowserCopyReport.Click
        Try
            If HasChanges Then
                Dim dr = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If dr = DialogResult.Cancel Then Exit Sub
                If dr = Windows.Forms.DialogResult.Yes Then
                    If Save() = False Then Exit Sub
                End If
            End If

            ' Cleared here in every case, so changes the user chose not to save no longer count as
            ' pending.
            HasChanges = False

            ' Picks the first free suffix among the selected node's siblings. For example, if
            ' "Invoice - copy (1)" and "Invoice - copy (2)" exist, the loop settles on "Invoice -
            ' copy (3)". The selected node must have a Parent, so it has to be a report node below
            ' a group.
            Dim newname = tvReportBrowser.SelectedNode.Text & " - copy ("
            For i = 1 To 9999
                Dim x As Boolean = False
                For Each n As TreeNode In tvReportBrowser.SelectedNode.Parent.Nodes
                    If n.Text = newname & i & ")" Then
                        x = True
                        Exit For
                    End If
                Next
                ' If all 9999 numbers are taken, the loop ends without appending a number, and
                ' newname still ends in "(".
                If x = False Then
                    newname = newname & i & ")"
                    Exit For
                End If
            Next


            ' The Tag of a report node must hold an IXTETOR.db.Report; anything else makes DirectCast
            ' throw.
            IXTETOR.Paperwork.Copy(DirectCast(tvReportBrowser.SelectedNode.Tag, IXTETOR.db.Report).ReportId, newname, Nothing)

            ' The flag stays raised only for the rebuild, so it reads True only while
            ' PopulateReportBrowserTreeview runs.
            _SuppressReportBrowserUpdates = True
            PopulateReportBrowserTreeview()
            _SuppressReportBrowserUpdates = False

            ' Searches two levels of the rebuilt tree for the copy and selects it. Exit For leaves
            ' only the inner loop, so the outer loop still visits the remaining groups.
            For Each node As TreeNode In tvReportBrowser.Nodes
                For Each nodex As TreeNode In node.Nodes
                    If nodex.Text = newname Then
                        tvReportBrowser.SelectedNode = nodex
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a picture control from the file the user picks. The inner Try reports file or load
    ''' failures as an image error naming the file, while the outer Try covers the dialog itself.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles tsbInsertPicture.Click
        Try

            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Try
                ' The size is converted from bytes to megabytes. For example, 12,582,912 bytes /
                ' 1024 / 1024 = 12, which is above 10, so the warning is shown. The picture is
                ' still inserted after the warning.
                If (New IO.FileInfo(OpenFileDialog1.FileName).Length / 1024) / 1024 > 10 Then

                    MessageBox.Show("This image is larger than 10MB." & vbNewLine & vbNewLine &
                                    "Please note this will slow down the loading time of this document when using Pelviria over the internet.",
                                    "Image Size Warning",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                End If

                ' HasChanges and the explorer refresh follow only after a successful insert,
                ' because a throw jumps straight to the inner Catch.
                SectionManager.InsertPictureControl(OpenFileDialog1.FileName)
                HasChanges = True
                PopulateReportExplorer()

            Catch ex As Exception
                MessageBox.Show("Could not load image - " & OpenFileDialog1.FileName & vbNewLine & vbNewLine & ex.Message.ToString, "Image Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub tsbCanGrow_Click(sender As Object, e As EventArgs) Handles tsbCanGrow.Click
        Try
            ' Copies the toolbar button's current Checked state to every selected control, so a
            ' mixed selection ends up uniform.
            SelectedControls.ForEach(Sub(x) x.CanGrow = tsbCanGrow.Checked)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub BorderColourToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try

            ColorDialog1.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens on the first selected control's BackColor. On OK the chosen colour goes to
    ''' every selected control, and on Cancel nothing changes.
    ''' </summary>
    Private Sub tsbFillColour_Click(sender As Object, e As EventArgs) Handles tsbBackgroundColour.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub

            ColorDialog1.Color = SelectedControls.First.BackColor
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            SelectedControls.ForEach(Sub(x) x.BackColor = ColorDialog1.Color)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' SectionManager adds the box. The explorer is then rebuilt so the new control appears in the
    ''' tree.
    ''' </summary>
    Private Sub tsbInsertBox_Click(sender As Object, e As EventArgs) Handles tsbInsertBox.Click
        Try
            SectionManager.InsertBoxControl()
            HasChanges = True
            PopulateReportExplorer()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets all four border sides of each selected control to style -1. SetMinimumBorderAll treats
    ''' -1 as "no border", so this hides every side.
    ''' </summary>
    Private Sub ToolStripMenuItem51_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem51.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = -1
                xcontrol.TopBorderStyle = -1
                xcontrol.RightBorderStyle = -1
                xcontrol.BottomBorderStyle = -1
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills in only the missing parts of all four sides: a style of -1 becomes Solid, a thickness
    ''' of 0 becomes 1, and a colour whose ARGB value is 0 (such as an empty Color) becomes black.
    ''' Values already set are kept, so a 3-thick red side stays 3-thick red.
    ''' </summary>
    Private Sub SetMinimumBorderAll(s As PelviriaReportControlBase)
        If s.LeftBorderStyle = -1 Then s.LeftBorderStyle = BorderStyles.Solid
        If s.TopBorderStyle = -1 Then s.TopBorderStyle = BorderStyles.Solid
        If s.RightBorderStyle = -1 Then s.RightBorderStyle = BorderStyles.Solid
        If s.BottomBorderStyle = -1 Then s.BottomBorderStyle = BorderStyles.Solid
        If s.LeftBorderThickness = 0 Then s.LeftBorderThickness = 1
        If s.TopBorderThickness = 0 Then s.TopBorderThickness = 1
        If s.RightBorderThickness = 0 Then s.RightBorderThickness = 1
        If s.BottomBorderThickness = 0 Then s.BottomBorderThickness = 1
        If s.LeftBorderColour.ToArgb = 0 Then s.LeftBorderColour = Color.Black
        If s.TopBorderColour.ToArgb = 0 Then s.TopBorderColour = Color.Black
        If s.RightBorderColour.ToArgb = 0 Then s.RightBorderColour = Color.Black
        If s.BottomBorderColour.ToArgb = 0 Then s.BottomBorderColour = Color.Black
    End Sub

    ''' <summary>
    ''' Solid on all four sides. The style is assigned first, so the helper then only supplies a
    ''' thickness and colour where they are missing.
    ''' </summary>
    Private Sub ToolStripMenuItem52_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem52.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                xcontrol.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                xcontrol.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                SetMinimumBorderAll(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the solid handler, but with a dotted style on all four sides.
    ''' </summary>
    Private Sub ToolStripMenuItem53_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem53.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                xcontrol.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                xcontrol.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                SetMinimumBorderAll(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with a dashed style on all four sides.
    ''' </summary>
    Private Sub ToolStripMenuItem54_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem54.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                xcontrol.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                xcontrol.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                SetMinimumBorderAll(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with a dash-dot style on all four sides.
    ''' </summary>
    Private Sub ToolStripMenuItem55_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem55.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot
                xcontrol.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot
                xcontrol.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot
                SetMinimumBorderAll(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, with a double style on all four sides.
    ''' </summary>
    Private Sub ToolStripMenuItem56_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem56.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Double
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Double
                xcontrol.RightBorderStyle = IXTETOR.Paperwork.BorderStyles.Double
                xcontrol.BottomBorderStyle = IXTETOR.Paperwork.BorderStyles.Double
                SetMinimumBorderAll(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one chosen colour to all four sides of every selected control. The dialog opens on
    ''' the first control's colour only when its four side colours match; otherwise it opens on
    ''' black.
    ''' </summary>
    Private Sub ToolStripMenuItem68_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem68.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            Dim cc = SelectedControls.First

            ColorDialog1.Color = Color.Black
            If cc.LeftBorderColour.ToArgb = cc.TopBorderColour.ToArgb Then
                If cc.TopBorderColour.ToArgb = cc.RightBorderColour.ToArgb Then
                    If cc.RightBorderColour.ToArgb = cc.BottomBorderColour.ToArgb Then
                        ColorDialog1.Color = cc.LeftBorderColour
                    End If
                End If
            End If

            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderColour = ColorDialog1.Color
                xcontrol.TopBorderColour = ColorDialog1.Color
                xcontrol.RightBorderColour = ColorDialog1.Color
                xcontrol.BottomBorderColour = ColorDialog1.Color
                ' When a control has no visible side, all four sides are made solid so the new
                ' colour shows. If any side already has a style, the hidden sides stay hidden.
                ' Because the colour was just set to a non-zero ARGB value, the helper leaves it
                ' alone.
                If xcontrol.LeftBorderStyle = -1 And xcontrol.TopBorderStyle = -1 And xcontrol.RightBorderStyle = -1 And xcontrol.BottomBorderStyle = -1 Then
                    SetMinimumBorderAll(xcontrol)
                End If
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the left-side version of SetMinimumBorderAll, with the same rules: -1 becomes Solid,
    ''' 0 thickness becomes 1, and a zero-ARGB colour becomes black.
    ''' </summary>
    Private Sub SetMinimumBorderLeft(s As PelviriaReportControlBase)
        If s.LeftBorderStyle = -1 Then s.LeftBorderStyle = BorderStyles.Solid
        If s.LeftBorderThickness = 0 Then s.LeftBorderThickness = 1
        If s.LeftBorderColour.ToArgb = 0 Then s.LeftBorderColour = Color.Black
    End Sub

    ''' <summary>
    ''' Hides only the left side of each selected control by setting its style to -1. Its thickness
    ''' and colour are kept for later use.
    ''' </summary>
    Private Sub ToolStripMenuItem71_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem71.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = -1
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Solid left side. The helper then supplies a thickness and colour only if they are missing.
    ''' </summary>
    Private Sub ToolStripMenuItem72_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem72.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                SetMinimumBorderLeft(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Dotted left side, with a thickness and colour filled in where they are missing.
    ''' </summary>
    Private Sub ToolStripMenuItem73_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem73.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                SetMinimumBorderLeft(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Dashed left side, with the same fill-in rules.
    ''' </summary>
    Private Sub ToolStripMenuItem74_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem74.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                SetMinimumBorderLeft(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Dash-dot left side, with the same fill-in rules.
    ''' </summary>
    Private Sub ToolStripMenuItem75_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem75.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.DashDot
                SetMinimumBorderLeft(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Double left side, with the same fill-in rules.
    ''' </summary>
    Private Sub ToolStripMenuItem76_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem76.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.LeftBorderStyle = IXTETOR.Paperwork.BorderStyles.Double
                SetMinimumBorderLeft(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the top-side version of SetMinimumBorderAll, with the same rules: -1 becomes Solid,
    ''' 0 thickness becomes 1, and a zero-ARGB colour becomes black.
    ''' </summary>
    Private Sub SetMinimumBorderTop(s As PelviriaReportControlBase)
        If s.TopBorderStyle = -1 Then s.TopBorderStyle = BorderStyles.Solid
        If s.TopBorderThickness = 0 Then s.TopBorderThickness = 1
        If s.TopBorderColour.ToArgb = 0 Then s.TopBorderColour = Color.Black
    End Sub

    ''' <summary>
    ''' Hides only the top side of each selected control by setting its style to -1, and keeps its
    ''' thickness and colour.
    ''' </summary>
    Private Sub ToolStripMenuItem91_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem91.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.TopBorderStyle = -1
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Solid top side. The helper then supplies a thickness and colour only if they are missing.
    ''' </summary>
    Private Sub ToolStripMenuItem92_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem92.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Solid
                SetMinimumBorderTop(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Dotted top side, with a thickness and colour filled in where they are missing.
    ''' </summary>
    Private Sub ToolStripMenuItem93_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem93.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Dotted
                SetMinimumBorderTop(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Dashed top side, with the same fill-in rules.
    ''' </summary>
    Private Sub ToolStripMenuItem94_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem94.Click
        Try

            If SelectedControls.Count = 0 Then Exit Sub

            For Each xcontrol In SelectedControls
                xcontrol.TopBorderStyle = IXTETOR.Paperwork.BorderStyles.Dashed
                SetMinimumBorderTop(xcontrol)
                xcontrol.Invalidate()
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
