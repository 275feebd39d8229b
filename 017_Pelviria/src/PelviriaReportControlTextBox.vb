' Defines an editable text report element. Paint builds a font from FontName, FontSize × Zoom and
' the Bold, Italics and Underline flags, then draws Text with the chosen justification.
' Double-clicking shows a hidden multiline editor over the control, loaded with the current Text.
' When focus is lost, the edited text is copied back and the editor is hidden; merge-field
' subclasses skip both steps. Each paint also hands its font to the editor, and _EditorFont keeps
' that font so the previous one can be disposed.
Imports IXTETOR.Paperwork

Public Class PelviriaReportControlTextBox
    Inherits PelviriaReportControlBase

    Public Overrides Sub RenderToGraphics(ByVal g As System.Drawing.Graphics)
        PelviriaDesignerPictureBox_Paint(Nothing, New PaintEventArgs(g, Nothing))
    End Sub

    Private _IsPrintjob As Boolean = False

    ''' <summary>
    ''' This holds the font the editor currently uses, and it is disposed when a later paint
    ''' replaces it.
    ''' </summary>
    Private _EditorFont As Font = Nothing

    Private _TextBox As TextBox = Nothing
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

        ReportElementType = ReportElementTypes.retTextbox
        Text = "Double click to edit..."

        ControlWidth_mm = 40
        ControlHeight_mm = 6

        Width = CInt(ControlWidth_mm * ZoomLevel * WorldToScreenMultiplier)
        Height = CInt(ControlHeight_mm * ZoomLevel * WorldToScreenMultiplier)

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
        Dim f As New Font(FontName, CSng(FontSize), GraphicsUnit.Pixel)
        TextBox.Font = f
        ' The editor text starts out equal to the placeholder Text.
        TextBox.Text = Text

        ' This handler also runs through Handles MyBase.LostFocus, so it fires for the control and
        ' for its editor.
        AddHandler TextBox.LostFocus, AddressOf PelviriaDesignerTextBox_LostFocus

        SetAspectRatio()
    End Sub

    Private Sub PelviriaDesignerTextBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        ' Merge fields never open the editor.
        If ReportElementType = ReportElementTypes.retMergefield Then Exit Sub
        TextBox.Text = Text
        TextBox.Visible = True
        ' BringToFront puts the editor above any other child controls so it receives input.
        TextBox.BringToFront()
    End Sub

    Private Sub PelviriaDesignerTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        If ShiftKeyPressed() Then Exit Sub
        ' The element loses focus to its own editor while selected; the editor losing focus ends the edit.
        If ControlSelected AndAlso sender IsNot TextBox Then Exit Sub
        ' The edited text is written to Text and the editor is hidden; merge fields skip both.
        If Not ReportElementType = ReportElementTypes.retMergefield Then
            Text = TextBox.Text
            TextBox.Visible = False
        End If
        SuspendDrawing(Me)
        If Not ControlSelected Then
            RecordPosition()
        End If
        ResumeDrawing(Me)
        Invalidate()
    End Sub

    Private Sub PelviriaDesignerPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawControlBackground(e.Graphics)
        ' FontStyle flags are summed as Bold 1, Italic 2 and Underline 4; for example, Bold plus
        ' Underline gives 5.
        Dim fontstyle As Drawing.FontStyle
        If Bold Then fontstyle += 1
        If Underline Then fontstyle += 4
        If Italics Then fontstyle += 2
        ' The size is scaled by the zoom, so 9 at zoom 2 becomes 18.
        Dim f As New Font(FontName, CSng(FontSize * Zoom), fontstyle)

        ' The editor gets the same zoomed, styled font and colour as the painted text, so editing
        ' looks like the result.
        If TextBox IsNot Nothing Then
            TextBox.Font = f
            TextBox.ForeColor = ForeColor
            ' The editor's previous font is disposed because the editor now uses f.
            If _EditorFont IsNot Nothing Then _EditorFont.Dispose()
            _EditorFont = f
        End If

        Dim stringBrush As New SolidBrush(ForeColor)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim theStringFormat As New StringFormat

        ' Any other justification value leaves the default Near alignment in place.
        Select Case TextJustification
            Case HorizontalAlignment.Center
                theStringFormat.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Left
                theStringFormat.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Right
                theStringFormat.Alignment = StringAlignment.Far
        End Select

        If ControlSelected Then
            ' When selected, the text is laid out inside the resize handles so they do not overlap
            ' it.
            Dim rect As New RectangleF(RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE, Width - (RESIZE_HANDLE_SIZE * 2), Height - (RESIZE_HANDLE_SIZE * 2))
            e.Graphics.DrawString(Text, f, stringBrush, rect, theStringFormat)
        Else
            Dim rect As New RectangleF(0, 0, Width, Height)
            e.Graphics.DrawString(Text, f, stringBrush, rect, theStringFormat)
        End If

        DrawControlBorder(e.Graphics)
        If ControlSelected Then
            DrawResizeHandles(e.Graphics)
        End If

        DrawBorderHighlight(e.Graphics)

        stringBrush.Dispose()
        theStringFormat.Dispose()
        ' f is disposed only when the editor does not hold it, which happens when TextBox is
        ' Nothing.
        If f IsNot _EditorFont Then f.Dispose()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If TextBox.Focused Then Return False
        Dim IsHandled = MyBase.ProcessCmdKey(msg, keyData)
        ' The base result is written to the console before being returned.
        Console.WriteLine(String.Format("Derived.ProcessCmdKey - Handled: {0}", IsHandled))
        Return IsHandled
    End Function

End Class
