''' <summary>
''' Checks the zoom level typed into txtZoom and sets DialogResult to OK only when the text is
''' numeric and between 25 and 400 inclusive; otherwise a message box names the problem and the
''' result is left unset. A Return key press reaching the form's KeyDown handler runs the same
''' check, and txtZoom gets focus once the form is shown.
''' </summary>
Public Class frmGenReportFormZoomer
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Not IsNumeric(txtZoom.Text) Then
            MessageBox.Show("Please enter a valid number.")
            Exit Sub
        End If
        If CInt(txtZoom.Text) < 25 OrElse CInt(txtZoom.Text) > 400 Then
            MessageBox.Show("Zoom level must be between 25 and 400.")
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmGenReportFormZoomer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Return Then btnOk_Click(sender, e)
    End Sub

    Private Sub frmGenReportFormZoomer_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtZoom.Focus()
    End Sub
End Class
