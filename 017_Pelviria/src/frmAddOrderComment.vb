
''' <summary>
''' A dialog that adds a note to an order. On load it lists every user with an email address and
''' pre-checks the default recipients and the users already assigned to the order. On OK it checks
''' that a name and a note were entered, then appends the note, a dated signature and the checked
''' recipients' names to Comments. It also adds those recipients' emails to Recipients and closes
''' with DialogResult OK. The caller should set OrderNo and Comments before showing the form,
''' because Load reads _OrderNo and OK appends to the existing _Comments; it should set Owner for
''' centring.
''' </summary>
Public Class frmAddOrderComment


    Private _Comments As String
    Private _Username As String
    Private _OrderNo As Integer

    ''' <summary>
    ''' Only ever appended to, in btnOk_Click, so the caller reads it after the dialog returns OK.
    ''' </summary>
    Public Recipients As New ArrayList

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Make sure it loads on the PRIMARY SCREEN
        Me.Location = Screen.PrimaryScreen.WorkingArea.Location
        ' Manual start position makes the form honour Location; the Shown handler may then
        ' re-centre it on the owner's screen.
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual

    End Sub

    Private Sub frmAddOrderComment_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Try to center screen. Form owner will be set by the caller.
        If Me.Owner IsNot Nothing Then
            ' Using the screen that contains the owner keeps the dialog on the same monitor as the
            ' window that opened it.
            Dim myScreen As Screen = Screen.FromControl(Me.Owner)
            ' For example, a screen at Left 1920 and 1920 wide with a 700-wide form gives 1920
            ' + 960 - 350 = 2530.
            Me.Location = New Point(CInt(((myScreen.Bounds.Left + (myScreen.Bounds.Width / 2)) - (Me.Width / 2))),
                CInt(((myScreen.Bounds.Top + (myScreen.Bounds.Height / 2)) - (Me.Height / 2))))
        End If
    End Sub

    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(ByVal Value As String)
            _Comments = Value
        End Set
    End Property

    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal Value As String)
            _Username = Value
        End Set
    End Property

    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal Value As Integer)
            ' Each assignment appends another suffix to the title, so setting it twice shows the
            ' order number twice.
            _OrderNo = Value
            ' Display the order number in the title.
            Me.Text = Me.Text & " - Order No." & Value.ToString
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim li As ListViewItem

        ' An early Return leaves the dialog open with nothing changed, so the user can correct the
        ' entry.
        If txtYourName.Text = String.Empty Then
            MessageBox.Show("Please enter your name", "Name Required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        ElseIf txtComments.Text = String.Empty Then
            MessageBox.Show("Please enter some notes", "No Notes Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If


        ' Saved so that the next Load can prefill the name field.
        My.Settings.UsernameMRU = txtYourName.Text
        My.Settings.Save()
        _Username = txtYourName.Text
        ' The block is a blank line, the note, a blank line and the signature; for example "Old"
        ' becomes "Old", the note, then " - Comment by Ann on <long date> at <time>. ".
        _Comments = _Comments & vbCrLf
        _Comments = _Comments & txtComments.Text & vbCrLf & vbCrLf
        _Comments = _Comments & " - Comment by " & txtYourName.Text & " on " & Now.ToLongDateString & " at " & Now.ToShortTimeString & ". "

        ' Check if a user is to be emailed a copy.
        If ListView1.Items.Count > 0 Then

            ' Check there are recipients
            Dim Found As Boolean = False
            ' The first pass only finds whether any item is checked, so the "sent to" heading is
            ' written only when at least one name will follow.
            For Each li In ListView1.Items
                If li.Checked = True Then
                    Found = True
                    Exit For
                End If
            Next

            If Found Then
                _Comments = _Comments & "   Email copy has been sent to "
                For Each li In ListView1.Items
                    If li.Checked = True Then
                        ' Tag holds the UserId stored by
                        ' PopulateInternalCommentsUserAssignmentList, and the user is looked up
                        ' again to get the email.
                        Recipients.Add(IXTETOR.Users.User(CInt(li.Tag), Nothing).Email)
                        _Comments = _Comments & li.Text.ToLower & ", "
                    End If
                Next
            Else
                _Comments = _Comments & "   No email recipients were selected to receive a copy of this note."
            End If

            ' Remove last comma & space and place a stop on the end of the string
            If _Comments.EndsWith(", ") Then
                _Comments = _Comments.Remove(_Comments.Length - 2)
                _Comments = _Comments & "."
            End If

        End If


        _Comments = _Comments & vbCrLf
        ' The underline closes each comment block, which separates it from the next note appended
        ' later.
        _Comments = _Comments & "______________________________" & vbCrLf

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub frmAddOrderComment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fill the list of recipients who want a copy of the internal notes
        Me.PopulateInternalCommentsUserAssignmentList()

        ' The name comes from the value saved by the last successful OK.
        Me.txtYourName.Text = My.Settings.UsernameMRU
        Me.txtComments.Focus()

        ' Hide the column headers
        Me.ListView1.HeaderStyle = ColumnHeaderStyle.None
        ' This runs after the list is filled, so it overrides the AutoResize width set in
        ' PopulateInternalCommentsUserAssignmentList.
        Me.ListView1.Columns(0).Width = ListView1.Width - 24

    End Sub

    Private Sub PopulateInternalCommentsUserAssignmentList()
        Try
            ' List all the users to the listview
            Me.ListView1.Items.Clear()
            Dim intUserCount As Integer = 0
            ' Users with an empty email are skipped, so every item is someone who can be emailed,
            ' and each item's Tag is the UserId that later lookups match on.
            For Each User As IXTETOR.db.User In IXTETOR.Users.List(True, Nothing)
                ' Exclude those without an email address
                If User.Email <> String.Empty Then
                    Dim strGroup As String = String.Empty
                    Dim li As New ListViewItem
                    li.Text = User.UserName
                    li.Tag = User.UserId
                    ' Users who receive all internal notes start checked and are drawn in dim gray
                    ' to mark them as defaults.
                    li.Checked = User.ReceiveAllInternalNotes
                    If li.Checked Then
                        li.ForeColor = Drawing.Color.DimGray
                    End If
                    li.UseItemStyleForSubItems = False
                    Me.ListView1.Items.Add(li)
                    intUserCount = intUserCount + 1
                End If
            Next
            ' The notice is only made visible, never hidden, and shows when no user has an email
            ' address.
            If intUserCount < 1 Then
                Me.lblNoEmailNotice.Visible = True
            End If

            Me.ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Get the previous assigned users
        Try
            Dim Assignments As List(Of Global.IXTETOR.Orders.Assignments.AssignedUser)
            Assignments = IXTETOR.Orders.Assignments.List(_OrderNo, Nothing)
            For Each Assignment As IXTETOR.Orders.Assignments.AssignedUser In Assignments
                For Each li As ListViewItem In Me.ListView1.Items
                    ' Tag is an Object, so this comparison with Userid is resolved at run time.
                    If li.Tag = Assignment.Userid Then
                        li.Checked = True
                    End If
                Next
            Next
        Catch ex As Exception
            MessageBox.Show("Could not get job assignments" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cbSelectAllEmail_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAllEmail.CheckedChanged
        ' The users who receive all notes are fetched again from the data layer on every toggle.
        Dim Users As List(Of IXTETOR.db.User) = IXTETOR.Users.ReceivesAllInternalNotes(Nothing)
        Dim li As ListViewItem

        If cbSelectAllEmail.Checked = True Then
            ' Select all users.
            For Each li In ListView1.Items
                li.Checked = True
            Next
        Else
            ' Make sure only the default users are re-selected.
            For Each u As IXTETOR.db.User In Users
                For Each li In ListView1.Items
                    li.Checked = False
                    If li.Text = u.UserName Then
                        li.Checked = True
                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' This runs on every check change, including changes made by code, and re-checks each item
    ''' whose name matches a default recipient, so defaults cannot stay unchecked.
    ''' </summary>
    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        ' Re-apply the default checks.
        Dim Users As List(Of IXTETOR.db.User) = IXTETOR.Users.ReceivesAllInternalNotes(Nothing)
        Dim li As ListViewItem

        For Each u As IXTETOR.db.User In Users
            For Each li In ListView1.Items
                If li.Text = u.UserName Then
                    li.Checked = True
                End If
            Next
        Next
    End Sub

End Class
