''' <summary>
''' The comment of one order line (frmOrder's line notes): TextBox1 holds the text, OK keeps it and Cancel
''' drops it. Opened with OpenReadOnly the text can be read but not changed.
''' </summary>
Public Class frmTextNote
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Load copies this into the text box and the OK button only once, so it has to be set before
    ''' the form is shown; a change after Load has no effect.
    ''' </summary>
    Public Property OpenReadOnly As Boolean

    Public Sub New()
        ' With all four anchors the text box grows and shrinks with the sizable window, while the
        ' buttons, anchored bottom-right, stay in the corner.
        TextBox1 = New System.Windows.Forms.TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True,
                                                          .Location = New Point(12, 12), .Size = New Size(360, 180),
                                                          .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        btnOk = New System.Windows.Forms.Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(216, 200),
                                                      .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        btnCancel = New System.Windows.Forms.Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(297, 200),
                                                          .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        Controls.AddRange({TextBox1, btnOk, btnCancel})
        ' TextBox1 is multiline with AcceptsReturn, so Enter inside it adds a new line instead of
        ' pressing OK; Escape still cancels.
        AcceptButton = btnOk
        CancelButton = btnCancel
        ClientSize = New Size(384, 235)
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        StartPosition = FormStartPosition.CenterParent
        Text = "Comments"
    End Sub

    Private Sub frmTextNote_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.ReadOnly = OpenReadOnly
        ' When read-only, OK cannot be pressed, so the dialog can only be closed with Cancel.
        btnOk.Enabled = Not OpenReadOnly
    End Sub

End Class
