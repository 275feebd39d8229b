''' <summary>
''' Checks the credentials of any user, not the one logged in. Set Permission and
''' DescriptionOfAction before showing. OK is returned only for a user who holds Permission.
''' </summary>
Public Class frmGetAuthorisedUser

    ' -- Ignore whatever user is currently logged in using forced cred capture.
    ' -- In this case we are looking for a user with specific permissions to do something such as authorise a refund or approve a password change.
    '--- Forced Credential ----
    Public Property Permission As String

    Public Property DescriptionOfAction As String

    ''' <summary>
    ''' Both values are required, and Load throws if either is Nothing or empty.
    ''' </summary>
    Private Sub frmGetAuthorisedUser_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If String.IsNullOrEmpty(Me.Permission) Then
            Throw New Exception("Permission value must be specified.")
        End If
        If String.IsNullOrEmpty(Me.DescriptionOfAction) Then
            Throw New Exception("You must supply a DescriptionOfAction to describe what the user is trying to do.")
        End If
        Me.lblTitle.Text = "In order to " + Me.DescriptionOfAction + " you will need to provide the credentials of a user that has permission to do so."
    End Sub

    ''' <summary>
    ''' This is done in Shown rather than Load because focus cannot be set before the form is
    ''' visible.
    ''' </summary>
    Private Sub frmGetAuthorisedUser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtUsername.Focus()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim UserID As Integer
        ' Only the hash of the password is passed. A UserID of 0 counts as a failed login, and the
        ' form stays open for another try.
        UserID = IXTETOR.Users.Authenticate(Me.txtUsername.Text, IXTETOR.Users.MakeHash(Me.txtPassword.Text), Nothing)
        ' -- Input username or password wrong:
        If UserID = 0 Then
            MessageBox.Show("Invalid username / password", "Invalid Username or Password", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' -- Log result:
            IXTETOR.History.SecurityEvent(1, "POS credential check failed for username " & txtUsername.Text, Global.IXTETOR.History.HistoryEventType.htWarning, Nothing, Nothing)
            Exit Sub
        End If
        ' btnOK has no DialogResult of its own, so only this line closes the dialog with OK.
        If IXTETOR.Users.Permissions.IsGrantedUnCached(UserID, Me.Permission, Nothing) Then
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If
        MessageBox.Show("The specified user does not have permission to " + Me.DescriptionOfAction + ".", "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub txtPassword_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPassword.KeyPress
        If e.KeyChar = ChrW(13) Then
            ' Enter in the password box submits. e is Nothing here, which btnOK_Click never reads.
            btnOK_Click(Me, Nothing)
        End If
    End Sub


End Class
