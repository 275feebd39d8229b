Imports System.IO

''' <summary>
''' Renames a document in the document browser's folder FilePath. The name must be new in that
''' folder and a valid file name; the browser's folder watcher shows the change.
''' </summary>
Public Class frmDocumentBrowserFileRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FileName is the current name alone and FilePath its folder, and the two are joined with
    ''' Path.Combine. FileName must be set before the form loads, since Load copies it into the box.
    ''' </summary>
    Public Property FileName As String
    Public Property FilePath As String

    Friend WithEvents txtFileName As New TextBox With {.Width = 320}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Rename Document"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({txtFileName, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

    Private Sub frmDocumentBrowserFileRename_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtFileName.Text = FileName
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim newName As String = txtFileName.Text.Trim()
        ' An unchanged name closes the dialog as Cancel without touching the disk.
        If newName = FileName Then
            DialogResult = DialogResult.Cancel
            Return
        End If
        ' An empty name, or one holding any character from Path.GetInvalidFileNameChars, shows the
        ' message and keeps the dialog open.
        If newName.Length = 0 OrElse newName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
            MessageBox.Show("Please enter a valid file name.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' Only the target name is checked. For example, with folder Docs, renaming a.txt to b.txt
        ' moves Docs\a.txt to Docs\b.txt only when Docs\b.txt is not already there.
        If File.Exists(Path.Combine(FilePath, newName)) Then
            MessageBox.Show("A file named '" & newName & "' already exists.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        File.Move(Path.Combine(FilePath, FileName), Path.Combine(FilePath, newName))
        ' OK is set only after the move has returned.
        DialogResult = DialogResult.OK
    End Sub

End Class
