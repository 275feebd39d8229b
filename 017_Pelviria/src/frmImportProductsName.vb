''' <summary>
''' Prompts for a description, exposed read-only through Description, and enables OK only while the
''' text box holds some text.
''' </summary>
Public Class frmImportProductsName

    Public ReadOnly Property Description() As String
        Get
            Return txtDescription.Text
        End Get
    End Property

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        btnOk.Enabled = Not String.IsNullOrEmpty(txtDescription.Text)
    End Sub

    Private Sub frmImportProductsName_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Focus is set once the form is shown, so typing goes straight into the description box.
        txtDescription.Focus()
    End Sub
End Class
