' Builds the field explorer tree for the report designer and handles the context-menu, page-size,
' zoom and text-formatting toolbar actions. Field names from MergeFields are split on dots into
' group nodes, with the merge field object stored as the Tag of each leaf. Toolbar and menu
' handlers walk the shared SelectedControls list and change each control that has the right type.
' Actions that change the layout set HasChanges and rebuild the report explorer. Zoom and page
' size both end in SetPageZoom, which resizes SectionManager from the page size in millimetres and
' does nothing until SectionManager exists.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.finance
Imports IXTETOR.Paperwork
Imports Jint.Native
Imports Microsoft.Reporting.WinForms


Partial Public Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page size in millimetres, as shown in the page size dialog and the lblPageSize label.
    ''' </summary>
    Private PageWidth_mm As Double
    Private PageHeight_mm As Double
    ''' <summary>
    ''' Margins are in the same millimetre units, because SetPageZoom subtracts them straight from
    ''' PageWidth_mm.
    ''' </summary>
    Private LeftMargin As Double
    Private RightMargin As Double
    Private TopMargin As Double
    Private BottomMargin As Double
    Private IsLandscape As Boolean
    ' Set while the code itself moves a tree's selection, so the select handlers skip that change.
    Private _NodeCreated As Boolean
    Private _ReportExplorerProgramSelect As Boolean
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Rebuilds the field tree from scratch. It adds a root named after ReportType plus a "General"
    ''' root, then the type-specific fields, then the General fields. A ReportType outside the four
    ''' cases leaves parent as Nothing.
    ''' </summary>
    Private Sub PopulateFieldExplorer()
        Try
            tvFieldExplorer.Nodes.Clear()
            Dim parent As TreeNode = Nothing
            Select Case ReportType
                Case IXTETOR.Paperwork.ReportTypes.Order
                    parent = tvFieldExplorer.Nodes.Add("Order")
                    parent.ImageIndex = 0
                    parent.SelectedImageIndex = 0
                    Dim general = tvFieldExplorer.Nodes.Add("General")
                    general.ImageIndex = 0
                    general.SelectedImageIndex = 0
                Case IXTETOR.Paperwork.ReportTypes.Product
                    parent = tvFieldExplorer.Nodes.Add("Product")
                    parent.ImageIndex = 0
                    parent.SelectedImageIndex = 0
                    Dim general = tvFieldExplorer.Nodes.Add("General")
                    general.ImageIndex = 0
                    general.SelectedImageIndex = 0
                Case IXTETOR.Paperwork.ReportTypes.Customer
                    parent = tvFieldExplorer.Nodes.Add("Customer")
                    parent.ImageIndex = 0
                    parent.SelectedImageIndex = 0
                    Dim general = tvFieldExplorer.Nodes.Add("General")
                    general.ImageIndex = 0
                    general.SelectedImageIndex = 0
                Case IXTETOR.Paperwork.ReportTypes.Purchase
                    parent = tvFieldExplorer.Nodes.Add("Purchase")
                    parent.ImageIndex = 0
                    parent.SelectedImageIndex = 0
                    Dim general = tvFieldExplorer.Nodes.Add("General")
                    general.ImageIndex = 0
                    general.SelectedImageIndex = 0
            End Select
            ' Each FieldName is a dotted path. For example, "Customer.Address.Town" finds or
            ' creates "Customer" and then "Address", and hangs a leaf with the field's Description
            ' under "Address". The leaf goes under the node for the second-to-last segment, so the
            ' loop relies on every name having at least one dot.
            Dim fieldList As List(Of ReportMergeField) = MergeFields.List(ReportType, Nothing)
            For Each mf In fieldList
                Dim pathFields = mf.FieldName.Split(CType(".", Char))
                Dim path As TreeNode = Nothing
                For x = 0 To pathFields.GetUpperBound(0)
                    If x = pathFields.GetUpperBound(0) Then
                        Dim leaf As New TreeNode(mf.Description)
                        ' The ReportMergeField is kept on the leaf so that code reading the tree
                        ' can get the field object back from the node.
                        leaf.Tag = mf
                        leaf.ImageIndex = 3
                        leaf.SelectedImageIndex = 3
                        path.Nodes.Add(leaf)
                    Else
                        ' The lookup searches the whole tree by node text, not just the current
                        ' branch. A segment whose text matches any existing node, including a root
                        ' or an earlier leaf's description, reuses that node wherever it sits.
                        Dim found = FindTreeNodeByName(tvFieldExplorer, pathFields(x))
                        If found Is Nothing Then
                            ' A new group goes at index 0, under the previous segment's node or,
                            ' for the first segment, under the report-type root. Groups created
                            ' later therefore appear above those created earlier.
                            found = If(path, parent).Nodes.Insert(0, pathFields(x))
                            found.ImageIndex = 0
                            found.SelectedImageIndex = 0
                        End If
                        path = found
                    End If
                Next
            Next

            ' General fields follow a different rule: a segment that is not found anywhere becomes
            ' a new top-level node, appended at the end, instead of being nested under the
            ' previous segment.
            fieldList = MergeFields.List(IXTETOR.Paperwork.ReportTypes.General, Nothing)
            For Each mf In fieldList
                Dim pathFields = mf.FieldName.Split(CType(".", Char))
                Dim fieldName As String = pathFields(pathFields.GetUpperBound(0))
                Dim path As TreeNode = Nothing
                For x = 0 To pathFields.GetUpperBound(0)
                    If x = pathFields.GetUpperBound(0) Then
                        Dim leaf As New TreeNode(mf.Description)
                        leaf.Tag = mf
                        leaf.ImageIndex = 3
                        leaf.SelectedImageIndex = 3
                        path.Nodes.Add(leaf)
                    Else
                        ' path is replaced by the global search result at every segment. For a
                        ' general field, a later segment can therefore resolve to a node that is
                        ' not a child of the earlier one.
                        path = FindTreeNodeByName(tvFieldExplorer, pathFields(x))
                        If path Is Nothing Then
                            path = tvFieldExplorer.Nodes.Add(pathFields(x))
                            path.ImageIndex = 0
                            path.SelectedImageIndex = 0
                        End If
                    End If
                Next
            Next
            ' Only the report-type root is expanded. Selecting the first top-level node leaves the
            ' tree with a defined selection after the rebuild.
            parent.Expand()
            tvFieldExplorer.SelectedNode = tvFieldExplorer.Nodes(0)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first, pre-order search across all roots. It returns the first node whose Text equals
    ''' Name, or Nothing if none does.
    ''' </summary>
    Private Function FindTreeNodeByName(tv As TreeView, Name As String) As TreeNode
        For Each tn As TreeNode In tv.Nodes
            If tn.Text = Name Then Return tn
            Dim node = FindNode(tn, Name)
            If node IsNot Nothing Then Return node
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks the node itself, then recurses into its children in order, so the first match in tree
    ''' order wins.
    ''' </summary>
    Private Function FindNode(tn As TreeNode, Name As String) As TreeNode
        If tn.Text = Name Then Return tn
        For Each node As TreeNode In tn.Nodes
            Dim x = FindNode(node, Name)
            If x IsNot Nothing Then Return x
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Recursively attaches pnExplorer_LostFocus to every descendant of c, but not to c itself.
    ''' Each call adds another handler, so running it twice on the same controls makes the handler
    ''' fire twice.
    ''' </summary>
    Private Sub WireUpExplorerEvents(ByVal c As Control)
        Try
            For Each ctl As Control In c.Controls
                AddHandler ctl.LostFocus, AddressOf pnExplorer_LostFocus
                WireUpExplorerEvents(ctl)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Context Menus"
    Private Sub BringToFrontToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BringToFrontToolStripMenuItem.Click
        Try
            ' Changes the z-order of each selected control in selection order. The report explorer
            ' is then rebuilt, and HasChanges marks the layout as unsaved.
            SelectedControls.ForEach(Sub(x) x.BringToFront())
            PopulateReportExplorer()
            HasChanges = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub SendToBackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendToBackToolStripMenuItem.Click
        Try
            ' Same flow as Bring to Front, but each selected control moves to the back.
            SelectedControls.ForEach(Sub(x) x.SendToBack())
            PopulateReportExplorer()
            HasChanges = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            ' A single selection names the control in the prompt. Any other count, including zero,
            ' gets the generic "multiple" prompt.
            If SelectedControls.Count = 1 Then
                If MessageBox.Show(("Are you sure you want to delete " & SelectedControls.First.ControlName & "?"), "Delete Item", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
            Else
                If MessageBox.Show("Are you sure you want to delete multiple report items?", "Delete Item", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Loops over a snapshot, because RemoveSelectedControl changes SelectedControls while
            ' the loop runs. The handlers are removed before Delete, so the deleted control no
            ' longer calls ControlSelected or ControlHasChanged on the form.
            For Each rci As PelviriaReportControlBase In SelectedControls.ToList
                RemoveHandler rci.OnControlSelected, AddressOf ControlSelected
                RemoveHandler rci.OnControlHasChanged, AddressOf ControlHasChanged
                rci.Delete()
                RemoveSelectedControl(rci)
            Next
            ' The deleted controls were the selection, so the text toolbar is disabled and
            ' cleared.
            DisableTextMenus()
            PopulateReportExplorer()
            HasChanges = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

    Private Sub PageSetupToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try

            ' The dialog is pre-filled with the current size. Cancel leaves everything unchanged.
            Dim page As New frmPageSizeDialogue
            page.txtWidth.Text = CStr(PageWidth_mm)
            page.txtHeight.Text = CStr(PageHeight_mm)

            If page.ShowDialog() = DialogResult.Cancel Then Exit Sub
            ' CDbl throws on non-numeric input, and the Catch shows the error. If the height fails
            ' to convert, the width has already been stored.
            PageWidth_mm = CDbl(page.txtWidth.Text)
            PageHeight_mm = CDbl(page.txtHeight.Text)
            ' The designer surface is resized before the label, so the new width takes effect even
            ' if the label update were skipped.
            SetPageZoom()

            lblPageSize.Text = "Page Size: " & CStr(PageWidth_mm) & "mm x " & CStr(PageHeight_mm) & "mm"
            HasChanges = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Tool Strip"

    Private Sub tbZoom_ValueChanged(sender As Object, e As EventArgs) Handles tbZoom.ValueChanged
        Try

            ' The slider maps to zoom piecewise. From 0 to 50, zoom goes linearly from about 8% (0
            ' → 0.0816) to about 100% (50 → 1.8368×50+8.1632 = 100.0032 → 1.00). Above 50, each
            ' step adds 8%: 51 → 108%, 100 → 500%. For example, 25 gives 54.08, shown as 54%.
            If tbZoom.Value <= 50 Then
                Zoom = (1.8368 * tbZoom.Value + 8.1632) / 100
            Else
                Zoom = (8 * tbZoom.Value - 300) / 100
            End If
            ' CInt rounds, so the label shows the nearest whole percent, not the exact factor.
            lblZoom.Text = CStr(CInt(Zoom * 100)) & "%"
            SetPageZoom()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the section area to the printable width (page width minus both margins), scaled by
    ''' ConvertWorldToScreen and Zoom, plus a fixed 110 extra. For example, a 210 mm page with 10 mm
    ''' margins gives 190 × ConvertWorldToScreen × Zoom + 110. The exit covers zoom or page changes
    ''' that happen before SectionManager is created.
    ''' </summary>
    Private Sub SetPageZoom()
        Try
            If SectionManager Is Nothing Then Exit Sub
            SectionManager.Width = CInt((((Me.PageWidth_mm - LeftMargin - RightMargin) * ConvertWorldToScreen * Zoom) + 110))
            SectionManager.Zoom = Zoom
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub tbInsertText_Click(sender As Object, e As EventArgs) Handles tsbInsertText.Click
        Try
            ' The dropdowns are reset first because InsertTextControl takes its font name and size
            ' from them, so every new text control starts with the default font.
            ddlFontSize.Text = CStr(DEFAULT_FONT_SIZE)
            ddlFonts.Text = DEFAULT_FONT_NAME
            SectionManager.InsertTextControl(ddlFonts.Text, CDbl(ddlFontSize.Text))
            HasChanges = True
            PopulateReportExplorer()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Only text box controls take the alignment. Other control types in a mixed selection are
    ''' skipped without an error.
    ''' </summary>
    Private Sub tbFontCentreJustify_Click(sender As Object, e As EventArgs) Handles tbFontCentreJustify.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub

            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).TextJustification = System.Windows.Forms.HorizontalAlignment.Center
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub tbFontLeftJustify_Click(sender As Object, e As EventArgs) Handles tbFontLeftJustify.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).TextJustification = System.Windows.Forms.HorizontalAlignment.Left
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub tbFontRightJustify_Click(sender As Object, e As EventArgs) Handles tbFontRightJustify.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).TextJustification = System.Windows.Forms.HorizontalAlignment.Right
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the font name on each selected text box. For merge field controls inside that check,
    ''' choosing "3 of 9 Barcode" also turns on the barcode flag and any other font turns it off.
    ''' The toolbar toggle follows the last merge field in the selection.
    ''' </summary>
    Private Sub ddlFonts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlFonts.SelectedIndexChanged
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    rci.FontName = ddlFonts.Text
                    If TypeOf rci Is PelviriaReportControlMergeField Then
                        If ddlFonts.Text = "3 of 9 Barcode" Then
                            tbIsBarcode.Checked = True
                            rci.IsBarcode = True
                        Else
                            tbIsBarcode.Checked = False
                            rci.IsBarcode = False
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Enter applies a typed size that is numeric and greater than zero. Unlike the dropdown
    ''' selection handler, this sets FontSize on every selected control, not only text boxes.
    ''' </summary>
    Private Sub ddlFontSize_KeyUp(sender As Object, e As KeyEventArgs) Handles ddlFontSize.KeyUp
        Try
            If e.KeyCode = Keys.Enter AndAlso IsNumeric(ddlFontSize.Text) AndAlso (CDbl(ddlFontSize.Text) > 0 And CDbl(ddlFontSize.Text) < Double.MaxValue) Then
                For Each rci As PelviriaReportControlBase In SelectedControls
                    rci.FontSize = CDbl(ddlFontSize.Text)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the Enter key, so a typed size is also applied when the user simply leaves the
    ''' box.
    ''' </summary>
    Private Sub ddlFontSize_LostFocus(sender As Object, e As EventArgs) Handles ddlFontSize.LostFocus
        Try
            If IsNumeric(ddlFontSize.Text) AndAlso (CDbl(ddlFontSize.Text) > 0 And
                CDbl(ddlFontSize.Text) < Double.MaxValue) Then
                For Each rci As PelviriaReportControlBase In SelectedControls
                    rci.FontSize = CDbl(ddlFontSize.Text)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Picking from the list applies only to text boxes. An empty Text is ignored, and non-numeric
    ''' text makes CDbl throw into the Catch.
    ''' </summary>
    Private Sub ddlFontSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlFontSize.SelectedIndexChanged
        Try
            If String.IsNullOrEmpty(ddlFontSize.Text) Then Exit Sub
            If SelectedControls.Count = 0 Then Exit Sub

            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).FontSize = CDbl(ddlFontSize.Text)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each text box takes the button's current Checked state, so after a click every selected text
    ''' box has the same setting.
    ''' </summary>
    Private Sub tbBold_Click(sender As Object, e As EventArgs) Handles tbBold.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).Bold = tbBold.Checked
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Bold: every selected text box takes the Italics button's Checked state.
    ''' </summary>
    Private Sub tbItalics_Click(sender As Object, e As EventArgs) Handles tbItalics.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).Italics = tbItalics.Checked
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Bold: every selected text box takes the Underline button's Checked state.
    ''' </summary>
    Private Sub tbUnderline_Click(sender As Object, e As EventArgs) Handles tbUnderline.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    CType(rci, PelviriaReportControlTextBox).Underline = tbUnderline.Checked
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the colour bar on the font colour button. The base 16×4 rectangle at (3,15) is scaled
    ''' by DPI/96 about its centre. At 144 DPI, C = 1.5 adds 8 to the width and 2 to the height,
    ''' giving a 24×6 rectangle at (-1,14).
    ''' </summary>
    Private Sub tbFontColour_Paint(sender As Object, e As PaintEventArgs) Handles tbFontColour.Paint
        Try
            Dim C As Double = DPI / 96

            Dim R As New Rectangle(3, 15, 16, 4)

            'also have to adjust the location
            'to keep the rectangle centered...

            Dim W_Extra As Double = (R.Width * C) - R.Width
            Dim H_Extra As Double = (R.Height * C) - R.Height

            R.Width += W_Extra
            R.Height += H_Extra

            R.X -= CInt((W_Extra * 0.5))
            R.Y -= CInt((H_Extra * 0.5))

            ' Gray means nothing is selected. With several text boxes selected, each fills the
            ' same rectangle, so the last one's colour shows. With only non-text controls
            ' selected, nothing is drawn.
            If SelectedControls.Count = 0 Then
                e.Graphics.FillRectangle(Brushes.Gray, R)
                Exit Sub
            End If

            For Each rci As PelviriaReportControlBase In SelectedControls
                If TypeOf rci Is PelviriaReportControlTextBox Then
                    Using brush As New SolidBrush(CType(rci, PelviriaReportControlTextBox).ForeColor)
                        e.Graphics.FillRectangle(brush, R)
                    End Using
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens on the first selected control's colour. The chosen colour is applied to
    ''' every selected control whatever its type, and Cancel changes nothing.
    ''' </summary>
    Private Sub tbFontColour_Click(sender As Object, e As EventArgs) Handles tbFontColour.Click
        Try
            If SelectedControls.Count = 0 Then Exit Sub

            Me.ColorDialog1.Color = SelectedControls.First.ForeColor
            If Me.ColorDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub
            For Each rci As PelviriaReportControlBase In SelectedControls
                rci.ForeColor = Me.ColorDialog1.Color
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Turns the formatting controls on without touching their Checked states or dropdown text. The
    ''' Invalidate call repaints the colour button so its bar shows the current selection.
    ''' </summary>
    Private Sub EnableTextMenus()
        Try
                tbFontCentreJustify.Enabled = True
                tbFontLeftJustify.Enabled = True
                tbFontRightJustify.Enabled = True
                tbBold.Enabled = True
                tbUnderline.Enabled = True
                tbItalics.Enabled = True
                tbFontColour.Enabled = True
                tbFontColour.Invalidate()

                ddlFonts.Enabled = True
                ddlFontSize.Enabled = True

                tsbHideFormula.Enabled = True
                tsbValueFormula.Enabled = True

                tsbInsertBox.Enabled = True
                tsbBorderRadius.Enabled = True
                tsbBackgroundColour.Enabled = True
                tsbBorders.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the text toolbar and also clears its checked states and dropdown text, so nothing
    ''' stale shows while nothing is selected. The barcode, format string and CanGrow controls are
    ''' disabled here, but EnableTextMenus does not turn them back on. The box, radius, background
    ''' and border buttons that EnableTextMenus turns on are left alone here.
    ''' </summary>
    Public Sub DisableTextMenus()
        Try
                tbFontCentreJustify.Enabled = False
                tbFontLeftJustify.Enabled = False
                tbFontRightJustify.Enabled = False
                tbBold.Enabled = False
                tbUnderline.Enabled = False
                tbItalics.Enabled = False
                tbFontColour.Enabled = False
                tbBold.Checked = False
                tbUnderline.Checked = False
                tbItalics.Checked = False
                tbFontLeftJustify.Checked = False
                tbFontCentreJustify.Checked = False
                tbFontRightJustify.Checked = False

                ' Clearing the font dropdowns happens while SelectedControls is expected to be
                ' empty, because the size handler exits on empty text and the other handlers exit
                ' on an empty selection.
                ddlFonts.Text = String.Empty
                ddlFontSize.Text = String.Empty
                txtFormatString.Enabled = False
                txtFormatString.Text = String.Empty

                tbIsBarcode.Enabled = False
                tbIsBarcode.Checked = False
                lblIsBarcode.Enabled = False
                tbFormatPicker.Enabled = False
                tsbCanGrow.Enabled = False
                tsbCanGrow.Checked = False

                tsbHideFormula.Enabled = False
                tsbValueFormula.Enabled = False

                ddlFonts.Enabled = False
                ddlFontSize.Enabled = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
