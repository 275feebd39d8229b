' This partial form class is the report designer window. It holds the toolbar items, the list of
' selected report controls, print and report settings, and a flag for unsaved changes. On load it
' rebuilds the file toolbar and measures the screen DPI to set the world-to-screen scale. It also
' fills the report browser tree and the font and printer lists. Selection changes go through
' AddSelectedControl, RemoveSelectedControl and ClearSelectedControls, which repaint through
' SectionManager and raise SelectedControlsChanged. Keyboard shortcuts act on that selection, and
' closing asks the user to save while HasChanges is set.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports IXTETOR.Helpers
Imports IXTETOR.db
Imports IXTETOR.Paperwork
Imports PelviriaReportControlTextBox = IXTETOR.Superview.PelviriaReportControlTextBox
Imports Jint

Partial Public Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem147 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem148 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbBorderRadius As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBackgroundColour As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSnapToObjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbImportReport As ToolStripButton
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents tsbExportReport As ToolStripButton
    Friend WithEvents ofdImportReport As OpenFileDialog
    Friend WithEvents sfdExportReport As SaveFileDialog
    Friend WithEvents tsbReportMenus As ToolStripButton
    Friend WithEvents tsbSectionEditor As ToolStripButton
    Friend WithEvents btnZoom100 As Button
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents tsbHideFormula As ToolStripButton
    Friend WithEvents tsbValueFormula As ToolStripButton
    Friend WithEvents tsbReportPermissions As ToolStripButton
    Friend WithEvents tsbIsInvoice As ToolStripButton
    Friend WithEvents tsbRenderHierarchy As ToolStripButton
    Friend WithEvents tsbHelp As ToolStripButton

#Region "Consts"

    ''' <summary>
    ''' Horizontal pixels per millimetre, set in Load as DpiX / 25.4; at 96 DPI this is about 3.78.
    ''' </summary>
    Private DPM As Single
    ''' <summary>
    ''' Whole horizontal DPI, read from the same Graphics object as DPM.
    ''' </summary>
    Private DPI As Integer
    Public SectionManager As ReportSectionManager

#End Region

#Region "Members"

    Dim Report As IXTETOR.db.Report

    ''' <summary>
    ''' Load sets this to DPM, so by default it is the pixels-per-millimetre factor of the current
    ''' screen.
    ''' </summary>
    Private _ConvertWorldToScreen As Double
    Public Property ConvertWorldToScreen() As Double
        Get
            Return _ConvertWorldToScreen
        End Get
        Set(ByVal value As Double)
            _ConvertWorldToScreen = value
        End Set
    End Property


    Private _selectedControls As List(Of PelviriaReportControlBase)
    ''' <summary>
    ''' The getter creates an empty list on first read, so it never returns Nothing. The setter
    ''' raises SelectedControlsChanged but, unlike the Add, Remove and Clear methods, does not
    ''' invalidate the sections.
    ''' </summary>
    Public Property SelectedControls() As List(Of PelviriaReportControlBase)
        Get
            If _selectedControls Is Nothing Then _selectedControls = New List(Of PelviriaReportControlBase)
            Return _selectedControls
        End Get
        Set(ByVal value As List(Of PelviriaReportControlBase))
            _selectedControls = value
            RaiseEvent SelectedControlsChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Event SelectedControlsChanged As EventHandler

    ''' <summary>
    ''' Works on the backing field directly, so the list must already exist; Load assigns one before
    ''' any control can be selected. There is no duplicate check, so adding the same control twice
    ''' lists it twice.
    ''' </summary>
    Public Sub AddSelectedControl(ByVal control As PelviriaReportControlBase)
        _selectedControls.Add(control)
        If Not SectionManager Is Nothing Then
            SectionManager.InvalidateAllSections()
        End If
        RaiseEvent SelectedControlsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' List.Remove drops only the first match and does nothing if the control is absent. The
    ''' sections are still invalidated and the event is still raised.
    ''' </summary>
    Public Sub RemoveSelectedControl(ByVal control As PelviriaReportControlBase)
        _selectedControls.Remove(control)
        If Not SectionManager Is Nothing Then
            SectionManager.InvalidateAllSections()
        End If
        RaiseEvent SelectedControlsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Empties the selection in place, so code holding the list reference sees it empty as well.
    ''' </summary>
    Public Sub ClearSelectedControls()
        _selectedControls.Clear()
        If Not SectionManager Is Nothing Then
            SectionManager.InvalidateAllSections()
        End If
        RaiseEvent SelectedControlsChanged(Me, EventArgs.Empty)
    End Sub

    Private _PrintCopies As Int32
    Public Property PrintCopies() As Int32
        Get
            Return _PrintCopies
        End Get
        Set(ByVal value As Int32)
            _PrintCopies = value
        End Set
    End Property

    Private _PrinterName As String
    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property


    Private _PrimaryKey As Integer
    Public Property PrimaryKey() As Integer
        Get
            Return _PrimaryKey
        End Get
        Set(ByVal value As Integer)
            _PrimaryKey = value
        End Set
    End Property

    Private _ReportType As ReportTypes
    Public Property ReportType() As ReportTypes
        Get
            Return _ReportType
        End Get
        Set(ByVal value As ReportTypes)
            _ReportType = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also enables or disables tbSave, so the save button tracks whether there is
    ''' anything to save.
    ''' </summary>
    Private _HasChanges As Boolean
    Public Property HasChanges() As Boolean
        Get
            Return _HasChanges
        End Get
        Set(ByVal value As Boolean)
            _HasChanges = value
            tbSave.Enabled = value
        End Set
    End Property

    Private _ReportId As Integer
    Public Property ReportId() As Integer
        Get
            Return _ReportId
        End Get
        Set(ByVal value As Integer)
            _ReportId = value
        End Set
    End Property

    Private _IsLogout As Boolean
    ''' <summary>
    ''' Write-only; FormClosing reads the backing field to decide whether the user may cancel the
    ''' close.
    ''' </summary>
    Public WriteOnly Property IsLogout As Boolean
        Set(value As Boolean)
            _IsLogout = value
        End Set
    End Property

#End Region

#Region "Event Handlers"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Restores the saved toolbar layout; FormClosed writes it back with SaveSettings.
        ToolStripManager.LoadSettings(Me)

        ' Initialize properties
        SelectedControls = New List(Of PelviriaReportControlBase)

        ' Clearing and re-adding puts the file toolbar items in this fixed order, whatever layout
        ' LoadSettings restored.
        tsFile.Items.Clear()

        tsFile.Items.Add(tbSave)
        tsFile.Items.Add(tbPageSetup)
        tsFile.Items.Add(tsbReportMenus)
        tsFile.Items.Add(tsbSectionEditor)
        tsFile.Items.Add(tsbReportPermissions)
        tsFile.Items.Add(tsbIsInvoice)
        tsFile.Items.Add(tsbRenderHierarchy)
        tsFile.Items.Add(ToolStripSeparator8)
        tsFile.Items.Add(tsbSnapToObjects)
        tsFile.Items.Add(tsbHelp)

        ' The DPI is read from a temporary Graphics object, which is disposed straight after the
        ' two values are taken.
        Dim formGraphics As Graphics = CreateGraphics()
        DPM = CSng(formGraphics.DpiX / 25.4)
        DPI = CInt(formGraphics.DpiX)
        formGraphics.Dispose()
        ConvertWorldToScreen = DPM

        PopulateReportBrowserTreeview()

        Dim installedFontCollection As New System.Drawing.Text.InstalledFontCollection

        ' Get the array of FontFamily objects.
        Dim fontFamilies As FontFamily() = installedFontCollection.Families

        ' Add the name of each installed font to the font list.
        ddlFonts.Items.Add("")
        ' The blank entry added first gives the list a no-font choice at index 0, before the
        ' installed families.
        Dim family As FontFamily
        For Each family In fontFamilies
            ddlFonts.Items.Add(family.Name)
        Next family


        SetPageZoom()

        'Get the printers that are available
        ddlPrinter.Items.Add(String.Empty)

        ' If printer enumeration throws, the error is swallowed and the list keeps only its blank
        ' entry.
        Try
            For Each installedPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                ddlPrinter.Items.Add(installedPrinter)
            Next
        Catch ex As Exception

        End Try

        WireUpExplorerEvents(Me.pnExplorerContainer)


        pnExplorerContainer.Width = 200


        'Handle keydown events
        Me.KeyPreview = True

    End Sub


    Private Sub frmPelviriaReportDesigner_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ToolStripManager.SaveSettings(Me)
    End Sub


    ''' <summary>
    ''' If the user answers No, the form closes without saving; Yes saves first. Any exception is
    ''' shown in a message box, and the close then goes ahead.
    ''' </summary>
    Private Sub frmPelviriaReportDesigner_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            If HasChanges Then

                Dim buttonOptions As MessageBoxButtons = MessageBoxButtons.OK

                'adjust prompt depending on whether closed or logging out
                If _IsLogout Then
                    ' A logout cannot be stopped, so Cancel is not offered.
                    buttonOptions = MessageBoxButtons.YesNo
                Else
                    buttonOptions = MessageBoxButtons.YesNoCancel
                End If

                'prompt the user to save any pending changes
                Dim PromptResult As DialogResult = MessageBox.Show(
                                        "Do you want to save changes before closing?",
                                        "Save Report", buttonOptions, MessageBoxIcon.Question)

                ' Cancel is only possible on a normal close; setting e.Cancel keeps the form open
                ' with its changes.
                If PromptResult = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' A failed save keeps the form open, unless this is a logout, which cannot be
                ' stopped here.
                If PromptResult = Windows.Forms.DialogResult.Yes AndAlso Not Save() Then
                    e.Cancel = Not _IsLogout
                End If


            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub frmPelviriaReportDesigner_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    ''' <summary>
    ''' With KeyPreview set in Load, these shortcuts reach the form before the focused child
    ''' control.
    ''' </summary>
    Private Sub frmPelviriaReportDesigner_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try


            ' AltPressed is set here and cleared in KeyUp, so it is True only while Alt is held.
            ' The key is left unhandled so the normal Alt behaviour still runs.
            If e.KeyCode = Keys.Menu Then
                AltPressed = True
                e.Handled = False
            End If


            'Select all
            If e.Control AndAlso e.KeyCode = Keys.A AndAlso SelectedControls.Count = 0 Then
                ' Select all runs only when nothing is selected yet, and only inside the section
                ' SectionManager reports as selected.
                SectionManager.SelectedSection.SelectAll()
                e.Handled = True
            End If

            'Cut
            If e.Control AndAlso e.KeyCode = Keys.X Then
                ' Cut copies first and then deletes, without the confirmation that the Delete key
                ' asks for.
                CopySelectedControlsToClipboard()
                DeleteSelectedControls()
                e.Handled = True
            End If

            'Copy
            If e.Control AndAlso e.KeyCode = Keys.C Then
                CopySelectedControlsToClipboard()
                e.Handled = True
            End If

            'Paste
            If e.Control AndAlso e.KeyCode = Keys.V Then
                PasteSelectedControlsFromClipboard()
                e.Handled = True
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion is done on key up, and is guarded by a confirmation prompt.
    ''' </summary>
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Try

            If e.KeyCode = Keys.Menu Then
                AltPressed = False
                e.Handled = False
            End If


            'Delete selected controls
            If e.KeyCode = Keys.Delete Then
                ' When the format string box or the font size box has focus, Delete is left to
                ' that box so it edits text instead of removing controls.
                If txtFormatString.Focused Or ddlFontSize.Focused Then
                    e.Handled = False
                    Exit Sub
                End If

                Dim Result As DialogResult = MessageBox.Show("Are you sure you want to delete the selected item(s)?", "Delete Item(s)", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If Result = Windows.Forms.DialogResult.No Then Exit Sub
                DeleteSelectedControls()
                e.Handled = True
            End If


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The loop runs over a ToList copy because RemoveSelectedControl changes SelectedControls
    ''' during the loop, and changing a list inside For Each over it would throw.
    ''' </summary>
    Private Sub DeleteSelectedControls()

        For Each _control In SelectedControls.ToList()
            'Skip a text box whose editor is visible so its contents are not wiped
            If TypeOf _control Is PelviriaReportControlTextBox Then
                Dim TextBox As TextBox = CType(_control, PelviriaReportControlTextBox).TextBox
                If TextBox.Visible Then Continue For
            End If

            'Remove event handler
            RemoveHandler _control.OnControlSelected, AddressOf ControlSelected
            RemoveHandler _control.OnControlHasChanged, AddressOf ControlHasChanged

            ' The text menus are disabled and the report explorer is rebuilt once for each deleted
            ' control, not once at the end.
            _control.Delete()

            'Remove from selected controls collection
            Me.RemoveSelectedControl(_control)

            'Disable text menus
            DisableTextMenus()

            'Populate report exploer            
            PopulateReportExplorer()
        Next

    End Sub


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Rebuilds the browser tree from the Paperwork listings, one root node per group in a fixed
    ''' index order. The tree must already hold at least four root nodes. If not, indexing throws,
    ''' and the error is shown in a message box with the tree only partly filled.
    ''' </summary>
    Private Sub PopulateReportBrowserTreeview()

        Try

            ' Each node in Nodes is a root node, so only the children of the group nodes are
            ' removed and the groups themselves stay.
            For Each x As TreeNode In tvReportBrowser.Nodes
                If x.Parent Is Nothing Then x.Nodes.Clear()
            Next


            'Load reports
            Dim ReportListing As List(Of IXTETOR.db.Report) = IXTETOR.Paperwork.List(IXTETOR.Paperwork.ReportTypes.General, Nothing)
            For Each _report In ReportListing

                ' Each report node shows the report description, uses image index 6, and keeps the
                ' Report object in Tag for later lookup.
                Dim ReportTree As New TreeNode(_report.ReportDescription)
                ReportTree.Tag = _report
                ReportTree.ImageIndex = 6
                ReportTree.SelectedImageIndex = 6

                tvReportBrowser.Nodes(0).Nodes.Add(ReportTree)
            Next

            'Load letters
            ReportListing = IXTETOR.Paperwork.List(IXTETOR.Paperwork.ReportTypes.Customer, Nothing)
            For Each _report In ReportListing

                Dim ReportTree As New TreeNode(_report.ReportDescription)
                ReportTree.Tag = _report
                ReportTree.ImageIndex = 6
                ReportTree.SelectedImageIndex = 6

                tvReportBrowser.Nodes(1).Nodes.Add(ReportTree)
            Next

            'Load receipts
            ReportListing = IXTETOR.Paperwork.List(IXTETOR.Paperwork.ReportTypes.Order, Nothing)
            For Each _report In ReportListing

                Dim ReportTree As New TreeNode(_report.ReportDescription)
                ReportTree.Tag = _report
                ReportTree.ImageIndex = 6
                ReportTree.SelectedImageIndex = 6

                tvReportBrowser.Nodes(2).Nodes.Add(ReportTree)
            Next

            'Load docket labels
            ReportListing = IXTETOR.Paperwork.List(IXTETOR.Paperwork.ReportTypes.Order, Nothing)
            For Each _report In ReportListing

                Dim ReportTree As New TreeNode(_report.ReportDescription)
                ReportTree.Tag = _report
                ReportTree.ImageIndex = 6
                ReportTree.SelectedImageIndex = 6

                tvReportBrowser.Nodes(3).Nodes.Add(ReportTree)
            Next

            ' Expanding every node shows all the loaded reports at once.
            tvReportBrowser.ExpandAll()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub


#End Region

End Class
