''' <summary>
''' Lets the user pick a subset of active users: UserList must be assigned before the form loads,
''' Load pre-checks the matching rows, and OK replaces UserList's contents with the checked ids.
''' </summary>
Public Class frmReportPermissions
    Public UserList As List(Of Integer)

    Private Sub frmReportPermissions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each i As Integer In IXTETOR.Users.ListActiveUserIds(Nothing)
            Dim item As New ListViewItem(IXTETOR.Users.User(i, Nothing).UserName)
            item.Tag = i

            ListView1.Items.Add(item)
        Next

        ' Ids in UserList that match no active user's tag are not shown, so OK drops them.
        For Each i As Integer In UserList
            For Each lvItem As ListViewItem In ListView1.Items
                If lvItem.Tag = i Then
                    lvItem.Checked = True
                End If
            Next
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Cleared in place, so the caller's own list reference receives the new selection.
        UserList.Clear()

        For Each lvItem As ListViewItem In ListView1.Items
            If lvItem.Checked Then
                UserList.Add(lvItem.Tag)
            End If
        Next
    End Sub

    Private Sub cbSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAll.CheckedChanged
        For Each lvItem As ListViewItem In ListView1.Items
            ' Overwrites any individual row choices.
            lvItem.Checked = cbSelectAll.Checked
        Next
    End Sub
End Class
