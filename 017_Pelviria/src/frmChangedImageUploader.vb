''' <summary>
''' Runs a changed-image upload and shows its progress log. Clicking Go disables the button and
''' calls UploadChangedImages on the UI thread. While it runs, each ImageUploadUpdate message is
''' appended as a line, and Application.DoEvents lets the box repaint. Every text change moves the
''' caret to the end and scrolls, so the newest line stays visible. Exceptions are shown in a
''' message box.
''' </summary>
Public Class frmChangedImageUploader
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private WithEvents PicLoader As New AquilaBusinessLogicV3.WebUpdater

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

        Try
            btnGo.Enabled = False
            PicLoader.UploadChangedImages()
            TextBox1.Text &= vbCrLf & vbCrLf & "Upload complete"
            btnGo.Enabled = True
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        End Try

    End Sub

    Private Sub UpdateStatus(ByVal Msg As String) Handles PicLoader.ImageUploadUpdate

        Try
            TextBox1.Text &= Msg & vbCrLf
            Application.DoEvents()
        Catch Ex As Exception
            MessageBox.Show("Failed to update status" & vbCrLf & vbCrLf & Ex.Message)
        End Try

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        TextBox1.SelectionStart = TextBox1.TextLength
        TextBox1.ScrollToCaret()

    End Sub

End Class
