''' <summary>Asks the paperwork designer for a control's new name (txtName).</summary>
Public Class frmRenameControl
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtName As New TextBox With {.Width = 240}
    ''' <summary>
    ''' OK carries DialogResult.OK, so clicking it closes the dialog and the caller reads txtName
    ''' afterwards.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Rename Control"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        ' GrowAndShrink fits the form to the flow panel's size in both directions.
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' Enter presses OK and Escape presses Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({New Label With {.Text = "Name", .AutoSize = True}, txtName, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

End Class
