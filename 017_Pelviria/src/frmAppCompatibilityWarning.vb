''' <summary>
''' Shows a caller-supplied message in a dialog that closes with OK, and offers a link that starts a
''' download page. MessageText must be set before the form loads.
''' </summary>
Public Class frmAppCompatibilityWarning
    Public Property MessageText As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAppCompatibilityWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copied once at load, so later changes to MessageText don't reach the label.
        lblMessage.Text = MessageText
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Any failure to start the process is shown in a message box instead of being raised.
        Try
            Process.Start("https://www.retail-vendor.example/Downloads/Index")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
