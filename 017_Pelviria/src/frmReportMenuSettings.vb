Imports IXTETOR.Paperwork

''' <summary>
''' Puts one paperwork on the print menus: one uscReportMenuSetting per menu its report type
''' prints from. Nothing is written until OK.
''' </summary>
Public Class frmReportMenuSettings

    Public Property ReportId As Integer
    Public Property ReportTypeId As ReportTypes

    Private Sub frmReportMenuSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim menus = IXTETOR.RenvaTraConnector.ContextNoTracking().Menus.ToList()
            ' Menus the model links to report types show only for those types.
            For Each m In menus.Where(Function(x) x.ReportTypes.Count = 0 OrElse x.ReportTypes.Any(Function(t) t.ReportTypeId = CInt(ReportTypeId))).OrderBy(Function(x) x.MenuDescription)
                flpMenus.Controls.Add(New uscReportMenuSetting With {.ReportId = ReportId, .MenuId = m.MenuId})
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        For Each setting As uscReportMenuSetting In flpMenus.Controls
            setting.Save()
        Next
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
