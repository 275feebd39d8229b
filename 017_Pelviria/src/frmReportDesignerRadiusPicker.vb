''' <summary>
''' Closes with OK only when the typed radius is numeric and not negative; otherwise it shows a
''' message and keeps the dialog open.
''' </summary>
Public Class frmReportDesignerRadiusPicker

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If Not IsNumeric(TextBox1.Text) Then
            MessageBox.Show("Radius must be a number.")
            Return
        End If

        If CSng(TextBox1.Text) < 0 Then
            MessageBox.Show("Radius must be greater than or equal to zero.")
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

End Class
