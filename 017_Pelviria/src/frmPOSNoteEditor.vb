''' <summary>
''' Dialog for editing a note and an optional second field. The caller sets NoteText and Spare, Load
''' copies them into the text boxes, and OK copies the edits back. Cancel closes the dialog and
''' leaves both properties unchanged.
''' </summary>
Public Class frmPOSNoteEditor

    Public Property Spare As String
    Public Property NoteText As String

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Spare = txtSpare.Text
        NoteText = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub frmPOSNoteEditor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = NoteText
        txtSpare.Text = Spare

        ' The serial-number column setting decides whether the spare field shows, and that
        ' column's header text becomes its label.
        If IXTETOR.Config.Orders.SerialNumberColumnVisible(Nothing) Then
            grpSpare.Visible = True
            txtSpare.Visible = True
            lblSpare.Visible = True


            lblSpare.Text = IXTETOR.Config.Orders.SerialNumberColumnHeaderText(Nothing)

        Else
            grpSpare.Visible = False
        End If
    End Sub

End Class
