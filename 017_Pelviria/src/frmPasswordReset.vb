''' <summary>
''' Sets a new password for the user UserId: entered twice, it must match and not be blank.
''' IXTETOR.Users.UpdatePassword stores its hash.
''' </summary>
Public Class frmPasswordReset
    Inherits System.Windows.Forms.Form

    Public Property UserId As Integer

    Friend WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True, .Width = 200}
    Friend WithEvents txtConfirm As New TextBox With {.UseSystemPasswordChar = True, .Width = 200}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    ''' <summary>
    ''' Cancel closes the dialog through its DialogResult alone. OK has none, so the form stays open
    ''' after a rejected entry.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Reset Password"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' Enter clicks OK and runs the checks below. Esc acts as Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The two-column table fills row by row in Add order: each label sits beside its box, and
        ' OK and Cancel share the last row.
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "New password", .AutoSize = True})
        layout.Controls.Add(txtPassword)
        layout.Controls.Add(New Label With {.Text = "Confirm password", .AutoSize = True})
        layout.Controls.Add(txtConfirm)
        layout.Controls.Add(btnOK)
        layout.Controls.Add(btnCancel)
        Controls.Add(layout)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Only an empty box is refused, so a password of spaces passes.
        If String.IsNullOrEmpty(txtPassword.Text) Then
            MessageBox.Show("Please enter a password.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Runs after the empty check, so two empty boxes get the "enter a password" message rather
        ' than the mismatch one.
        If txtPassword.Text <> txtConfirm.Text Then
            MessageBox.Show("The passwords do not match.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Global.IXTETOR.Users.UpdatePassword(UserId, txtPassword.Text, Nothing)
        ' The signed-in user's own password: the connector sends the new one from now on, as the login set the old.
        If UserId = gCurrentUser.PelviriaUserId Then Global.IXTETOR.RenvaTraConnector.SetCredentials(Global.IXTETOR.RenvaTraConnector.credentials.UserName, txtPassword.Text, Global.IXTETOR.RenvaTraConnector.credentials.Domain)
        ' Setting DialogResult closes the modal form, and ShowDialog returns OK only after the
        ' password is stored.
        DialogResult = DialogResult.OK
    End Sub

End Class
