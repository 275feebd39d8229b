' Defines an image report element that keeps its source image and sizes itself from that image.
' Paint draws the background, then the image stretched to the control, then the border. When the
' control is selected, the image is inset by the resize-handle size and the handles are drawn.
' RenderToGraphics calls the same paint handler without any print flag, so a selected element
' prints with its handles and highlight.
Imports IXTETOR.Paperwork

Public Class PelviriaReportControlPictureBox
    Inherits PelviriaReportControlBase

    Public Overrides Sub RenderToGraphics(ByVal g As System.Drawing.Graphics)
        PelviriaDesignerPictureBox_Paint(Nothing, New PaintEventArgs(g, Nothing))
    End Sub

    Public Sub New(ByVal Source As Image, ByVal ZoomLevel As Double, ByVal ScreenResolutionDPM As Double)
        MyBase.New(ZoomLevel,ScreenResolutionDPM)

        ReportElementType = ReportElementTypes.retPicture

        SourceImage = Source

        ' The image's pixel width and height are used directly as millimetres, so a 100 × 50 pixel
        ' image becomes a 100 × 50 mm element.
        ControlWidth_mm = SourceImage.Width
        ControlHeight_mm = SourceImage.Height
        Width = CInt(ControlWidth_mm * ZoomLevel * WorldToScreenMultiplier)
        Height = CInt(ControlHeight_mm * ZoomLevel * WorldToScreenMultiplier)

        SetAspectRatio()
    End Sub

    Private Sub PelviriaDesignerPictureBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Nothing is recorded while Shift is held, and the position is recorded only when the
        ' control is not selected.
        If ShiftKeyPressed() Then Exit Sub
        SuspendDrawing(Me)
        If Not ControlSelected Then
            RecordPosition()
        End If
        ResumeDrawing(Me)
        Invalidate()
    End Sub

    Private Sub PelviriaDesignerPictureBox_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawControlBackground(e.Graphics)

        If ControlSelected Then
            ' When selected, the image is shrunk by the handle size on every side so the handles
            ' do not cover it; a 200 px wide control draws the image 200 − 2 × RESIZE_HANDLE_SIZE
            ' wide.
            e.Graphics.DrawImage(SourceImage, RESIZE_HANDLE_SIZE, RESIZE_HANDLE_SIZE, Width - (RESIZE_HANDLE_SIZE * 2), Height - (RESIZE_HANDLE_SIZE * 2))
        Else
            e.Graphics.DrawImage(SourceImage, 0, 0, Width, Height)
        End If
        DrawControlBorder(e.Graphics)

        If ControlSelected Then
            DrawResizeHandles(e.Graphics)
        End If

        DrawBorderHighlight(e.Graphics)
    End Sub
End Class
