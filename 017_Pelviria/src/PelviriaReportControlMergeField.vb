''' <summary>
''' Marks its inherited text element as a merge field, so the editor never opens and Text is never
''' overwritten on losing focus.
''' </summary>
Public Class PelviriaReportControlMergeField
    Inherits PelviriaReportControlTextBox

    Public Sub New(ByVal ZoomLevel As Double, ByVal ScreenResolutionDPM As Double)
        MyBase.New(ZoomLevel,ScreenResolutionDPM)
        Me.ReportElementType = ReportElementTypes.retMergefield
    End Sub

    Private Sub LoadData()
        Text = String.Format(FormatString, "Data from database")
    End Sub
End Class
