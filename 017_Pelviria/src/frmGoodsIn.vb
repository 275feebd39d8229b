' Accepts drops onto the form: DragOver always offers a copy effect, and DragDrop shows any
' dropped text in a message box, ignoring other formats.
Imports System.Windows.Forms

Public Class frmGoodsIn

    Private Sub frmGoodsIn_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        If e.Data.GetDataPresent("Text") Then
            MessageBox.Show("Selected Item: " & e.Data.GetData("Text"))
        End If
    End Sub

    Private Sub frmGoodsIn_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragOver
        e.Effect = DragDropEffects.Copy
    End Sub

End Class
