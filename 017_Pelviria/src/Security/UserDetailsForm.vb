Namespace Security
Public Class UserDetailsForm


    ''' <summary>
    ''' Holds the region's tax label from the finance config. PopulateListView uses it to replace
    ''' the literal "VAT" in permission descriptions.
    ''' </summary>
    Private _taxName As String = String.Empty
    ''' <summary>
    ''' Stays False until frmUserDetails_Load has finished. This keeps the administrator guards in
    ''' lvPermissions_ItemCheck from running while the list is first filled.
    ''' </summary>
    Private _initialised As Boolean = False

    ''' <summary>
    ''' The full permission catalogue, read once at load. Both PopulateListView and the
    ''' reset-columns handler iterate over it.
    ''' </summary>
    Private _permissionsList As List(Of IXTETOR.Users.Permissions.PermissionWithCategoryName) = Nothing
    ''' <summary>
    ''' Permission ids the user held when they were last read from the database.
    ''' UpdateUsersPermissions diffs the checkboxes against this set, so it must not be Nothing when
    ''' that method runs.
    ''' </summary>
    Private _usersPermissions As List(Of Integer) = Nothing

    ''' <summary>
    ''' The cloud-access flag as loaded. btnOk_Click compares it with the checkbox to decide whether
    ''' to register or deregister with the discovery server.
    ''' </summary>
    Dim _originalUserAllowedCloudAccess As Boolean = False
    ''' <summary>
    ''' The cloud email as loaded. It is used to deregister the old address and to skip the
    ''' duplicate check when the address is unchanged.
    ''' </summary>
    Dim _originalCloudAccessEmailAddress As String = String.Empty
    ''' <summary>
    ''' The username as loaded. It lets an edited user keep their own name without tripping the
    ''' "already exists" check.
    ''' </summary>
    Private _originalUsername As String = String.Empty

    Public Sub New()

        InitializeComponent()
        ' Puts the form at the primary working area's origin. StartPosition is Manual so this
        ' position holds until the Shown handler recentres the form over its owner's screen.
        Me.Location = Screen.PrimaryScreen().WorkingArea.Location
        Me.StartPosition = FormStartPosition.Manual
    End Sub

    Private Sub UserDetailsForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.Owner IsNot Nothing Then
            Dim ownerScreen = Screen.FromControl(Me.Owner)
            ' Centres the form on the owner's monitor. For example, bounds with Left 0 and Width
            ' 1920 and a form 450 wide give 0 + 960 - 225 = 735 for Left. Height is handled the
            ' same way.
            Me.Location = New Point(CInt(ownerScreen.Bounds.Left + ((ownerScreen.Bounds.Width / 2) - (Me.Width) / 2)), CInt(ownerScreen.Bounds.Top + ((ownerScreen.Bounds.Height / 2) - (Me.Height / 2))))
        End If
    End Sub

    ''' <summary>
    ''' Chooses between creating a user and editing the user in UserId. Load and OK both branch on
    ''' it, and its default value is New.
    ''' </summary>
    Enum FormCreateReasons
        [New]
        Edit
    End Enum

    ''' <summary>
    ''' Must be set before the form loads in Edit mode. It stays 0 for an unsaved new user until
    ''' btnOk_Click assigns the id returned by Users.Add.
    ''' </summary>
    Public Property UserId() As Integer
    Public Property FormCreateReason() As FormCreateReasons

    Private Sub frmUserDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim user As IXTETOR.db.User

        ' Read before PopulateListView is called, because the list text depends on it.
        _taxName = IXTETOR.Config.Finance.RegionCurrencyTaxName

        _permissionsList = IXTETOR.Users.Permissions.ListPermissionsWithCategoryName(Nothing)

        If Me.FormCreateReason = FormCreateReasons.Edit Then
            Me.Text = "Edit User"

            ' Applies the default column permissions for an existing user before their permission
            ' ids are read below, so the list shows the result. The False flag differs from the
            ' True used after a user is created or reset.
            IXTETOR.Users.Permissions.DefaultColumnPermissions(Me.UserId, False, Nothing)

            ' The stored password can't be edited here in Edit mode. Changing it goes through
            ' btnResetPassword_Click and the reset dialog.
            txtPassword.Enabled = False
            lblPassword.Enabled = False

            Try
                user = IXTETOR.Users.User(Me.UserId, Nothing)
                txtUsername.Text = user.UserName
                _originalUsername = user.UserName
                txtEmail.Text = user.Email
                ' A nullable flag with no value is shown as unchecked. The cloud-access flag below
                ' follows the same rule.
                cbReceiveAllEmail.Checked = If(user.ReceiveAllInternalNotes.HasValue, user.ReceiveAllInternalNotes.Value, False)
                txtPassword.Text = user.Password

                cbAllowCloudAccess.Checked = If(user.AllowPelviriaCloudAccess.HasValue, user.AllowPelviriaCloudAccess.Value, False)
                txtCloudEmailAddress.Text = If(user.PelviriaCloudEmailAddress IsNot Nothing, user.PelviriaCloudEmailAddress, String.Empty)

                ' The originals are captured with the same fallbacks as the controls. That way an
                ' untouched form compares equal in btnOk_Click and no discovery-server call is
                ' made.
                _originalUserAllowedCloudAccess = If(user.AllowPelviriaCloudAccess.HasValue, user.AllowPelviriaCloudAccess.Value, False)
                _originalCloudAccessEmailAddress = If(user.PelviriaCloudEmailAddress IsNot Nothing, user.PelviriaCloudEmailAddress, String.Empty)

                ' The administrator account can't be renamed. The comparison ignores case, so
                ' "Administrator" and "ADMINISTRATOR" both match.
                If txtUsername.Text.ToLower = "administrator" Then
                    txtUsername.Enabled = False
                End If

            Catch ex As Exception
                MessageBox.Show("Could not get user information" & ControlChars.CrLf & ControlChars.CrLf & ex.Message,
                           "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Try
                ' Permissions load in their own Try, so a failure here still leaves the user
                ' details shown. The list is only filled when the ids were read.
                _usersPermissions = IXTETOR.Users.Permissions.ListPermissionIds(Me.UserId, Nothing)

                PopulateListView()

            Catch ex As Exception
                MessageBox.Show("Could not get user permissions" & ControlChars.CrLf & ControlChars.CrLf & ex.Message,
                                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Me.Text = "Add New User"

            btnResetPassword.Visible = False
            btnResetDialogueHidement.Visible = False

            ' There is no saved user yet, so the misc tab's actions can't apply. Disposing the tab
            ' page removes it from the tab control.
            tpMisc.Dispose()

            ' _usersPermissions is still Nothing here, so every item starts unchecked.
            PopulateListView()
        End If

        Me.txtUsername.Focus()

        If Globals.gIsDemoMode AndAlso txtUsername.Text.ToLower = "administrator" Then ToolTip1.SetToolTip(btnResetPassword,
                                                                                                   "Administrator password cannot be changed in Demo mode.")

        ' From this point on, ItemCheck enforces the administrator permission guards.
        _initialised = True

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim newUserId As Integer

        Try
            Cursor = Cursors.WaitCursor

            ' The general email is validated only when one was typed or the user asked for copies
            ' of all notes. If either is true, an empty box fails the format check.
            If txtEmail.Text <> String.Empty _
                Or cbReceiveAllEmail.Checked Then
                ' If the email address has been entered or user wants a copy of all notes 
                ' then check that it is a valid format
                If Not IXTETOR.Helpers.IsEmailAddress(txtEmail.Text) Then
                    ' Show an error
                    ErrorProvider1.SetIconAlignment(txtEmail, ErrorIconAlignment.MiddleRight)
                    ErrorProvider1.SetError(txtEmail, "Please enter a valid email address!")
                    txtEmail.Focus()
                    tcMain.SelectTab(tpPelviriaLogin)
                    Exit Sub
                End If
            End If

            ' Check the user has entered a username
            If txtUsername.Text.Trim() = String.Empty _
                Or txtUsername.Text.Trim() = "" Then
                MessageBox.Show("Username cannot be blank.", "Username Blank", MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                ErrorProvider1.SetIconAlignment(txtUsername, ErrorIconAlignment.MiddleRight)
                ErrorProvider1.SetError(txtUsername, "Username cannot be blank.")
                tcMain.SelectTab(tpPelviriaLogin)
                Exit Sub
            End If

            ' Check that the username doesnt already exist
            If IXTETOR.Users.UsernameAlreadyExists(txtUsername.Text.TrimStart(New Char() {}).TrimEnd(New Char() {}), Nothing) = True And
                txtUsername.Text <> _originalUsername Then
                MessageBox.Show(
                    "The username you have selected already exists, please select a different username.",
                    "Username Exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrorProvider1.SetIconAlignment(txtUsername, ErrorIconAlignment.MiddleRight)
                ErrorProvider1.SetError(txtUsername, "Username already exists.")
                tcMain.SelectTab(tpPelviriaLogin)
                Exit Sub
            End If

            ' With cloud access on, the cloud email must be present and well formed. With it off,
            ' the address is not required, but any address left in the box still gets the
            ' uniqueness check below.
            If cbAllowCloudAccess.Checked Then
                ' Check the email address has been entered

                If String.IsNullOrEmpty(txtCloudEmailAddress.Text) Then
                    MessageBox.Show("Users Pelviria Website Account email address cannot be blank if remote access is required.",
                                    "Email Address Blank", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ErrorProvider1.SetIconAlignment(txtCloudEmailAddress, ErrorIconAlignment.MiddleRight)
                    ErrorProvider1.SetError(txtCloudEmailAddress, "Pelviria Website Account email address cannot be blank.")
                    tcMain.SelectTab(tpPelviriaWebsiteAccount)
                    Exit Sub
                ElseIf Not IXTETOR.Helpers.IsEmailAddress(txtCloudEmailAddress.Text) Then
                    ' Show an error
                    ErrorProvider1.SetIconAlignment(txtCloudEmailAddress, ErrorIconAlignment.MiddleRight)
                    ErrorProvider1.SetError(txtCloudEmailAddress, "Please enter a valid email address!")
                    txtCloudEmailAddress.Focus()
                    tcMain.SelectTab(tpPelviriaWebsiteAccount)
                    Exit Sub
                End If
            End If

            If Not String.IsNullOrEmpty(txtCloudEmailAddress.Text) Then
                ' A cloud address already used by another user is rejected. Keeping one's own
                ' unchanged address is allowed because it equals _originalCloudAccessEmailAddress.
                If IXTETOR.Users.WebsiteUsernameAlreadyExists(txtCloudEmailAddress.Text.TrimStart(New Char() {}).TrimEnd(New Char() {}), Nothing) = True And
                   txtCloudEmailAddress.Text <> _originalCloudAccessEmailAddress Then

                    MessageBox.Show(
                        "The Pelviria Website Account email address you have entered has been used on another user, please enter a different email address." & ControlChars.NewLine & ControlChars.NewLine &
                        "Alternatively remove the email address from the other user account in Pelviria Pro and try again.",
                        "Email Address Already In Use",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ErrorProvider1.SetIconAlignment(txtCloudEmailAddress, ErrorIconAlignment.MiddleRight)
                    ErrorProvider1.SetError(txtCloudEmailAddress, "Email address already in use.")
                    tcMain.SelectTab(tpPelviriaWebsiteAccount)
                    Exit Sub
                End If
            End If

            ' Every validation above exits without closing the form. The Finally block still
            ' restores the cursor on those early exits.
            If Me.FormCreateReason = FormCreateReasons.Edit Then
                Try
                    ' The user is fetched with this tracking context, and the same context is
                    ' handed to Users.Update below.
                    Dim context = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)

                    Dim user As IXTETOR.db.User = IXTETOR.Users.User(Me.UserId, context)

                    user.Email = txtEmail.Text
                    user.UserName = txtUsername.Text.TrimStart(New Char() {}).TrimEnd(New Char() {})
                    user.ReceiveAllInternalNotes = cbReceiveAllEmail.Checked

                    ' Cloud fields are written and the discovery server is contacted only when the
                    ' flag or the address changed. Otherwise the stored values are left as loaded.
                    If cbAllowCloudAccess.Checked <> _originalUserAllowedCloudAccess Or txtCloudEmailAddress.Text <> _originalCloudAccessEmailAddress Then
                        user.AllowPelviriaCloudAccess = cbAllowCloudAccess.Checked
                        user.PelviriaCloudEmailAddress = txtCloudEmailAddress.Text

                        Try

                            ' At most one of the three blocks below matches. Off to on registers
                            ' the new address. On to off deregisters the original address. On to
                            ' on with a new address, for example a@x changed to b@x, deregisters
                            ' a@x and then registers b@x.
                            If (cbAllowCloudAccess.Checked And Not _originalUserAllowedCloudAccess) Then
                                CloudDiscoveryServerProxy.RegisterUser(user.PelviriaCloudEmailAddress,
                                                                       Globals.gCurrentConnection.Guid)
                            End If

                            If (Not cbAllowCloudAccess.Checked And _originalUserAllowedCloudAccess) Then
                                CloudDiscoveryServerProxy.DeregisterUser(_originalCloudAccessEmailAddress,
                                                                         Globals.gCurrentConnection.Guid)
                            End If

                            If (cbAllowCloudAccess.Checked And _originalUserAllowedCloudAccess And _originalCloudAccessEmailAddress <> txtCloudEmailAddress.Text) Then
                                CloudDiscoveryServerProxy.DeregisterUser(_originalCloudAccessEmailAddress,
                                                                         Globals.gCurrentConnection.Guid)
                                CloudDiscoveryServerProxy.RegisterUser(user.PelviriaCloudEmailAddress,
                                                                       Globals.gCurrentConnection.Guid)
                            End If
                        Catch ex As Exception
                            MessageBox.Show(Me,
                                            "Could not update the users Pelviria Website account information with the Pelviria discovery server." & ControlChars.NewLine &
                                            ControlChars.NewLine & "Please check your internet connectivity and try again.",
                                            "Discovery Server Update Error",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Error)
                            ' If the discovery server call fails, the method leaves before
                            ' Users.Update. The database and permissions then stay as they were
                            ' and the form stays open.
                            Exit Sub
                        End Try
                    End If

                    IXTETOR.Users.Update(user, context)

                    ' Permissions are diffed against the set read at load and are only written
                    ' after the user row is updated.
                    UpdateUsersPermissions()

                    MessageBox.Show("The selected user must log off and back onto Pelviria for any changes to take effect.",
                                    "User Settings", MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)

                Catch ex As Exception
                    MessageBox.Show("Could not update user information" & ControlChars.CrLf & ControlChars.CrLf & ex.Message,
                                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub

                End Try
            Else
                ' The name is checked again immediately before the insert. A clash here shows an
                ' error and the form stays open.
                If IXTETOR.Users.UsernameAlreadyExists(txtUsername.Text.TrimStart(New Char() {}).TrimEnd(New Char() {}), Nothing) = False Then

                    Try
                        If cbAllowCloudAccess.Checked Then
                            ' Registration with the discovery server happens before the database
                            ' insert. If it fails, no user row is created.
                            CloudDiscoveryServerProxy.RegisterUser(txtCloudEmailAddress.Text, Globals.gCurrentConnection.Guid)
                        End If

                    Catch ex As Exception
                        MessageBox.Show(Me,
                                        "Could not update the users Pelviria Website account information with the Pelviria discovery server." &
                                        ControlChars.NewLine &
                                        ControlChars.NewLine & "Please check your internet connectivity and try again.",
                                        "Discovery Server Update Error",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error)
                        Exit Sub

                    End Try

                    ' Add the new user to the database 
                    newUserId = IXTETOR.Users.Add(txtUsername.Text.TrimStart(New Char() {}).TrimEnd(New Char() {}),
                                              txtPassword.Text,
                                              txtEmail.Text, cbReceiveAllEmail.Checked, cbAllowCloudAccess.Checked, txtCloudEmailAddress.Text, Nothing)

                    ' The new id and an empty baseline must be in place before
                    ' UpdateUsersPermissions runs. With an empty baseline, every checked item
                    ' becomes a Grant and nothing is revoked.
                    Me.UserId = newUserId
                    _usersPermissions = New List(Of Integer)
                    UpdateUsersPermissions()

                    ' Add a history event for creating the user
                    IXTETOR.History.SecurityEvent(Globals.gCurrentUser.PelviriaUserId,
                                              "User (" & txtUsername.Text.TrimStart(New Char() {}).TrimEnd(New Char() {}) &
                                              ") Added",
                                              Global.IXTETOR.History.HistoryEventType.htSecurity, Nothing, Nothing)

                    ' Add default permissions for this user
                    IXTETOR.Users.Permissions.DefaultColumnPermissions(Me.UserId, True, Nothing)
                Else
                    MessageBox.Show("The username you have selected already exists, please select a different username.",
                                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            Me.Close()

        Catch ex As Exception
            ' Any error not caught by an inner handler is shown, and the form stays open.
            MsgBox(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Populates the list view in the users permisssions tab with the permissions list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateListView()

        ' Rebuilds the whole list from _permissionsList. Each check state comes from
        ' _usersPermissions, not from the items that were shown before the rebuild.
        lvPermissions.Items.Clear()

        For Each Permission In _permissionsList

            ' Permissions whose mnemonic contains "COLUMN" are listed only when the column
            ' checkbox is ticked. All others are always listed.
            If cbShowColumnPermissions.Checked = True _
                OrElse Permission.Mnemonic.Contains("COLUMN") = False Then

                Dim lvg As ListViewGroup

                ' Groups are keyed by category description. The first permission in a new category
                ' creates its group, and later ones reuse it.
                lvg = lvPermissions.Groups(Permission.CategoryDescription)

                If lvg Is Nothing Then
                    lvg = lvPermissions.Groups.Add(Permission.CategoryDescription, Permission.CategoryDescription)
                End If

                Dim lvi As New ListViewItem

                lvi.Text = Permission.Description

                ' For example, "Edit VAT rates" with a tax name of "GST" is shown as "Edit GST
                ' rates".
                lvi.Text = lvi.Text.Replace("VAT", _taxName)

                ' The permission id is kept in Tag. UpdateUsersPermissions and the ItemCheck guard
                ' read it back from there.
                lvi.Tag = Permission.PermissionId
                lvi.Group = lvg

                If _usersPermissions IsNot Nothing Then
                    lvi.Checked = _usersPermissions.Contains(Permission.PermissionId)
                End If

                lvPermissions.Items.Add(lvi)
            End If
        Next

        lvPermissions.HeaderStyle = ColumnHeaderStyle.None
        ' The header is hidden and the single column is sized to the list width less 24 pixels.
        lvPermissions.Columns(0).Width = lvPermissions.Width - 24

    End Sub

    ''' <summary>
    ''' Updates the permissions for the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateUsersPermissions()

        ' Only items currently in the list are compared, so hidden column permissions are neither
        ' granted nor revoked here. For example, a stored set {3, 7} with items 7 and 9 checked
        ' revokes 3 and grants 9. Each change is logged as a security history event.
        For Each item As ListViewItem In lvPermissions.Items

            Dim permissionId As Integer = CInt(item.Tag)

            If _usersPermissions.Contains(permissionId) = True And _
                item.Checked = False Then
                ' The permission has been revoked
                IXTETOR.Users.Permissions.Revoke(Me.UserId, permissionId, Nothing)

                ' Add a history event for reovking the permission
                IXTETOR.History.SecurityEvent(Globals.gCurrentUser.PelviriaUserId,
                                          "Permission Revoked (" & item.Text & ")",
                                          Global.IXTETOR.History.HistoryEventType.htSecurity, permissionId, Nothing)
            End If


            If item.Checked = True And _
            _usersPermissions.Contains(permissionId) = False Then
                ' We just need to grant the permission on for this user
                IXTETOR.Users.Permissions.Grant(Me.UserId, permissionId, Nothing)

                ' Add a history event for granting the permission
                IXTETOR.History.SecurityEvent(Globals.gCurrentUser.PelviriaUserId, "Permission Granted (" & item.Text & ")",
                                          Global.IXTETOR.History.HistoryEventType.htSecurity, permissionId, Nothing)

            End If

        Next

    End Sub

    Private Sub btnResetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnResetPassword.Click

        ' The reset dialog is shown modally for this user and disposed once it closes.
        Dim frmPasswordReslet As New frmPasswordReset
        frmPasswordReslet.Owner = Me

        frmPasswordReslet.UserId = Me.UserId

        frmPasswordReslet.ShowDialog()
        frmPasswordReslet.Dispose()
    End Sub

    Private Sub cbSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cbSelectAll.CheckedChanged

        ' Setting Checked raises ItemCheck, so the administrator guards also keep their protected
        ' permissions ticked when select-all is cleared.
        For Each lvi As ListViewItem In lvPermissions.Items
            lvi.Checked = cbSelectAll.Checked
        Next

    End Sub

    Private Sub lvPermissions_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) _
        Handles lvPermissions.ItemCheck

        ' Unticking ALLOW_USER_MANAGEMENT or ALLOW_SECURITY_EDIT_SERVER for a user named
        ' administrator (any case) is reversed. The new value is forced back to Checked and a
        ' message explains why.
        If _initialised = True Then

            ' The permission ids are looked up by mnemonic each time an item's check state
            ' changes.
            If txtUsername.Text.ToLower = "administrator" AndAlso _
            lvPermissions.Items(e.Index).Tag = IXTETOR.Users.Permissions.PermissionId("ALLOW_USER_MANAGEMENT", Nothing) AndAlso _
            e.CurrentValue = CheckState.Checked Then

                e.NewValue = CheckState.Checked

                MessageBox.Show(
                    "You cannot remove the ability of the administrator to manage other users logins.",
                    "Cannot Remove Permission", MessageBoxButtons.OK,
                    MessageBoxIcon.Information)

            ElseIf txtUsername.Text.ToLower = "administrator" AndAlso _
            lvPermissions.Items(e.Index).Tag = IXTETOR.Users.Permissions.PermissionId("ALLOW_SECURITY_EDIT_SERVER", Nothing) AndAlso _
            e.CurrentValue = CheckState.Checked Then

                e.NewValue = CheckState.Checked

                MessageBox.Show(
                    "You cannot remove the ability of the administrator to edit this Pelviria Server.",
                    "Cannot Remove Permission", MessageBoxButtons.OK,
                    MessageBoxIcon.Information)

            End If

        End If

    End Sub

    Private Sub cbShowColumnPermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cbShowColumnPermissions.Click
        ' Rebuilds the list with or without column permissions. Check states are taken from
        ' _usersPermissions.
        PopulateListView()
    End Sub


    Private Sub btnResetColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnResetColumns.Click

        Try
            Cursor = Cursors.WaitCursor

            ' UserId 0 means the user has not been saved, so there are no stored permissions to
            ' reset.
            If Me.UserId = 0 Then
                ' This user hasn't been saved yet, lets prompt them to do that first
                MessageBox.Show(
                    "You will need to save this user before you can reset their permissions." & ControlChars.NewLine &
                    ControlChars.NewLine &
                    "Click OK to close this message, and then click OK to save the new user." & ControlChars.NewLine &
                    ControlChars.NewLine &
                    "You can then edit the user and reset their permissions.", "Reset Permissions", MessageBoxButtons.OK,
                    MessageBoxIcon.Information)

            Else
                If MessageBox.Show("Are you sure you want to reset the permissions for this user?", "Reset Permissions",
                                   MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If


                ' Every granted permission is revoked, except that the administrator keeps the two
                ' permissions the ItemCheck guard also protects.
                For Each Permission In _permissionsList

                    If txtUsername.Text.ToLower <> "administrator" _
                        OrElse Not (Permission.PermissionId = IXTETOR.Users.Permissions.PermissionId("ALLOW_USER_MANAGEMENT", Nothing) _
                             Or Permission.PermissionId =
                             IXTETOR.Users.Permissions.PermissionId("ALLOW_SECURITY_EDIT_SERVER", Nothing)) Then

                        If IXTETOR.Users.Permissions.IsGranted(Me.UserId, Permission.PermissionId) Then
                            IXTETOR.Users.Permissions.Revoke(Me.UserId, Permission.PermissionId, Nothing)
                        End If
                    End If

                Next

                ' We have revoked all permissions, lets add the default ones back in
                IXTETOR.Users.Permissions.DefaultColumnPermissions(Me.UserId, True, Nothing)

                _usersPermissions.Clear()
                ' The baseline is reloaded from the database, so the rebuilt list and any later OK
                ' diff start from the reset state.
                _usersPermissions = IXTETOR.Users.Permissions.ListPermissionIds(Me.UserId, Nothing)

                PopulateListView()
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try


    End Sub

    Private Sub btnResetDialogueHidement_Click(sender As Object, e As EventArgs) Handles _
        btnResetDialogueHidement.Click

        If MessageBox.Show(
            "Are you sure you want to reset this users hidden message box choices?" & ControlChars.NewLine &
            ControlChars.NewLine &
            "This will allow any message boxes that the user chose 'Don't ask me this again' for to be displayed again.",
            "Reset User Message Box Choices",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        ' Clears every "don't ask again" choice stored for UserId.
        IXTETOR.Users.Dialogues.UnhideAllDialogues(Me.UserId, Nothing)

        MessageBox.Show("The users hidden message box choices have been cleared.")

    End Sub


    Private Sub cbAllowCloudAccess_CheckedChanged(sender As Object, e As EventArgs) Handles _
        cbAllowCloudAccess.CheckedChanged

        ' The cloud email fields are editable only while cloud access is ticked. When Load sets
        ' the checkbox this also fires, so the fields follow the loaded value.
        lblCloudEmailAddress.Enabled = cbAllowCloudAccess.Checked
        txtCloudEmailAddress.Enabled = cbAllowCloudAccess.Checked

    End Sub

    Private Sub UserDetailsForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub UserDetailsForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged

        ' The maximum size is 450 by 1150 logical units converted for the current DPI. At 144 DPI
        ' that becomes 675 by 1725.
        Me.MaximumSize = New Size(LogicalToDeviceUnits(450), LogicalToDeviceUnits(1150))

        For Each header As ColumnHeader In lvPermissions.Columns
            ' Column widths are scaled by the new DPI over the old one. For example, going from 96
            ' to 144 turns a width of 200 into 300.
            header.Width = CInt(header.Width * e.DeviceDpiNew / e.DeviceDpiOld)
        Next

        ' The header label is rebuilt as a bold 9-unit font converted to device units for the new
        ' DPI.
        lblAccountHeader.Font = New Font(lblAccountHeader.Font.FontFamily, LogicalToDeviceUnits(9), FontStyle.Bold)

    End Sub
End Class
End Namespace
