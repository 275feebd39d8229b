''' <summary>
''' Picks the first and last day a report covers. OK only when the start is not after the end.
''' </summary>
Public Class frmPickSalesReportDates
    Inherits System.Windows.Forms.Form

    Friend WithEvents dtpStart As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
    Friend WithEvents dtpEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
    ''' <summary>
    ''' Unlike Cancel, OK has no DialogResult, so clicking it does not close the form; btnOK_Click
    ''' decides whether it closes.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Report Dates"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' Enter clicks btnOK, so keyboard acceptance goes through the same date check.
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The range defaults to the first of the current month through today; on the 17th, for
        ' example, it covers days 1 to 17.
        dtpStart.Value = New Date(Today.Year, Today.Month, 1)
        dtpEnd.Value = Today
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "From", .AutoSize = True})
        layout.Controls.Add(dtpStart)
        layout.Controls.Add(New Label With {.Text = "To", .AutoSize = True})
        layout.Controls.Add(dtpEnd)
        layout.Controls.Add(btnOK)
        layout.Controls.Add(btnCancel)
        Controls.Add(layout)
    End Sub

    Public ReadOnly Property StartDate As Date
        Get
            ' Only the date part is kept, so StartDate and EndDate compare as whole days.
            Return dtpStart.Value.Date
        End Get
    End Property

    Public ReadOnly Property EndDate As Date
        Get
            Return dtpEnd.Value.Date
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A start equal to the end passes as a one-day range, and only a later start is rejected.
        ' The form then stays open for correction.
        If StartDate > EndDate Then
            MessageBox.Show("The start date must not be after the end date.", "Report Dates", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Setting DialogResult here is what closes the modal form and returns OK to the caller of
        ' ShowDialog.
        DialogResult = DialogResult.OK
    End Sub

End Class
