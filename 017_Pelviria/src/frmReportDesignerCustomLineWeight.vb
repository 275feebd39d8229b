''' <summary>
''' Validates the typed line thickness before closing with OK. Each failed check shows a message,
''' puts focus back in the box and leaves the dialog open.
''' </summary>
Public Class frmReportDesignerCustomLineWeight

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        If String.IsNullOrEmpty(txtLineThickness.Text.Trim) Then
            MessageBox.Show("Line thickness cannot be blank.")
            txtLineThickness.Focus()
            Return
        End If

        If Not IsNumeric(txtLineThickness.Text) Then
            MessageBox.Show("Line thickness is not a valid number.")
            txtLineThickness.Focus()
            Return
        End If

        ' Together these checks accept values from 0 to 9999 inclusive; for example, 9999.5 fails
        ' the next check.
        If CDbl(txtLineThickness.Text) < 0 Then
            MessageBox.Show("Line thickness must be greater than zero.")
            txtLineThickness.Focus()
            Return
        End If

        If CDbl(txtLineThickness.Text) > 9999 Then
            MessageBox.Show("Line thickness must be less than 10,000.")
            txtLineThickness.Focus()
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

End Class
