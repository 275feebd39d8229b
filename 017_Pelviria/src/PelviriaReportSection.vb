' Provides one band of a report designer as a user control: it keeps the band's stored settings in
' a nested SectionData object, converts its height between millimetres and screen pixels using
' ScreenDPM and Zoom, and hosts the band's report controls on pnReportDesigner. On Load it sets
' the label from the section type and, once ReportId is nonzero, builds a child control for each
' stored element of the section; a merge field dragged from a tree view adds a new child, and Save
' writes every child back. Setters raise HasChanges, which fires OnSectionHasChanged only after
' Initialised is true, so loading values during setup leaves the section clean. Child controls'
' events are wired to handlers here and on ReportDesignerForm, which also owns the
' selected-section state. ScreenDPM must be set before any height conversion, because the
' multipliers start at zero.
Imports System.IO

Public Class PelviriaReportSection
    Private PaperworkMergeField As New IXTETOR.Paperwork.MergeFields.PaperworkMergeField
    Event OnSectionHasChanged(ByVal sender As Object)
    Event OnLaunchSectionEditor(ByVal sender As Object)
    ''' <summary>
    ''' Raised from ControlSelected with the child control as sender, after this section has been
    ''' made the selected one.
    ''' </summary>
    Event OnControlSelected(ByVal sender As Object, ByVal UserClickedControl As Boolean)
    Private PreviousHeight As Integer = 0
    Public Property Index As Integer
    Public Property IsMasterSection As Boolean
    Public Property MasterSection As PelviriaReportSection
    Public Property PrintMode As Boolean
    Public Property PrimaryKey As Integer
    ''' <summary>
    ''' Built with Me as its parent so the SectionData setters can mark this section as changed.
    ''' </summary>
    Public Data As New SectionData(Me)
    Private _HasChanges As Boolean = False

    ''' <summary>
    ''' Holds the section's stored settings. Only HideIfBlank, Visible and SortOrder flag the
    ''' parent: each compares the old and new value first, so assigning the same value marks
    ''' nothing. SectionId, HideFormula, ReportTypeId and the public fields are plain storage and
    ''' never flag.
    ''' </summary>
    Public Class SectionData
        Private _SectionId As Integer
        Public Property SectionId() As Integer
            Get
                Return _SectionId
            End Get
            Set(ByVal value As Integer)
                _SectionId = value
            End Set
        End Property
        Private _Parent As Object
        Public SectionType As IXTETOR.Paperwork.ReportSectionTypes
        ''' <summary>
        ''' Parent must be a PelviriaReportSection or Nothing; the setters cast it to that type.
        ''' </summary>
        Public Sub New(Parent As Object)
            _Parent = Parent
        End Sub

        Private _HideIfBlank As Boolean
        Public Property HideIfBlank() As Boolean
            Get
                Return Me._HideIfBlank
            End Get
            Set(ByVal value As Boolean)
                ' The difference is taken before the assignment; comparing afterwards would always
                ' find the values equal.
                Dim IsDifferent As Boolean = _HideIfBlank <> value
                Me._HideIfBlank = value
                If _Parent Is Nothing = False Then
                    If IsDifferent Then
                        ' The parent's HasChanges setter still ignores this until that section is
                        ' Initialised.
                        CType(_Parent, PelviriaReportSection).HasChanges = True
                    End If
                End If
            End Set
        End Property

        Public IsDeleted As Boolean
        Public IsInserted As Boolean
        Private _Visible As Boolean

        Public Event VisibleChanged(ByVal sender As Object, ByVal Visible As Boolean)
        Public Property Visible() As Boolean
            Get
                Return _Visible
            End Get
            Set(ByVal value As Boolean)
                Dim IsDifferent As Boolean = Me._Visible <> value
                Me._Visible = value

                If _Parent Is Nothing = False Then
                    If IsDifferent Then
                        CType(_Parent, PelviriaReportSection).HasChanges = True
                        ' The sender is the parent section rather than this SectionData, and the
                        ' event fires only when a parent exists and the value really changed.
                        RaiseEvent VisibleChanged(_Parent, value)
                    End If
                End If
            End Set
        End Property
        Private _SortOrder As Integer
        Public Event SortOrderChanged(ByVal sender As Object, ByVal SortOrder As Integer)
        Public Property SortOrder() As Integer
            Get
                Return _SortOrder
            End Get
            Set(ByVal value As Integer)
                Dim IsDifferent As Boolean = Me._SortOrder <> value
                Me._SortOrder = value
                If _Parent Is Nothing = False Then
                    If IsDifferent Then
                        CType(_Parent, PelviriaReportSection).HasChanges = True
                    End If
                End If
            End Set
        End Property

        Private _HideFormula As String
        Public Property HideFormula() As String
            Get
                Return _HideFormula
            End Get
            Set(ByVal value As String)
                _HideFormula = value
            End Set
        End Property

        Private _ReportTypeId As Integer
        Public Property ReportTypeId() As Integer
            Get
                Return _ReportTypeId
            End Get
            Set(ByVal value As Integer)
                _ReportTypeId = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Before Initialised, every assignment forces the flag to False. For example, with Initialised
    ''' = False, setting HasChanges = True leaves it False and raises nothing. After Initialised,
    ''' each assignment of True raises OnSectionHasChanged, even when the flag was already True.
    ''' </summary>
    Property HasChanges As Boolean
        Get
            Return _HasChanges
        End Get
        Set(value As Boolean)
            If Me.Initialised = True Then
                _HasChanges = value
            Else
                _HasChanges = False
            End If
            If Me.Initialised = True And _HasChanges = True Then
                RaiseEvent OnSectionHasChanged(Me)
            End If
        End Set
    End Property
    Private _Initialised As Boolean = False

    ''' <summary>
    ''' Either value clears HasChanges. Switching to True therefore starts the section clean, and
    ''' that reset raises no event because the flag is False.
    ''' </summary>
    Public Property Initialised As Boolean
        Get
            Return _Initialised
        End Get
        Set(ByVal value As Boolean)
            _Initialised = value
            HasChanges = False
        End Set
    End Property

    Private _ReportId As Integer
    Public Property ReportId As Integer
        Set(value As Integer)
            _ReportId = value
        End Set
        Get
            Return _ReportId
        End Get
    End Property

    Private _WorldToScreenMultiplier As Double
    Property WorldToScreenMultiplier() As Double
        Set(value As Double)
            _WorldToScreenMultiplier = value
        End Set
        Get
            Return _WorldToScreenMultiplier
        End Get
    End Property

    Private _ScreenToWorldMultiplier As Double
    Property ScreenToWorldMultiplier() As Double
        Set(value As Double)
            _ScreenToWorldMultiplier = value
        End Set
        Get
            Return _ScreenToWorldMultiplier
        End Get
    End Property

    Private _Zoom As Double = 1
    Property Zoom() As Double
        Set(value As Double)
            _Zoom = value
        End Set
        Get
            Return _Zoom
        End Get
    End Property

    Private _ScreenDPM As Double
    ''' <summary>
    ''' ScreenDPM is pixels per millimetre and sets both multipliers. For example, a 96 DPI screen
    ''' gives 96 / 25.4 ≈ 3.78, so WorldToScreenMultiplier is 3.78 and ScreenToWorldMultiplier is ≈
    ''' 0.2646. A value of zero would leave ScreenToWorldMultiplier infinite, because this is Double
    ''' division.
    ''' </summary>
    Property ScreenDPM() As Double
        Set(value As Double)
            _ScreenDPM = value
            WorldToScreenMultiplier = ScreenDPM
            ScreenToWorldMultiplier = 1 / ScreenDPM
        End Set
        Get
            Return _ScreenDPM
        End Get
    End Property

    ''' <summary>
    ''' Resizes the band to millimetres × pixels-per-mm × zoom, then passes the zoom to each report
    ''' control placed directly on the panel. For example, 30 mm × 3.78 × 1.5 ≈ 170 pixels once
    ''' Height rounds it to an Integer. Any exception is shown in a message box and is not passed on
    ''' to the caller.
    ''' </summary>
    Public Sub SetSectionZoom(Zoom As Double)
        Try
            Me.Zoom = Zoom
            Me.Height = Me.SectionHeight_mm * Me.WorldToScreenMultiplier * Me.Zoom
            For Each ctrl As Control In pnReportDesigner.Controls
                If TypeOf ctrl Is PelviriaReportControlBase Then
                    CType(ctrl, PelviriaReportControlBase).Zoom = Me.Zoom
                End If
            Next
            Console.WriteLine("PageWidth_mm: " & PageWidth_mm & ", Width: " & Me.Width & ", Zoom: " & Me.Zoom)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private _PageWidth_mm As Double
    Public Property PageWidth_mm As Double
        Set(value As Double)
            _PageWidth_mm = value
        End Set
        Get
            Return _PageWidth_mm
        End Get
    End Property

    Private _SectionHeight_mm As Double
    Private SuppressHeightResize As Boolean = False
    ''' <summary>
    ''' Stores the millimetre height and, unless suppressed, resizes the control to match.
    ''' </summary>
    Public Property SectionHeight_mm As Double
        Set(value As Double)
            _SectionHeight_mm = value
            ' The suppress flag covers a single assignment and is cleared here.
            ' SectionHeightChanged sets it because the value it passes was just derived from the
            ' current pixel height, so that height must not be recomputed.
            If SuppressHeightResize = True Then
                SuppressHeightResize = False
                Exit Property
            End If
            ' Height is an Integer, so this test passes only when the product is a whole number.
            ' For example, 20 mm × 1 × 3.78 = 75.6 is unequal, and Height becomes 76.
            If Me.Height = SectionHeight_mm * Me.Zoom * Me.WorldToScreenMultiplier Then
                Exit Property
            Else
                Me.Height = SectionHeight_mm * Me.Zoom * Me.WorldToScreenMultiplier
            End If
        End Set
        Get
            Return _SectionHeight_mm
        End Get
    End Property

    Private _Title As String
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(value As String)
            _Title = value
            ' Title also sets the label, but SetSectionName overwrites the label on Load for the
            ' five known section types.
            lblSectionType.Text = value
        End Set
    End Property

    ''' <summary>
    ''' This constructor leaves ScreenDPM at zero, so the mm-to-pixel multipliers are zero until
    ''' ScreenDPM is assigned.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        With pnReportSectionHeader
            .Width = .Width * gScreenScaling
        End With
    End Sub

    Sub New(ByVal Zoom As Double, ByVal ScreenDPM As Double)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Zoom = Zoom
        ' Zoom is set before ScreenDPM.
        Me.ScreenDPM = ScreenDPM
        PreviousHeight = Me.Height
        ' The one-pixel minimum height keeps the band from collapsing to nothing, so its height
        ' always converts back to a positive millimetre value.
        MinimumSize = New Size(0, 1)
    End Sub

    Sub New(ByVal SectionId As Integer, PrimaryKey As Integer,
            ByVal AvailablePageHeight As Double)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Zoom = 1
        Me.Data.SectionId = SectionId
        Me.PrimaryKey = PrimaryKey
        ' A graphics object for the zero window handle reads the desktop's vertical DPI, which is
        ' converted to pixels per millimetre.
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Me.ScreenDPM = g.DpiY / 25.4
        End Using
    End Sub

    Private Sub frmReportSection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Always set the section name based upon what is stored in the database.
        'If the section has been adjusted then the name will have adjusted automatically.
        'If the name is wrong then the database is wrong and this is where the correction is made.
        SetSectionName()
        With pnReportSectionHeader
            ' This fixed width, scaled by gScreenScaling, replaces whatever width the header had
            ' from the constructor.
            .Width = 110 * gScreenScaling
        End With
        LoadReportElements()
    End Sub

    ''' <summary>
    ''' Any section type not listed leaves the label text unchanged.
    ''' </summary>
    Private Sub SetSectionName()
        Select Case Data.SectionType
            Case IXTETOR.Paperwork.ReportSectionTypes.PageHeader
                lblSectionType.Text = "Page Header"
            Case IXTETOR.Paperwork.ReportSectionTypes.DocumentHeader
                lblSectionType.Text = "Document Header"
            Case IXTETOR.Paperwork.ReportSectionTypes.Details
                lblSectionType.Text = "Details"
            Case IXTETOR.Paperwork.ReportSectionTypes.DocumentFooter
                lblSectionType.Text = "Document Footer"
            Case IXTETOR.Paperwork.ReportSectionTypes.PageFooter
                lblSectionType.Text = "Page Footer"
        End Select

    End Sub

    Private Sub LoadReportElements()

        Try

            ' ReportId must be assigned before the control loads, or no elements are added. The
            ' elements themselves are looked up by SectionId.
            If Me.ReportId = 0 Then Exit Sub

            ' On an exception, elements added before the failure stay on the panel and the error
            ' is shown in a message box.
            Dim reportElements = IXTETOR.Paperwork.Elements.List(Me.Data.SectionId, Nothing)
            For Each reportElement As IXTETOR.db.ReportElement In reportElements
                AddReportElement(reportElement)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Builds one designer control from a stored element and places it on the panel. Element types
    ''' not matched below produce no control and are ignored.
    ''' </summary>
    Public Sub AddReportElement(ByVal reportElement As IXTETOR.db.ReportElement)

        Dim ctrlNew As PelviriaReportControlBase = Nothing
        Select Case reportElement.ReportElementTypeId.Value
            Case PelviriaReportControlBase.ReportElementTypes.retPicture
                'Replaced on 17 Apr 2014
                'Corrected on 18 Apr 2014
                If reportElement.Image Is Nothing = False Then
                    ' The stored image bytes are decoded through a memory stream. A picture
                    ' element with no bytes is shown as an empty box instead.
                    ctrlNew = New PelviriaReportControlPictureBox(Image.FromStream(New MemoryStream(reportElement.Image)), Me.Zoom, Me.ScreenDPM)
                Else
                    ctrlNew = New PelviriaReportControlBox(Me.Zoom, Me.ScreenDPM)
                End If


            Case PelviriaReportControlBase.ReportElementTypes.retTextbox
                ctrlNew = New PelviriaReportControlTextBox(Me.Zoom, Me.ScreenDPM)
            Case PelviriaReportControlBase.ReportElementTypes.retBox
                ctrlNew = New PelviriaReportControlBox(Me.Zoom, Me.ScreenDPM)
            Case PelviriaReportControlBase.ReportElementTypes.retMergefield
                ctrlNew = New PelviriaReportControlMergeField(Me.Zoom, Me.ScreenDPM)
        End Select
        If ctrlNew Is Nothing Then Exit Sub
        ' Any exception while wiring the handlers is swallowed, and the control is still added.
        Try
            AddHandler CType(ctrlNew, PelviriaReportControlBase).OnControlSelected, AddressOf ControlSelected
            ' OnControlHasChanged goes through a lambda that drops its argument, whereas the
            ' drag-drop path wires ReportDesignerForm.ControlHasChanged directly.
            AddHandler CType(ctrlNew, PelviriaReportControlBase).OnControlHasChanged, Sub(x) ReportDesignerForm.ControlHasChanged()
            AddHandler CType(ctrlNew, PelviriaReportControlBase).OnDelete, AddressOf DeleteControl
            AddHandler CType(ctrlNew, PelviriaReportControlBase).OnFrontAndCenter, AddressOf FrontAndCenterControl
            AddHandler CType(ctrlNew, PelviriaReportControlBase).OnControlMoved, AddressOf ReportDesignerForm.SectionManager.ControlMoved
        Catch ex As Exception

        End Try
        ctrlNew.ContextMenuStrip = ReportDesignerForm.cmsControls
        ' Colours are stored as ARGB integers and converted with Color.FromArgb, here and for each
        ' border colour below.
        ctrlNew.BackColor = Color.FromArgb(reportElement.BackColour)
        ctrlNew.Bold = reportElement.Bold
        ctrlNew.DataTypeId = reportElement.DataTypeId
        ctrlNew.ForeColor = Color.FromArgb(reportElement.FontColour)
        ctrlNew.FontName = reportElement.FontName
        ctrlNew.FontSize = reportElement.FontSize
        ctrlNew.FormatString = reportElement.FormatString
        ctrlNew.ControlHeight_mm = reportElement.Height
        ctrlNew.IsBarcode = reportElement.IsBarcode
        ctrlNew.Italics = reportElement.Italic
        ctrlNew.TextJustification = reportElement.Justify
        ctrlNew.X = reportElement.Left
        ctrlNew.MergeFieldName = reportElement.MergeFieldName
        ctrlNew.ControlName = reportElement.Name
        ctrlNew.ReportElementType = reportElement.ReportElementTypeId
        ctrlNew.SectionId = Me.Data.SectionId
        ' Blank stored text leaves the control's default text in place. For text boxes, the inner
        ' TextBox is filled as well so the text is visible.
        If String.IsNullOrEmpty(reportElement.Text) = False Then
            ctrlNew.Text = reportElement.Text
            If TypeOf (ctrlNew) Is PelviriaReportControlTextBox Then
                CType(ctrlNew, PelviriaReportControlTextBox).TextBox.Text = ctrlNew.Text
            End If
        End If
        ctrlNew.Y = reportElement.Top 'Corrected 15 Oct 2012
        ctrlNew.Underline = reportElement.Underline
        ctrlNew.ControlWidth_mm = reportElement.Width
        ctrlNew.ZOrder = reportElement.ZOrder
        ctrlNew.ReportTypeId = reportElement.ReportTypeId

        ctrlNew.CanGrow = reportElement.CanGrow

        ctrlNew.CornerRadius = reportElement.BorderRadius

        ctrlNew.LeftBorderStyle = reportElement.LeftBorderStyle
        ctrlNew.LeftBorderThickness = reportElement.LeftBorderSize
        ctrlNew.LeftBorderColour = Color.FromArgb(reportElement.LeftBorderColour)

        ctrlNew.TopBorderStyle = reportElement.TopBorderStyle
        ctrlNew.TopBorderThickness = reportElement.TopBorderSize
        ctrlNew.TopBorderColour = Color.FromArgb(reportElement.TopBorderColour)

        ctrlNew.RightBorderStyle = reportElement.RightBorderStyle
        ctrlNew.RightBorderThickness = reportElement.RightBorderSize
        ctrlNew.RightBorderColour = Color.FromArgb(reportElement.RightBorderColour)

        ctrlNew.BottomBorderStyle = reportElement.BottomBorderStyle
        ctrlNew.BottomBorderThickness = reportElement.BottomBorderSize
        ctrlNew.BottomBorderColour = Color.FromArgb(reportElement.BottomBorderColour)

        ctrlNew.HideFormula = reportElement.HideFormula
        ctrlNew.ValueFormula = reportElement.ValueFormula

        ' Zoom and Initialised are applied only after the control is on the panel and every stored
        ' property is set. Initialised comes last, matching how this class ignores changes until
        ' it is initialised.
        pnReportDesigner.Controls.Add(ctrlNew)
        ctrlNew.Zoom = Me.Zoom
        ctrlNew.Initialised = True
    End Sub

    Private Sub SectionEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SectionEditorToolStripMenuItem.Click
        RaiseEvent OnLaunchSectionEditor(Me)
    End Sub

    ''' <summary>
    ''' Each child is given the section's current SectionId before saving, so the child follows an
    ''' id assigned after it was loaded. Only controls directly on the panel are saved.
    ''' </summary>
    Sub Save()

        For Each ctrl As Control In pnReportDesigner.Controls
            If TypeOf ctrl Is PelviriaReportControlBase Then
                CType(ctrl, PelviriaReportControlBase).SectionId = Me.Data.SectionId
                CType(ctrl, PelviriaReportControlBase).SaveToDatabase()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicking empty designer space selects this section, clears the control selection and
    ''' disables the formatting buttons that need a selected control. The header and label click
    ''' handlers below repeat the same steps.
    ''' </summary>
    Private Sub pnReportDesigner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnReportDesigner.Click

        ReportDesignerForm.SectionManager.SelectedSection = Me
        ReportDesignerForm.DeselectAllControls()
        ReportDesignerForm.DisableTextMenus()
        ReportDesignerForm.tsbBorderRadius.Enabled = False
        ReportDesignerForm.tsbBackgroundColour.Enabled = False
        ReportDesignerForm.tsbBorders.Enabled = False
        pnReportDesigner.Focus()

        Me.Invalidate(True)

    End Sub

    Private Sub pnReportDesigner_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnReportDesigner.DragDrop

        ' The drag data must be a TreeNode whose Tag is a ReportMergeField; DragEnter admits only
        ' TreeNode data.
        Dim reportMergeField As IXTETOR.db.ReportMergeField = CType(CType(e.Data.GetData("System.Windows.Forms.TreeNode"), System.Windows.Forms.TreeNode).Tag, IXTETOR.db.ReportMergeField)
        Dim newReportDataControl As New PelviriaReportControlMergeField(Me.Zoom, Me.ScreenDPM)
        'Add the component to the report section here and set the relevant properties
        If ReportDesignerForm.ddlFonts.Text <> String.Empty Then
            newReportDataControl.FontName = ReportDesignerForm.ddlFonts.Text
        End If
        If ReportDesignerForm.ddlFontSize.Text <> String.Empty Then
            ' Text in the size box that is not a number leaves the default font size.
            Dim typedFontSize As Double
            If Double.TryParse(ReportDesignerForm.ddlFontSize.Text, typedFontSize) Then
                newReportDataControl.FontSize = typedFontSize
            End If
        End If
        AddHandler CType(newReportDataControl, PelviriaReportControlBase).OnControlSelected, AddressOf ControlSelected
        AddHandler CType(newReportDataControl, PelviriaReportControlBase).OnControlHasChanged, AddressOf ReportDesignerForm.ControlHasChanged
        AddHandler CType(newReportDataControl, PelviriaReportControlBase).OnDelete, AddressOf DeleteControl
        AddHandler CType(newReportDataControl, PelviriaReportControlBase).OnFrontAndCenter, AddressOf FrontAndCenterControl
        AddHandler CType(newReportDataControl, PelviriaReportControlBase).OnControlMoved, AddressOf ReportDesignerForm.SectionManager.ControlMoved
        newReportDataControl.MergeFieldName = reportMergeField.FieldName
        newReportDataControl.Text = "{" & reportMergeField.Description & "}"
        newReportDataControl.TextBox.Text = newReportDataControl.Text

        newReportDataControl.DataTypeId = reportMergeField.DataTypeId
        newReportDataControl.ReportTypeId = reportMergeField.ReportTypeId
        ' The control is named before it joins the panel.
        ReportDesignerForm.SectionManager.AutoNameControl(newReportDataControl)
        pnReportDesigner.Controls.Add(newReportDataControl)
        newReportDataControl.ContextMenuStrip = ReportDesignerForm.cmsControls
        ' Initialised is set before HasChanges, so the new control counts as an unsaved change.
        newReportDataControl.Initialised = True
        newReportDataControl.HasChanges = True

        ' The cursor is converted to panel coordinates. A drop point outside the panel places the
        ' control at the panel's origin.
        Dim mousePosition As Point = pnReportDesigner.PointToClient(Cursor.Position)
        If mousePosition.X < 0 Or mousePosition.X > pnReportDesigner.Width Or mousePosition.Y < 0 Or mousePosition.Y > pnReportDesigner.Height Then
            newReportDataControl.SetPosition(0, 0)
        Else
            newReportDataControl.Left = mousePosition.X
            newReportDataControl.Top = mousePosition.Y
            newReportDataControl.SetPosition(mousePosition.X, mousePosition.Y)
        End If

        newReportDataControl.BringToFront()
    End Sub

    ''' <summary>
    ''' Only tree-node data, including data convertible to it, is accepted, and only as a copy.
    ''' </summary>
    Private Sub pnReportDesigner_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnReportDesigner.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = True Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Converts the current pixel height back to millimetres. For example, Height 170 at Zoom 1.5
    ''' with a multiplier of 0.2646 gives 170 / 1.5 × 0.2646 ≈ 29.99 mm. Suppressing the resize
    ''' keeps the band at 170 pixels instead of snapping it to the recomputed value.
    ''' </summary>
    Public Sub SectionHeightChanged()
        SuppressHeightResize = True
        Me.SectionHeight_mm = Me.Height / Me.Zoom * Me.ScreenToWorldMultiplier
        Me.HasChanges = True
    End Sub

    ''' <summary>
    ''' The sender is late-bound; it is removed from the panel before being disposed, then the panel
    ''' is repainted to clear its image.
    ''' </summary>
    Public Sub DeleteControl(ByVal Sender As Object)
        pnReportDesigner.Controls.Remove(Sender)
        Sender.dispose()
        pnReportDesigner.Invalidate()
    End Sub

    ''' <summary>
    ''' The section is made current before the event is forwarded, so handlers see the section that
    ''' owns the clicked control.
    ''' </summary>
    Public Sub ControlSelected(ByVal sender As Object, ByVal UserClickedControl As Boolean)
        ReportDesignerForm.SectionManager.SelectedSection = Me
        RaiseEvent OnControlSelected(sender, UserClickedControl)
    End Sub

    Public Sub UnHighlightAllControls()
        For Each ctrl As Control In pnReportDesigner.Controls
            If TypeOf (ctrl) Is PelviriaReportControlBase Then
                CType(ctrl, PelviriaReportControlBase).HighlightBorder = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Centres the sender in the panel using late binding. For example, a 100-pixel-wide control in
    ''' a 400-pixel panel gets Left = 150.
    ''' </summary>
    Public Sub FrontAndCenterControl(ByVal Sender As Object)
        Sender.BringToFront()
        Sender.Left = (pnReportDesigner.Width / 2) - (Sender.Width / 2)
        Sender.Top = (pnReportDesigner.Height / 2) - (Sender.Height / 2)
    End Sub

    Private Sub pnReportSectionHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnReportSectionHeader.Click
        ReportDesignerForm.SectionManager.SelectedSection = Me
        ReportDesignerForm.DeselectAllControls()
        ReportDesignerForm.DisableTextMenus()
        ReportDesignerForm.tsbBorderRadius.Enabled = False
        ReportDesignerForm.tsbBackgroundColour.Enabled = False
        ReportDesignerForm.tsbBorders.Enabled = False
        pnReportDesigner.Focus()

        Me.Invalidate(True)
    End Sub

    Private Sub lblSectionType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSectionType.Click
        ReportDesignerForm.SectionManager.SelectedSection = Me
        ReportDesignerForm.DeselectAllControls()
        ReportDesignerForm.DisableTextMenus()
        ReportDesignerForm.tsbBorderRadius.Enabled = False
        ReportDesignerForm.tsbBackgroundColour.Enabled = False
        ReportDesignerForm.tsbBorders.Enabled = False
        pnReportDesigner.Focus()

        Me.Invalidate(True)
    End Sub

    Private Sub SelectAllMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllMenuItem.Click
        SelectAll()
    End Sub

    ''' <summary>
    ''' OfType skips any panel child that is not a report control.
    ''' </summary>
    Sub SelectAll()
        For Each control As PelviriaReportControlBase In pnReportDesigner.Controls.OfType(Of PelviriaReportControlBase)()
            control.SelectControl()
        Next
    End Sub


End Class
