Imports System.Drawing.Printing
Imports Pelviria.Pro.WPF
Imports IXTETOR
Imports IXTETOR.db
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Telerik.Windows.Documents

Partial Public Class frmPelviriaReportDesigner
  Inherits Form

#Region "Member Variables"
  Private ReadOnly DEFAULT_FONT_SIZE As Integer = 9
  Private ReadOnly DEFAULT_FONT_NAME As String = "Arial"
  Public Zoom As Double = 1
  Public MainPanelHeights As New ArrayList
  Public AltPressed As Boolean = False
  Public UsersWithPermission As List(Of Integer) = New List(Of Integer)()

#End Region

#Region "Public Methods"

  Public Sub New()
    InitializeComponent()
  End Sub

  Public Sub New(ReportTypeId As IXTETOR.Paperwork.ReportTypes)
    InitializeComponent()
    _ReportType = ReportTypeId
  End Sub

  ''' <summary>
  ''' When a control is clicked by a user this method is called. It is responsible for deciding how to handle the event.
  ''' In multi-select (shift key pressed) mode we need to check if another control is already selected before adding
  ''' the control to the list of selected controls. having done so we need to get back a list of ALL controls selected
  ''' and highlight each one using the excellent method "HighlightAndMakeEditable" in the control itself.
  ''' </summary>
  ''' <param name="sender">The control that has been selected</param>
  Public Sub ControlSelected(sender As Object, userClickedControl As Boolean)
    Try
      'Deselect all controls currently selected, if we are not already in multiselect mode (shift key being pressed).
      Dim e As PelviriaReportControlBase = sender
      ' Existing selections are cleared only when the user clicks without Shift. A selection made
      ' by code (userClickedControl False) is added to the current set.
      If ShiftKeyPressed() = False And userClickedControl = True Then DeselectAllControls()

      'Now add this control to list of selected controls.
      AddSelectedControl(e)

#Region "User Interface Enable/Disable"
      tsbBorderRadius.Enabled = True
      tsbBackgroundColour.Enabled = True
      tsbBorders.Enabled = True

      'Now check if the control selected is a text box and if so, enable the text control buttons
      If TypeOf sender Is PelviriaReportControlTextBox Then
        EnableTextMenus()

        Dim tb As PelviriaReportControlTextBox = sender
        tbBold.Checked = tb.Bold
        tbUnderline.Checked = tb.Underline
        tbItalics.Checked = tb.Italics
        tbFontLeftJustify.Checked = tb.TextJustification = HorizontalAlignment.Left
        tbFontCentreJustify.Checked = tb.TextJustification = HorizontalAlignment.Center
        tbFontRightJustify.Checked = tb.TextJustification = HorizontalAlignment.Right
        ddlFonts.Text = tb.FontName
        ddlFontSize.Text = tb.FontSize
      End If

      'If this is an image control then disable the font formatting options
      If TypeOf sender Is PelviriaReportControlPictureBox Then DisableTextMenus()

      ' The merge-field options are reset for every selection. Text and picture controls therefore
      ' leave them disabled and empty, and the merge-field block below turns them back on.
      txtFormatString.Enabled = False
      txtFormatString.Text = String.Empty
      tbIsBarcode.Enabled = False
      tbIsBarcode.Checked = False
      lblIsBarcode.Enabled = False
      tbFormatPicker.Enabled = False

      'If not a mergefield control then disable format string box
      'Else enable the format string box and populate it with the format string
      If TypeOf sender Is PelviriaReportControlMergeField Then
        Dim c As PelviriaReportControlMergeField = sender
        txtFormatString.Enabled = True
        txtFormatString.Text = c.FormatString
        tbIsBarcode.Enabled = True
        tbIsBarcode.Checked = c.IsBarcode
        lblIsBarcode.Enabled = True
        tbFormatPicker.Enabled = True

        'Enable can grow
        tsbCanGrow.Enabled = True
        tsbCanGrow.Checked = c.CanGrow
      End If
#End Region

#Region "Highlight Object in Report Explorer"

      If userClickedControl Then
        'Auto select a control in the Object explorer that matches the control selected in the designer (just to make it easier to find).
        For Each node As TreeNode In tvReportExplorer.Nodes
          If TypeOf node.Tag Is PelviriaReportSection Then
            For Each n As TreeNode In node.Nodes
              If TypeOf n.Tag Is PelviriaReportControlBase Then
                If CType(n.Tag, PelviriaReportControlBase) Is e Then
                  ' The flag is set before SelectedNode changes, so it is already set when the
                  ' tree view raises its selection events.
                  _ReportExplorerProgramSelect = True
                  tvReportExplorer.SelectedNode = n
                  ' Reselecting the selected node raises no event, so the flag is cleared here too.
                  _ReportExplorerProgramSelect = False
                End If
              End If
            Next
          End If
        Next

      End If

#End Region

      'Set the formula button images
      If SelectedControls.Count = 1 Then
        ' The formula button images are only updated when exactly one control is selected. They
        ' reflect e, the control just selected.
        If String.IsNullOrEmpty(e.HideFormula) Then
          tsbHideFormula.Image = My.Resources.Resources.code_javascript_black_view
        Else
          tsbHideFormula.Image = My.Resources.Resources.code_javascript_view
        End If

        If String.IsNullOrEmpty(e.ValueFormula) Then
          tsbValueFormula.Image = My.Resources.Resources.code_javascript_black_sum
        Else
          tsbValueFormula.Image = My.Resources.Resources.code_javascript_sum
        End If
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private Sub ReportHasChanged()
    Try
      HasChanges = True
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Public Sub ControlHasChanged()
    Try
      'Enable the save option
      HasChanges = True

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

#End Region

  Private Sub btnVertical_Click(sender As Object, e As EventArgs) Handles btnVertical.Click
    Try
      pnExplorer.Visible = True
      ' The panel reopens at the last non-zero width recorded by pnExplorer_SizeChanged, plus the
      ' vertical strip.
      pnExplorerContainer.Width = pnExplorerWidth + pnVerticalExplorer.Width
      Splitter1.Visible = True
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private Sub btnVertical_Paint(sender As Object, e As PaintEventArgs) Handles btnVertical.Paint
    Try
      If DesignMode = False Then

        Dim text As String

        ' The vertical caption follows the selected tab, so it changes with each tab switch when
        ' the button repaints.
        If TabControl1.SelectedTab Is tpFieldExplorer Then
          text = "Field Explorer"
        Else
          text = "Document Explorer"
        End If
        ' Display text vertically.
        Dim font As New Font("Microsoft Sans Serif", 8.25)
        Dim text_brush As New SolidBrush(Color.Black)
        Dim x As Single = 5
        Dim y As Single = 5
        Dim sf As New StringFormat()
        sf.FormatFlags = StringFormatFlags.DirectionVertical
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        e.Graphics.DrawString(text, font, text_brush, x, y, sf)
        sf.Dispose()
        text_brush.Dispose()
        font.Dispose()
      End If
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private Sub btnPin_Click(sender As Object, e As EventArgs) Handles btnPin.Click
    Try
      If pnVerticalExplorer.Visible Then
        ' ImageIndex is also the pin state. With 1, the collapsed mode, pnExplorer_LostFocus hides
        ' the panel again when focus leaves it.
        btnPin.ImageIndex = 0
        pnVerticalExplorer.Visible = False
      Else
        btnPin.ImageIndex = 1
        pnVerticalExplorer.Visible = True
        pnExplorer.Visible = False
        pnExplorerContainer.Width = pnVerticalExplorer.Width
        Splitter1.Visible = False
      End If
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private Sub pnExplorer_LostFocus(sender As Object, e As EventArgs) Handles pnExplorer.LostFocus
    Try
      'Only close down the container if it is in hide mode!
      If btnPin.ImageIndex = 1 Then
        'Is the focus in the explorer panel but on one of the child controls?
        If ExplorerControlIsFocused(pnExplorerContainer) = False Then
          ' The panel is hidden only if no control anywhere inside the container still has focus.
          pnExplorer.Visible = False
          pnExplorerContainer.Width = pnVerticalExplorer.Width
          Splitter1.Visible = False
        End If
      End If

      'When focus is lost from a tree view we want to deselect any control currently selected.
      If SectionManager IsNot Nothing Then
        ' Control highlighting is cleared whenever the explorer loses focus, in both pinned and
        ' collapsed modes.
        SectionManager.UnHighlightAllControls()
      End If

    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private Function ExplorerControlIsFocused(c As Control) As Boolean
    Try
      ' The whole child tree is searched, so focus on a nested tree view or text box counts as
      ' focus in the explorer. If an exception is shown, the function returns False.
      If c.Focused Then Return True
      For Each cc As Control In c.Controls
        If ExplorerControlIsFocused(cc) Then Return True
      Next
      Return False
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Function

  Private Sub pnExplorerContainer_SizeChanged(sender As Object, e As EventArgs) Handles pnExplorerContainer.SizeChanged
    Try
      ' Below 16 pixels the container is only the vertical strip, so btnVertical is hidden.
      If pnExplorerContainer.Width < 16 Then
        btnVertical.Visible = False
      Else
        btnVertical.Visible = True
      End If
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

  Private pnExplorerWidth As Integer = 165
  Private Sub pnExplorer_SizeChanged(sender As Object, e As EventArgs) Handles pnExplorer.SizeChanged
    Try
      ' A zero width is never stored, so reopening never restores the panel at zero width.
      If pnExplorer.Width > 0 Then
        pnExplorerWidth = pnExplorer.Width
      End If
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Sub

#Region "Report Save Functions"

  Private Function Save() As Boolean
    Try
      Cursor = Cursors.WaitCursor
      ' Returning False here also makes LoadReport stop before clearing the current report,
      ' because it only continues when Save returns True.
      SectionManager.SelectedSection.pnReportDesigner.Focus()

      'Warn the user if no default printer has been chosen.
      If String.IsNullOrEmpty(ddlPrinter.Text) AndAlso MessageBox.Show("You have not selected a default printer." & vbCrLf & vbCrLf & "If you do not specify a default printer now you will be prompted for a printer to use when you go to print this item for the first time." & vbCrLf & vbCrLf & "Would you like to specify a default printer before saving?", "No Default Printer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
        ddlPrinter.Focus()
        Return False
      End If

      'Check that no image is bigger than the page.
      For Each o As Object In SectionManager.OffScreenSectionList
        If TypeOf o Is PelviriaReportSection Then
          Dim sectionWidth As Decimal = o.pnReportDesigner.Width
          For Each x As Control In o.pnReportDesigner.Controls
            If TypeOf x Is PelviriaReportControlPictureBox Then
              Dim pb As PelviriaReportControlPictureBox = x
              ' An image fails if its right edge passes the section width plus both side margins.
              Dim tooWide As Boolean = x.Left + x.Width > sectionWidth + LeftMargin + RightMargin
              ' The height limit is the page height less the top and bottom margins, in screen
              ' units. For example, PageHeight_mm 297, DPM 4 and margins of 10 and 10 give (297 -
              ' 10 - 10) * 4 = 1108.
              Dim tooLong As Boolean = x.Top + x.Height > (PageHeight_mm - TopMargin - BottomMargin) * DPM
              If tooWide Then
                MessageBox.Show("The image named '" & pb.ControlName & "' in section '" & o.Title & "' is too wide for the page. " & vbCrLf & vbCrLf & "You need to resize the image and make it smaller than the width of the page before saving.", "Cannot Save", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
              End If
              If tooLong Then
                MessageBox.Show("The image named '" & pb.ControlName & "' in section '" & o.Title & "' is too long for the page. " & vbCrLf & vbCrLf & "You need to resize the image and make it smaller than the height of the page before saving.", "Cannot Save", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
              End If
            End If
          Next
        End If
      Next

      Dim menus As List(Of ReportsMenu) = Nothing
      Dim mnemonic As String = String.Empty

      'Remove the existing report, keeping its menus.
      If ReportId > 0 Then
        ' Menus and the permission mnemonic must be read before Paperwork.Delete. After the delete
        ' they can no longer be looked up by this id.
        menus = Paperwork.Menus.ReportMenus(ReportId)
        mnemonic = Paperwork.PermissionMnemonic(ReportId)
        Paperwork.Delete(ReportId)
      End If

      Dim oReport As New Report With {.ReportId = ReportId, .DefaultPrinterName = ddlPrinter.Text, .PageHeight = PageHeight_mm, .PageWidth = PageWidth_mm, .ReportDescription = Name, .ReportTypeId = CInt(ReportType), .LeftMargin = LeftMargin, .RightMargin = RightMargin, .TopMargin = TopMargin, .BottomMargin = BottomMargin, .Landscape = IsLandscape, .Version = Global.IXTETOR.Config.SchemaVersion, .IsInvoice = IsInvoice, .RenderDetailsHierarchy = RenderHierarchies}
      ' ReportId is taken from the report that Add returns. The menus, permission, config key and
      ' sections below then all use the id the report was stored under.
      oReport = Paperwork.Add(oReport)
      ReportId = oReport.ReportId

      If menus IsNot Nothing Then
        For Each menu As ReportsMenu In menus
          ' Each kept menu is re-pointed at the stored id before it is added again.
          menu.ReportId = ReportId
        Next
        Paperwork.Menus.Add(menus)
      End If

      'Recreate the permission and grant it to the users that had it.
      mnemonic = Paperwork.PermissionMnemonic(ReportId)
      ' The mnemonic is recomputed from the stored id. The users granted below are the list
      ' LoadReport read under the previous id, so permissions carry across the delete and re-add.
      Users.Permissions.Add(mnemonic, oReport.ReportDescription, 18, CInt(ReportType))
      For Each userId As Integer In UsersWithPermission
        Users.Permissions.Grant(userId, mnemonic)
      Next
      ' The current user's permission cache is reloaded so the new grant can take effect for them.
      Users.Permissions.LoadUserPermissionsCacheAsync(Globals.gCurrentUser.PelviriaUserId)

      Global.IXTETOR.Config.SetConfigValue("REPORT_" & oReport.ReportId & "_DEFAULT_PRINTER_NAME", ddlPrinter.Text, True)

      ' A zero ReportId on the section manager means its sections were never tied to a stored
      ' report. Save is then called with True instead of False.
      If SectionManager.ReportId = 0 Then
        SectionManager.ReportId = oReport.ReportId
        SectionManager.ReportType = CType(oReport.ReportTypeId.Value, Paperwork.ReportTypes)
        SectionManager.Save(True)
      Else
        SectionManager.ReportId = oReport.ReportId
        ' If ReportType is Nothing, the null-conditional falls back to 0.
        SectionManager.ReportType = CType(If(oReport.ReportType?.ReportTypeId, 0), Paperwork.ReportTypes)
        SectionManager.Save(False)
      End If

      tvReportBrowser.SelectedNode.Tag = oReport
      HasChanges = False
      Return True
    Catch ex As Exception
      ' After an exception Save returns False, the Boolean default, and HasChanges stays True
      ' because it is only cleared on the success path.
      MessageBox.Show(ex.ToString)
    Finally
      ' The cursor is restored on every exit, including the early Return False paths.
      Cursor = Cursors.Default
    End Try
  End Function

  ''' <summary>
  ''' When the save option or menu item is selected call the control to save the objects on the designer
  ''' </summary>
  Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs)
    Save()
  End Sub

  Private Sub tbSave_Click(sender As Object, e As EventArgs) Handles tbSave.Click
    Save()
  End Sub

#End Region

#Region "Report Open Functions"
  'Open a report
  Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs)
    LoadReport(0)
  End Sub

  Private Function LoadReport(ExistingReportId As Integer) As Boolean
    Try
      Dim r As DialogResult
      'If we have changes that have not been saved ask the user if they want to save before doing a new or load.
      If HasChanges = True Then
        r = MessageBox.Show("Do you wish to save changes?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If r = DialogResult.Cancel Then Return False
        If r = DialogResult.Yes Then
          ' Cancel, or a failed save, keeps the current report loaded and unchanged.
          If Not Save() Then Return False
        End If
      End If

      'Clear down the current object.
      ClearDownReport()

      ReportId = ExistingReportId

      'Now enable the appropriate items in the UI.
      tbPageSetup.Enabled = True
      tsbReportMenus.Enabled = True
      tsbReportPermissions.Enabled = True
      tsbSnapToObjects.Enabled = True
      tsbSectionEditor.Enabled = True

      tsbIsInvoice.Enabled = True
      tsbRenderHierarchy.Enabled = True

      Dim [oR] As Report = Paperwork.Report(ReportId)
      PageHeight_mm = [oR].PageHeight
      PageWidth_mm = [oR].PageWidth
      Name = [oR].ReportDescription
      _ReportType = CType([oR].ReportTypeId, Integer)

      ' ReportId is replaced by the id on the loaded report, not the argument passed in.
      ReportId = [oR].ReportId
      IsInvoice = [oR].IsInvoice.GetValueOrDefault(False)
      tsbIsInvoice.Checked = IsInvoice
      RenderHierarchies = [oR].RenderDetailsHierarchy.GetValueOrDefault(False)
      tsbRenderHierarchy.Checked = RenderHierarchies

      LeftMargin = [oR].LeftMargin.GetValueOrDefault()
      RightMargin = [oR].RightMargin.GetValueOrDefault()
      TopMargin = [oR].TopMargin.GetValueOrDefault()
      BottomMargin = [oR].BottomMargin.GetValueOrDefault()
      IsLandscape = [oR].Landscape.GetValueOrDefault(False)

      Try
        Dim configKey = "REPORT_" & ReportId & "_DEFAULT_PRINTER_NAME"
        PrinterName = Global.IXTETOR.Config.GetConfigValue(configKey)
      Catch ex As Exception

      End Try

      ' A Nothing printer name becomes an empty string, which Save treats as no default printer.
      If String.IsNullOrEmpty(PrinterName) Then PrinterName = If([oR].DefaultPrinterName, String.Empty)

      ddlPrinter.Text = PrinterName

      'Set the zoom of the designer
      Zoom = 1
      SetPageZoom()

      'Update the page size label at the top of the designer.
      lblPageSize.Text = "Page Size: " & PageWidth_mm & "mm x " & PageHeight_mm & "mm"

      'Now create a new report designer panel that will be loaded with all the report bits
      SectionManager = New ReportSectionManager
      pnReportDesignerContainer.Controls.Add(SectionManager)

      ' The panel is sized to the printable width plus 110. For example, a 210 mm page with 10 mm
      ' margins, a conversion factor of 4 and zoom 1 gives (210 - 10 - 10) * 4 + 110 = 870.
      SectionManager.Width = (PageWidth_mm - LeftMargin - RightMargin) * ConvertWorldToScreen * Zoom + 110

      'Now configure this control
      SectionManager.ReportId = ReportId
      ' The section manager is given the printable width, not the full page width.
      SectionManager.PageWidth_mm = (PageWidth_mm - LeftMargin - RightMargin)
      SectionManager.Zoom = Zoom
      SectionManager.ScreenDPM = DPM
      SectionManager.LoadSections()
      SectionManager.ReportType = ReportType

      AddHandler SectionManager.OnReportHasChanged, AddressOf ReportHasChanged


      'Now reset the HasChanges property because nothing has changed yet!
      HasChanges = False

      tsbInsertPicture.Enabled = True
      tsbInsertText.Enabled = True
      tsbInsertBox.Enabled = True

      PopulateReportExplorer()
      PopulateFieldExplorer()

      tvFieldExplorer.Enabled = True
      ddlPrinter.Enabled = True
      lblDefaultPrinter.Enabled = True

      ' This list is kept so that Save can grant the recreated permission to the same users.
      UsersWithPermission = Users.Permissions.ListUsersWithPermission(Paperwork.PermissionMnemonic(ReportId))

      Return True
    Catch ex As Exception
      MessageBox.Show(ex.ToString)
    End Try
  End Function

  Private Sub btnOpen_Click(sender As Object, e As EventArgs)
    LoadReport(0)

  End Sub

  Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs)


  End Sub

#End Region
End Class
