' Defines a box report element whose paint draws only background and borders, with selection marks
' added on screen. The constructor gives it a default size of 40 × 6 mm and converts that to
' pixels with the zoom. It also builds a hidden multiline editor that fills the control and starts
' all four borders as None, 1 thick and black. On loss of focus the editor text is copied into
' Text and the position is recorded, but only when Shift is up and the control is not selected.
' RenderToGraphics raises _IsPrintjob around a call to the paint handler so the marks are left
' out.
Imports IXTETOR.Paperwork

Public Class PelviriaReportControlBox
    Inherits PelviriaReportControlBase

    ''' <summary>
    ''' Printing reuses the on-screen paint path, so printed output matches the designer apart from
    ''' the selection marks; the paint handler reads only e.Graphics, so a null clip rectangle is harmless.
    ''' </summary>
    Public Overrides Sub RenderToGraphics(ByVal g As System.Drawing.Graphics)
        ' The flag is cleared in Finally so a drawing failure during printing cannot leave the
        ' on-screen control without its selection marks.
        _IsPrintjob = True
        Try
            PelviriaDesignerPictureBox_Paint(Nothing, New PaintEventArgs(g, Nothing))
        Finally
            _IsPrintjob = False
        End Try
    End Sub

    ''' <summary>
    ''' This is read only by the paint handler and is True just while RenderToGraphics runs.
    ''' </summary>
    Private _IsPrintjob As Boolean = False

    Private _TextBox As TextBox = Nothing
    ''' <summary>
    ''' The setter invalidates the control so it repaints after the editor is swapped.
    ''' </summary>
    Public Property TextBox() As TextBox
        Get
            Return _TextBox
        End Get
        Set(ByVal value As TextBox)
            _TextBox = value
            Invalidate()
        End Set
    End Property

    Public Sub New(ByVal ZoomLevel As Double, ByVal ScreenResolutionDPM As Double)
        MyBase.New(ZoomLevel,ScreenResolutionDPM)

        ReportElementType = ReportElementTypes.retBox
        Text = "Double click to edit..."

        ControlWidth_mm = 40
        ControlHeight_mm = 6

        ' The millimetre size becomes pixels as mm × zoom × WorldToScreenMultiplier, rounded by
        ' CInt; at zoom 1.5 the 40 mm width becomes CInt(60 × WorldToScreenMultiplier).
        Width = CInt(ControlWidth_mm * ZoomLevel * WorldToScreenMultiplier)
        Height = CInt(ControlHeight_mm * ZoomLevel * WorldToScreenMultiplier)

        ' The editor starts hidden, covers the whole control and is anchored on all four sides, so
        ' it keeps following the control's size.
        TextBox = New TextBox
        TextBox.Multiline = True
        Me.Controls.Add(TextBox)
        TextBox.Left = 0
        TextBox.Top = 0
        TextBox.Width = Me.Width
        TextBox.Height = Me.Height
        TextBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        TextBox.Visible = False

        FontSize = 9
        FontName = "Arial"
        ' The editor font is measured in pixels, not points.
        Dim f As New Font(FontName, CSng(FontSize), GraphicsUnit.Pixel)
        TextBox.Font = f

        ' Together with Handles MyBase.LostFocus, this makes one handler run when either the
        ' control or its editor loses focus.
        AddHandler TextBox.LostFocus, AddressOf PelviriaDesignerTextBox_LostFocus
        ' Every border starts with style None, so a new box shows no outline until a style is
        ' chosen; the thickness and colour are already set for when one is.
        CornerRadius = 0
        LeftBorderStyle = BorderStyles.None
        LeftBorderThickness = 1
        LeftBorderColour = Color.Black
        TopBorderStyle = BorderStyles.None
        TopBorderThickness = 1
        TopBorderColour = Color.Black
        RightBorderStyle = BorderStyles.None
        RightBorderThickness = 1
        RightBorderColour = Color.Black
        BottomBorderStyle = BorderStyles.None
        BottomBorderThickness = 1
        BottomBorderColour = Color.Black

        ' This is called last, once Width and Height hold their final values.
        SetAspectRatio()
    End Sub

    Private Sub PelviriaDesignerTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Nothing is saved while Shift is held or while the control is selected.
        If ShiftKeyPressed() Then Exit Sub
        If ControlSelected Then Exit Sub
        ' Merge fields keep their own Text instead of taking the editor's.
        If Not ReportElementType = ReportElementTypes.retMergefield Then
            Me.Text = TextBox.Text
        End If
        ' Drawing is suspended while the position is recorded, and the result is repainted once
        ' afterwards.
        SuspendDrawing(Me)
        If Not ControlSelected Then
            RecordPosition()
        End If
        ResumeDrawing(Me)
        Invalidate()
    End Sub

    Private Sub PelviriaDesignerPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawControlBackground(e.Graphics)
        DrawControlBorder(e.Graphics)
        ' Resize handles and the border highlight are drawn only on screen, never into a print
        ' job.
        If ControlSelected AndAlso Not _IsPrintjob Then
            DrawResizeHandles(e.Graphics)
        End If
        If Not _IsPrintjob Then
            DrawBorderHighlight(e.Graphics)
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Returning False while the editor has focus lets keystrokes reach the TextBox instead of
        ' the designer's command-key handling.
        If TextBox.Focused Then Return False
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
