''' <summary>Asks how many copies of a paperwork to print (nudCopies).</summary>
Public Class frmPrintQtyPrompt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With Minimum set to 1, the value starts at 1 and can never be zero. Callers read the chosen
    ''' count from nudCopies.Value, since no other property exposes it.
    ''' </summary>
    Friend WithEvents nudCopies As New NumericUpDown With {.Minimum = 1, .Maximum = 999, .Width = 70}
    ''' <summary>
    ''' Print carries DialogResult.OK, so a click or Enter closes the dialog immediately.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "Print", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Copies"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        ' The flow panel lays these out left to right in array order.
        layout.Controls.AddRange({New Label With {.Text = "Number of copies", .AutoSize = True}, nudCopies, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

End Class
