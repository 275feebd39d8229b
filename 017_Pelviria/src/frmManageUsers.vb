''' <summary>
''' The users of this company: add or edit one in the user details form, or make one inactive or
''' active again. Inactive users are listed too.
''' </summary>
Public Class frmManageUsers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MultiSelect is False, so SelectedUser can take SelectedItems(0) as the one selected row.
    ''' </summary>
    Friend WithEvents lvUsers As New System.Windows.Forms.ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
    Friend WithEvents btnAdd As New Button With {.Text = "Add...", .AutoSize = True}
    Friend WithEvents btnEdit As New Button With {.Text = "Edit...", .AutoSize = True}
    Friend WithEvents btnActive As New Button With {.Text = "Make Inactive", .AutoSize = True}
    ''' <summary>
    ''' With ShowDialog, this button closes the form. As CancelButton, Escape triggers it too.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Manage Users"
        Size = New Size(640, 420)
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btnClose
        lvUsers.Columns.Add("Username", 180)
        lvUsers.Columns.Add("Email", 220)
        lvUsers.Columns.Add("Active", 60)
        lvUsers.Columns.Add("Last Logon", 140)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        buttons.Controls.AddRange({btnAdd, btnEdit, btnActive, btnClose})
        Controls.Add(lvUsers)
        ' Docking works from the last-added control first. So the button strip takes the bottom
        ' edge, and the list fills whatever space is left above it.
        Controls.Add(buttons)
    End Sub

    Private Sub frmManageUsers_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadUsers()
    End Sub

    Private Sub LoadUsers()
        ' Clearing drops the current selection, so after each reload the UpdateButtons call below
        ' disables Edit and the active toggle until a row is picked again.
        lvUsers.Items.Clear()
        For Each user As Global.IXTETOR.db.User In Global.IXTETOR.Users.List(False, Nothing)
            ' The user object goes in Tag so SelectedUser can get it back without another lookup.
            Dim item As New ListViewItem(user.UserName) With {.Tag = user}
            item.SubItems.Add(user.Email)
            ' A Nothing Active value shows as "No". UpdateButtons and btnActive_Click also treat
            ' Nothing as inactive.
            item.SubItems.Add(If(user.Active.GetValueOrDefault(), "Yes", "No"))
            ' "g" is the current culture's short date and time. A user who has never logged on
            ' gets a blank cell.
            item.SubItems.Add(If(user.LastLogon.HasValue, user.LastLogon.Value.ToString("g"), String.Empty))
            lvUsers.Items.Add(item)
        Next
        UpdateButtons()
    End Sub

    Private Function SelectedUser() As Global.IXTETOR.db.User
        If lvUsers.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lvUsers.SelectedItems(0).Tag, Global.IXTETOR.db.User)
    End Function

    Private Sub UpdateButtons()
        Dim user = SelectedUser()
        btnEdit.Enabled = user IsNot Nothing
        btnActive.Enabled = user IsNot Nothing
        ' With no selection the text stays "Make Inactive", but the button is disabled.
        btnActive.Text = If(user IsNot Nothing AndAlso Not user.Active.GetValueOrDefault(), "Make Active", "Make Inactive")
    End Sub

    Private Sub lvUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvUsers.SelectedIndexChanged
        UpdateButtons()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' New users have no id yet, so 0 is passed.
        ShowDetails(Security.UserDetailsForm.FormCreateReasons.New, 0)
    End Sub

    ''' <summary>
    ''' Double-clicking a row also edits it. The guard covers a double-click that leaves nothing
    ''' selected.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click, lvUsers.DoubleClick
        Dim user = SelectedUser()
        If user IsNot Nothing Then ShowDetails(Security.UserDetailsForm.FormCreateReasons.Edit, user.UserId)
    End Sub

    Private Sub ShowDetails(ByVal reason As Security.UserDetailsForm.FormCreateReasons, ByVal userId As Integer)
        Using details As New Security.UserDetailsForm
            details.FormCreateReason = reason
            details.UserId = userId
            details.ShowDialog(Me)
        End Using
        ' The list is reloaded however the dialog closed, so any saved change shows up.
        LoadUsers()
    End Sub

    Private Sub btnActive_Click(sender As Object, e As EventArgs) Handles btnActive.Click
        Dim user = SelectedUser()
        If user Is Nothing Then Return
        ' This toggles the status: Nothing or False becomes True, and True becomes False. The
        ' reload then refreshes the row and the button text.
        Global.IXTETOR.Users.SetActiveStatus(user.UserId, Not user.Active.GetValueOrDefault(), Nothing)
        LoadUsers()
    End Sub

End Class
