' A Windows Forms dialog that either edits an existing user or adds a new one, covering login
' details, Pelviria cloud access and a checkbox list of permissions. Load reads the user's record
' and permission ids and builds the grouped list view. OK validates the inputs, writes the user
' record, and keeps the cloud discovery registration in step. It then compares the on-screen
' checkboxes against the ids loaded at start, granting or revoking each difference and logging a
' security event for each one. FormCreateReason and UserId are read in Load, so callers must set
' them before showing the form.
Imports IXTETOR
Imports IXTETOR.Users
Imports IXTETOR.Users.Permissions
Imports IXTETOR.db
Imports IXTETOR.Config
Imports Pelviria.CloudDiscoveryServerProxy

Public Class frmUserDetails
    ''' <summary>
    ''' Replaces the text "VAT" in permission descriptions so labels use the region's tax name.
    ''' </summary>
    Dim TaxName As String = String.Empty
    ''' <summary>
    ''' Stays False while Load fills the list view, so the ItemCheck handler does not block any
    ''' checkbox changes until the form is ready.
    ''' </summary>
    Dim _Initialised As Boolean = False
    ''' <summary>
    ''' The full permission list is loaded once in Load and reused by PopulateListView and the reset
    ''' button, so rebuilding the list view needs no further database reads.
    ''' </summary>
    Dim PermissionsList As List(Of PermissionWithCategoryName) = Nothing
    ''' <summary>
    ''' Holds the permission ids the user had when loaded and is the baseline that
    ''' UpdateUsersPermissions compares against. It stays Nothing for a new user until OK replaces
    ''' it with an empty list.
    ''' </summary>
    Dim UsersPermissions As List(Of Integer) = Nothing

    ''' <summary>
    ''' Snapshot taken in Load so OK can tell whether cloud access or its email address changed, and
    ''' which discovery registration calls are needed.
    ''' </summary>
    Private _OriginalUserAllowedCloudAccess As Boolean = False
    Private _OriginalCloudAccessEmailAddress As String = String.Empty
    Private _OriginalUserPermissions As New ArrayList

    ''' <summary>
    ''' fcrEdit loads and updates an existing user; any other value takes the add-new-user path.
    ''' </summary>
    Public Enum FormCreateReasons
        fcrNew
        fcrEdit
    End Enum
    Private _UserId As Integer
    ''' <summary>
    ''' In edit mode this identifies the user to load. After a successful add it is overwritten with
    ''' the id returned by Users.Add.
    ''' </summary>
    Public Property UserId As Integer
        Get
            Return _UserId
        End Get
        Set(value As Integer)
            _UserId = value
        End Set
    End Property

    Private _FormCreateReason As FormCreateReasons
    Public Property FormCreateReason As FormCreateReasons
        Get
            Return _FormCreateReason
        End Get
        Set(value As FormCreateReasons)
            _FormCreateReason = value
        End Set
    End Property

    Private Sub frmUserDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName

        ' Obtain list of all permissions...
        PermissionsList = ListPermissionsWithCategoryName()

        If _FormCreateReason = FormCreateReasons.fcrEdit Then

            Me.Text = "Edit User"

            ' Get the default column permissions for this user...
            DefaultColumnPermissions(UserId, False)

            ' In edit mode the password cannot be typed here; it is changed through the reset
            ' password dialog instead.
            txtPassword.Enabled = False
            lblPassword.Enabled = False

            Try

                With IXTETOR.Users.User(UserId)
                    txtUsername.Text = .UserName
                    txtEmail.Text = .Email
                    cbReceiveAllEmail.Checked = .ReceiveAllInternalNotes
                    txtPassword.Text = .Password

                    ' Allow this user to access the Pelviria cloud...
                    cbAllowCloudAccess.Checked = If(.AllowPelviriaCloudAccess, False)
                    txtCloudEmailAddress.Text = If(.PelviriaCloudEmailAddress, String.Empty)

                    ' Preserve cloud access settings so that we can check if these have been changed as the dialog is closed...
                    _OriginalUserAllowedCloudAccess = If(.AllowPelviriaCloudAccess, False)
                    _OriginalCloudAccessEmailAddress = If(.PelviriaCloudEmailAddress, String.Empty)

                    ' Do not allow administrators username to be changed...
                    If txtUsername.Text.ToLower = "administrator" Then txtUsername.Enabled = False

                End With

            Catch ex As Exception
                ' A load failure is reported but does not stop the form; the permissions are still
                ' loaded below.
                MessageBox.Show("Could not get user information" & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Retrieve users permissions...
            Try
                UsersPermissions = ListPermissionIds(_UserId)
                PopulateListView()

            Catch ex As Exception
                MessageBox.Show("Could not get user permissions" & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


        Else
            ' ADD NEW USER
            Me.Text = "Add New User"
            btnResetPassword.Visible = False
            btnResetDialogueHidement.Visible = False
            ' Disposing the tab page removes it from the tab control for new users.
            ' UsersPermissions is still Nothing, so every item is listed unchecked.
            tpMisc.Dispose()
            PopulateListView()
        End If

        txtUsername.Focus()

        ' In demo mode only a tooltip is added; the reset password button stays visible and
        ' enabled.
        If Globals.gIsDemoMode Then
            If txtUsername.Text.ToLower = "administrator" Then
                ToolTip1.SetToolTip(btnResetPassword, "Administrator password cannot be changed in Demo mode.")
            End If
        End If

        ' Set last, so ItemCheck events raised while the list was filled did not trigger the
        ' administrator protections.
        _Initialised = True


    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            With ErrorProvider1

                ' The email is validated when it is non-empty or when "receive all" is ticked, so
                ' an empty address with the box ticked is rejected.
                If txtEmail.Text <> String.Empty Or cbReceiveAllEmail.Checked = True Then
                    If Helpers.IsEmailAddress(txtEmail.Text) = False Then
                        .SetIconAlignment(txtEmail, ErrorIconAlignment.MiddleRight)
                        .SetError(txtEmail, "Please enter a valid email address!")
                        txtEmail.Focus()
                        tcMain.SelectTab(tpPelviriaLogin)
                        Exit Sub
                    End If
                End If

                ' Only leading and trailing spaces are ignored, so a username made entirely of
                ' spaces counts as blank.
                If txtUsername.Text.Trim = String.Empty Or txtUsername.Text.Trim = "" Then
                    MessageBox.Show("Username cannot be blank.", "Username Blank", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    .SetIconAlignment(txtUsername, ErrorIconAlignment.MiddleRight)
                    .SetError(txtUsername, "Username cannot be blank.")
                    tcMain.SelectTab(tpPelviriaLogin)
                    Exit Sub
                End If

                'Pelviria Account Username validation
                If cbAllowCloudAccess.Checked Then
                    ' A cloud email is required only when cloud access is ticked; otherwise the
                    ' field is neither checked nor cleared.
                    If String.IsNullOrEmpty(txtCloudEmailAddress.Text) Then
                        MessageBox.Show("Users Pelviria Website Account email address cannot be blank if remote access is required.", "Email Address Blank", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        .SetIconAlignment(txtCloudEmailAddress, ErrorIconAlignment.MiddleRight)
                        .SetError(txtCloudEmailAddress, "Pelviria Website Account email address cannot be blank.")
                        tcMain.SelectTab(tpPelviriaCloud)
                        Exit Sub
                    ElseIf Helpers.IsEmailAddress(txtCloudEmailAddress.Text) = False Then
                        .SetIconAlignment(txtCloudEmailAddress, ErrorIconAlignment.MiddleRight)
                        .SetError(txtCloudEmailAddress, "Please enter a valid email address!")
                        txtCloudEmailAddress.Focus()
                        tcMain.SelectTab(tpPelviriaCloud)
                        Exit Sub
                    End If
                End If

                If _FormCreateReason = FormCreateReasons.fcrEdit Then
                    Try
                        ' The same tracking context is passed to User and later to Users.Update,
                        ' so the edits made below apply to the entity that Update saves.
                        Dim db As PelviriaEntities = RenvaTraConnector.ContextWithTracking()
                        Dim _User As IXTETOR.db.User = IXTETOR.Users.User(_UserId, db)

                        With _User
                            .Email = txtEmail.Text
                            ' The comparison ignores case, so renaming "bob" to "Bob" skips the
                            ' duplicate check, while any other new name must not already exist.
                            If Not String.Equals(.UserName, txtUsername.Text.TrimStart.TrimEnd(), StringComparison.OrdinalIgnoreCase) AndAlso UsernameAlreadyExists(txtUsername.Text.TrimStart.TrimEnd()) Then
                                MessageBox.Show("The username you have selected already exists, please select a different username.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                            .UserName = txtUsername.Text.TrimStart.TrimEnd()
                            .ReceiveAllInternalNotes = cbReceiveAllEmail.Checked

                            ' Discovery calls are made only when the checkbox or the address
                            ' differs from the snapshot taken in Load. Example: originally allowed
                            ' as a@x and now allowed as b@x, only the third branch runs,
                            ' registering b@x and then deregistering a@x.
                            If Not cbAllowCloudAccess.Checked = _OriginalUserAllowedCloudAccess Or Not txtCloudEmailAddress.Text = _OriginalCloudAccessEmailAddress Then

                                .AllowPelviriaCloudAccess = cbAllowCloudAccess.Checked
                                .PelviriaCloudEmailAddress = txtCloudEmailAddress.Text

                                ' The cloud discovery status of this user has changed if we've got to here, so make sure that we update the Pelviria Cloud discovery database...
                                Try

                                    ' If user is registered and they are newly allowed access, then make sure that their information is added to the cloud discovery database...
                                    If cbAllowCloudAccess.Checked And Not _OriginalUserAllowedCloudAccess Then RegisterUser(.PelviriaCloudEmailAddress, gCurrentConnection.GUID)
                                    ' If user is registered and they are newly restricted from access, then make sure that their information is removed from the cloud discovery database...
                                    If Not cbAllowCloudAccess.Checked And _OriginalUserAllowedCloudAccess Then DeregisterUser(_OriginalCloudAccessEmailAddress, gCurrentConnection.GUID)

                                    ' If the users email address has changed, then register the new address and remove the previous one...
                                    If cbAllowCloudAccess.Checked And _OriginalUserAllowedCloudAccess And Not _OriginalCloudAccessEmailAddress = txtCloudEmailAddress.Text Then
                                        RegisterUser(.PelviriaCloudEmailAddress, gCurrentConnection.GUID)
                                        DeregisterUser(_OriginalCloudAccessEmailAddress, gCurrentConnection.GUID)
                                    End If

                                Catch ex As Exception

                                    ' Exiting here skips Users.Update and UpdateUsersPermissions,
                                    ' so the user record and permissions are not saved when the
                                    ' discovery server cannot be reached.
                                    MessageBox.Show(Me, "Could not update the users Pelviria Website account information with the Pelviria discovery server." & vbCrLf & vbCrLf & "Please check your internet connectivity and try again.", "Discovery Server Update Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                                    ' Abort!
                                    Exit Sub

                                End Try

                            End If

                        End With

                        ' Update user...
                        IXTETOR.Users.Update(_User, db)

                        ' Apply permissions...
                        UpdateUsersPermissions()

                        ' The message is shown only after both the user update and the permission
                        ' changes have finished without an exception.
                        MessageBox.Show("The selected user must log off and back onto Pelviria for any changes to take effect.", "User Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Catch ex As Exception

                        ' Any failure in the update path keeps the dialog open so the user can
                        ' retry.
                        MessageBox.Show("Could not update user information" & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub

                    End Try

                Else

                    ' Duplicate check for a new user uses the same trimmed name that is later
                    ' passed to Users.Add.
                    If UsernameAlreadyExists(txtUsername.Text.TrimStart.TrimEnd()) Then
                        MessageBox.Show("The username you have selected already exists, please select a different username.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    Try
                        If cbAllowCloudAccess.Checked Then
                            ' Registration runs before Users.Add, so a discovery failure stops the
                            ' user from being created at all.
                            RegisterUser(txtCloudEmailAddress.Text, gCurrentConnection.GUID)
                        End If

                    Catch ex As Exception

                        MessageBox.Show(Me, "Could not update the users Pelviria Website account information with the Pelviria discovery server." & vbCrLf & vbCrLf & "Please check your internet connectivity and try again.", "Discovery Server Update Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        ' Abort!
                        Exit Sub

                    End Try

                    ' Create User...
                    UserId = Global.IXTETOR.Users.Add(txtUsername.Text.TrimStart.TrimEnd, txtPassword.Text, txtEmail.Text, cbReceiveAllEmail.Checked, cbAllowCloudAccess.Checked, txtCloudEmailAddress.Text)
                    ' An empty baseline makes UpdateUsersPermissions treat every checked item as a
                    ' new grant and revoke nothing.
                    UsersPermissions = New List(Of Integer)
                    UpdateUsersPermissions()

                    ' Log the user creation...
                    Global.IXTETOR.History.SecurityEvent(gCurrentUser.PelviriaUserId, "User (" & txtUsername.Text.TrimStart.TrimEnd & ") Added", Global.IXTETOR.History.HistoryEventType.htSecurity, Nothing)

                    ' Populate the users default column permissions...
                    DefaultColumnPermissions(UserId, True)

                End If

                ' Finally close dialogue...
                Me.Close()

            End With

        Catch ex As Exception

            ' Catches anything not handled above, including validation or lookup errors; the
            ' Finally block still restores the cursor.
            MsgBox(ex.Message)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the list view from PermissionsList. Each item's checked state comes from
    ''' UsersPermissions rather than from the boxes currently on screen, so ticks not yet saved are
    ''' lost when the list is rebuilt.
    ''' </summary>
    Private Sub PopulateListView()

        lvPermissions.Items.Clear()

        ' Permissions whose mnemonic contains "COLUMN" are left out unless the show-column
        ' checkbox is ticked.
        For Each Permission As Global.IXTETOR.Users.Permissions.PermissionWithCategoryName In PermissionsList
            ' Does the user wish to see the column permissions?...
            If cbShowColumnPermissions.Checked = False Then
                ' If user wishes to hide column permissions then skip column permissions...
                If Permission.Mnemonic.Contains("COLUMN") Then Continue For
            End If

            ' Get category group if it already exists...
            Dim LvGroup As ListViewGroup = lvPermissions.Groups(Permission.CategoryDescription)

            ' If category group does not exist then create it...
            If LvGroup Is Nothing Then LvGroup = lvPermissions.Groups.Add(Permission.CategoryDescription, Permission.CategoryDescription)

            Dim lvItem As New ListViewItem
            With lvItem
                .Text = Permission.Description
                .Text = .Text.Replace("VAT", TaxName)
                ' The permission id is kept in Tag, where UpdateUsersPermissions and the ItemCheck
                ' handler read it back.
                .Tag = Permission.PermissionId
                .Group = LvGroup
                If UsersPermissions IsNot Nothing Then
                    .Checked = UsersPermissions.Contains(Permission.PermissionId)
                End If
            End With
            lvPermissions.Items.Add(lvItem)

        Next

        'Adjust column width so that scroll bar not visible... (needed for when column permission checkboxes are displayed)
        lvPermissions.HeaderStyle = ColumnHeaderStyle.None
        ' Hiding the header and trimming 24 pixels from the width leaves room for the vertical
        ' scroll bar, so no horizontal scroll bar appears.
        lvPermissions.Columns(0).Width = lvPermissions.Width - 24

    End Sub
    ''' <summary>
    ''' Only items currently in the list view are compared, so hidden column permissions are never
    ''' granted or revoked here. Example: baseline {3,5} with items 5 and 7 checked revokes 3 and
    ''' grants 7; item 5 is left as it is.
    ''' </summary>
    Private Sub UpdateUsersPermissions()

        ' Go through the listview and check for changes...
        For Each lvItem As ListViewItem In lvPermissions.Items

            ' Tag holds a boxed Integer set in PopulateListView and is converted back implicitly.
            Dim _PermissionId As Integer = lvItem.Tag

            ' Has the permission been revoked?
            If UsersPermissions.Contains(_PermissionId) And lvItem.Checked = False Then
                ' Yes since the permission is no longer checked...
                ' Revoke...
                Revoke(_UserId, _PermissionId)
                ' Log the revoke...
                Global.IXTETOR.History.SecurityEvent(gCurrentUser.PelviriaUserId, "Permission Revoked (" & lvItem.Text & ")", Global.IXTETOR.History.HistoryEventType.htSecurity, _PermissionId)
            End If

            ' Has the permission been granted
            If lvItem.Checked = True And Not UsersPermissions.Contains(_PermissionId) Then
                ' Yes since permission is now checked...
                ' Grant...
                Grant(_UserId, _PermissionId)
                ' Log the grant...
                Global.IXTETOR.History.SecurityEvent(gCurrentUser.PelviriaUserId, "Permission Granted (" & lvItem.Text & ")", Global.IXTETOR.History.HistoryEventType.htSecurity, _PermissionId)
            End If

        Next

    End Sub
    ''' <summary>
    ''' The reset dialog works on the same user id and is disposed as soon as it closes.
    ''' </summary>
    Private Sub btnResetPassword_Click(sender As Object, e As EventArgs) Handles btnResetPassword.Click

        Dim frmPwChange As New frmPasswordReset
        With frmPwChange
            .UserId = _UserId
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Each change raises ItemCheck, so after loading, the administrator's protected permissions
    ''' stay checked and a message is shown for each one.
    ''' </summary>
    Private Sub cbSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAll.CheckedChanged
        For Each lvItem As ListViewItem In lvPermissions.Items
            lvItem.Checked = cbSelectAll.Checked
        Next
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the state changes, so setting NewValue back to Checked cancels an
    ''' uncheck. Only the administrator's user management and server edit permissions are protected,
    ''' and only against being removed.
    ''' </summary>
    Private Sub lvPermissions_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lvPermissions.ItemCheck
        ' As the listview control is populated first enable check prevention for everything to fully populate...
        If Not _Initialised Then Exit Sub

        If Me.txtUsername.Text.ToLower = "administrator" Then

            If lvPermissions.Items(e.Index).Tag = PermissionId("ALLOW_USER_MANAGEMENT") Then
                If e.CurrentValue = CheckState.Checked Then
                    e.NewValue = CheckState.Checked
                    MessageBox.Show("You cannot remove the ability of the administrator to manage other users logins.", "Cannot Remove Permission", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            If lvPermissions.Items(e.Index).Tag = PermissionId("ALLOW_SECURITY_EDIT_SERVER") Then
                If e.CurrentValue = CheckState.Checked Then
                    e.NewValue = CheckState.Checked
                    MessageBox.Show("You cannot remove the ability of the administrator to edit this Pelviria Server.", "Cannot Remove Permission", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Rebuilding restores checks from UsersPermissions, so unsaved ticks are discarded whenever
    ''' this checkbox is clicked.
    ''' </summary>
    Private Sub cbShowColumnPermissions_Click(sender As Object, e As EventArgs) Handles cbShowColumnPermissions.Click

        ' Populate permissions, hiding column permissions if checkbox is not checked...

        PopulateListView()


    End Sub

    ''' <summary>
    ''' Changes are written to the database straight away rather than on OK. Every granted
    ''' permission is revoked, except the administrator's two protected ones, and the defaults are
    ''' then reapplied. The Exit Sub after answering No still runs Finally, so the cursor is
    ''' restored.
    ''' </summary>
    Private Sub btnResetColumns_Click(sender As Object, e As EventArgs) Handles btnResetColumns.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            If MessageBox.Show("Are you sure you want to reset the permissions for this user?", "Reset Permissions", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            ' Revoke all of the users permissions...
            For Each Permission As Global.IXTETOR.Users.Permissions.PermissionWithCategoryName In PermissionsList

                ' Never remove a administrators ability to manage users or access the pelviria configuration UI
                If Me.txtUsername.Text.ToLower = "administrator" Then
                    If Permission.PermissionId = PermissionId("ALLOW_USER_MANAGEMENT") Or
                    Permission.PermissionId = PermissionId("ALLOW_SECURITY_EDIT_SERVER") Then Continue For
                End If

                If IsGranted(_UserId, Permission.PermissionId) = True Then
                    Revoke(_UserId, Permission.PermissionId)
                End If

            Next

            ' Add permissions...
            DefaultColumnPermissions(_UserId, True)
            ' The baseline is reloaded after the reset so a later OK compares against what is now
            ' stored rather than against the state from Load.
            UsersPermissions.Clear()

            ' Get the new list...
            UsersPermissions = ListPermissionIds(_UserId)

            ' update the on-screen list...
            PopulateListView()


        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnResetDialogueHidement_Click(sender As Object, e As EventArgs) Handles btnResetDialogueHidement.Click
        ' With Yes/No buttons, "not No" means the clear runs only when the user answers Yes.
        If MessageBox.Show("Are you sure you want to reset this users hidden message box choices?" & vbCrLf & vbCrLf & "This will allow any message boxes that the user chose 'Don't ask me this again' for to be displayed again.", "Reset User Message Box Choices", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
            IXTETOR.Users.Dialogues.UnhideAllDialogues(_UserId)
            MessageBox.Show("The users hidden message box choices have been cleared.")
        End If
    End Sub

    ''' <summary>
    ''' The cloud email field and label are enabled only while cloud access is ticked. This also
    ''' fires when Load sets the checkbox, so the initial state matches.
    ''' </summary>
    Private Sub cbAllowCloudAccess_CheckedChanged(sender As Object, e As EventArgs) Handles cbAllowCloudAccess.CheckedChanged

        Me.lblCloudEmailAddress.Enabled = cbAllowCloudAccess.Checked
        Me.txtCloudEmailAddress.Enabled = cbAllowCloudAccess.Checked

    End Sub

End Class
