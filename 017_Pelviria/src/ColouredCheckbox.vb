Imports Microsoft.VisualBasic.PowerPacks

''' <summary>
''' One entry of the sales chart's legend: a tick box named after a series and a short line drawn
''' in the series' colour and width. Unticking hides the series.
''' </summary>
Public Class ColouredCheckbox
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CheckBox1 As New CheckBox With {.Location = New Point(30, 2), .AutoSize = False, .Height = 20}
    Friend WithEvents ShapeContainer1 As New ShapeContainer
    Friend WithEvents LineShape1 As New LineShape With {.X1 = 4, .Y1 = 12, .X2 = 26, .Y2 = 12}

    Public Sub New()
        Height = 24
        ShapeContainer1.Dock = DockStyle.Fill
        ShapeContainer1.Shapes.Add(LineShape1)
        Controls.Add(CheckBox1)
        Controls.Add(ShapeContainer1)
    End Sub

    Private Sub ColouredCheckbox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        CheckBox1.Width = Math.Max(0, Width - CheckBox1.Left)
    End Sub

End Class
