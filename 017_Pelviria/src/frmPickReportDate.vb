''' <summary>Picks the single day a report covers.</summary>
Public Class frmPickReportDate
    Inherits System.Windows.Forms.Form

    Friend WithEvents dtpDate As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
    ''' <summary>
    ''' btnOK carries DialogResult.OK, so a click or Enter closes the dialog at once with no check,
    ''' and the caller then reads SelectionDate.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Report Date"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The picker starts on the current day, so accepting straight away picks today.
        dtpDate.Value = Today
        ' With two columns the controls fill row by row in the order they are added: the label and
        ' picker on the first row, OK and Cancel on the second.
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "Date", .AutoSize = True})
        layout.Controls.Add(dtpDate)
        layout.Controls.Add(btnOK)
        layout.Controls.Add(btnCancel)
        Controls.Add(layout)
    End Sub

    Public ReadOnly Property SelectionDate As Date
        Get
            ' The time of day is dropped, so callers always get midnight of the chosen day.
            Return dtpDate.Value.Date
        End Get
    End Property

End Class
