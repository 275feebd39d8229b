''' <summary>
''' Collects a note about one purchase and appends it to Comments with a signature and a summary of
''' who was e-mailed. It also fills Recipients with the e-mail addresses of the ticked users, for
''' the caller to use after DialogResult.OK. On load, the checklist lists only users who have an
''' e-mail address and pre-ticks those flagged to receive all internal notes and those assigned to
''' the purchase, so PurchaseId must be set before the form loads.
''' </summary>
Public Class frmAddPurchaseComment

    Property Comments As String
    Property Username As String

    ''' <summary>
    ''' Each assignment appends " - Purchase No.N" to the caption, so setting it twice shows two
    ''' suffixes.
    ''' </summary>
    Public Property PurchaseId As Integer
        Get
            Return _PurchaseId
        End Get
        Set(ByVal value As Integer)
            _PurchaseId = value
            Me.Text = Me.Text & " - Purchase No." & value.ToString
        End Set
    End Property
    Dim _PurchaseId As Integer

    ''' <summary>
    ''' btnOk_Click adds one address per ticked user; nothing here clears the list.
    ''' </summary>
    Public Recipients As New ArrayList

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        If txtYourName.Text = String.Empty Then
            MessageBox.Show("Please enter your name", "Name Required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If txtComments.Text = String.Empty Then
            MessageBox.Show("Please enter some notes", "No Notes Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The name is saved so the load handler can pre-fill it the next time the dialog opens.
        My.Settings.UsernameMRU = txtYourName.Text
        My.Settings.Save()

        Username = txtYourName.Text
        ' Comments is extended rather than replaced, so any text it already holds stays above the
        ' new note.
        Comments = Comments & Chr(13) + Chr(10)
        Comments = Comments + txtComments.Text & Chr(13) + Chr(10) & Chr(13) + Chr(10)
        Comments = Comments + " - Comment by " + txtYourName.Text & " on " & Now.ToLongDateString() & " at " & Now.ToShortTimeString & ". "

        ' If the list is empty, no e-mail sentence is written; otherwise exactly one of the two
        ' sentences follows the signature.
        If ListView1.Items.Count > 0 Then
            Dim AnyEmailChoicesTicked As Boolean

            ' The loop stops at the first ticked item, so the flag is False only when nothing is
            ' ticked.
            For Each itm As ListViewItem In ListView1.Items
                If itm.Checked Then
                    AnyEmailChoicesTicked = True
                    Exit For
                Else
                    AnyEmailChoicesTicked = False
                End If
            Next

            If AnyEmailChoicesTicked Then
                Comments = Comments + "   Email copy has been sent to "

                For Each itm As ListViewItem In ListView1.Items
                    If itm.Checked Then
                        ' Tag holds the UserId stored when the list was filled, and each ticked
                        ' user's address is looked up through it.
                        Recipients.Add(IXTETOR.Users.User(itm.Tag, Nothing).Email)
                        Comments = Comments + itm.Text.ToLower + ", "
                    End If
                Next

            Else
                Comments = Comments + "   No email recipients were selected to receive a copy of this note."
            End If

            ' Replaces the comma after the last name with a full stop, e.g. "sent to ann, bob, "
            ' becomes "sent to ann, bob.".
            If Comments.EndsWith(", ") Then
                Comments = Comments.Remove(Comments.Length - 2)
                Comments = Comments + "."
            End If

        End If

        ' A line of underscores ends the entry, so successive notes appended to Comments stay
        ' visibly separate.
        Comments = Comments + Chr(13) + Chr(10)
        Comments = Comments + "______________________________" + Chr(13) + Chr(10)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmAddOrderComment_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        PopulateInternalCommentsUserAssignmentList()

        txtYourName.Text = My.Settings.UsernameMRU
        Me.ActiveControl = txtComments

        ' This runs after the autoresize in the population step, so the fixed width, 24 less than
        ' the list's width, is the one that remains.
        ListView1.HeaderStyle = ColumnHeaderStyle.None
        ListView1.Columns(0).Width = ListView1.Width - 24
    End Sub

    Private Sub PopulateInternalCommentsUserAssignmentList()

        Try
            ListView1.Items.Clear()
            Dim EmailedUsers As Integer = 0

            ' Users without an e-mail address are skipped, so every listed item can be mailed.
            For Each usr As IXTETOR.db.User In IXTETOR.Users.List(True, Nothing)
                If usr.Email.ToString <> String.Empty Then
                    Dim itm As New ListViewItem

                    itm.Text = usr.UserName
                    itm.Tag = usr.UserId
                    ' Users who receive all internal notes start ticked and are greyed to set them
                    ' apart.
                    itm.Checked = usr.ReceiveAllInternalNotes.Value

                    If itm.Checked Then
                        itm.ForeColor = Color.DimGray
                    End If
                    itm.UseItemStyleForSubItems = False

                    ListView1.Items.Add(itm)

                    EmailedUsers = EmailedUsers + 1
                End If
            Next


            If EmailedUsers < 1 Then
                lblNoEmailNotice.Visible = True
            End If

            ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' A separate Try keeps the user list on screen even if reading the assignments fails.
        Try
            Dim assignments As List(Of IXTETOR.Purchases.Assignments.AssignedUser) = IXTETOR.Purchases.Assignments.List(_PurchaseId, Nothing)

            For Each ass As IXTETOR.Purchases.Assignments.AssignedUser In assignments

                For Each itm As ListViewItem In ListView1.Items
                    ' Matching uses the UserId in Tag; assigned users with no e-mail address have
                    ' no item and are passed over.
                    If itm.Tag = ass.Userid Then
                        itm.Checked = True

                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show("Could not get purchase assignments" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cbSelectAllEmail_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAllEmail.CheckedChanged
        Dim ReceivingUsers As List(Of IXTETOR.db.User) = IXTETOR.Users.ReceivesAllInternalNotes(Nothing)

        ' Unticking clears every item, then re-ticks the users who receive all notes by matching
        ' their names.
        If cbSelectAllEmail.Checked Then

            For Each itm As ListViewItem In ListView1.Items
                itm.Checked = True
            Next

        Else

            For Each itm As ListViewItem In ListView1.Items
                itm.Checked = False
            Next

            For Each rusr As IXTETOR.db.User In ReceivingUsers
                For Each itm As ListViewItem In ListView1.Items
                    If itm.Text = rusr.UserName Then
                        itm.Checked = True
                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Every tick change ticks the always-receive users again, so they cannot stay unticked; the
    ''' list of those users is fetched anew on each change.
    ''' </summary>
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        Dim ReceivingUsers As List(Of IXTETOR.db.User) = IXTETOR.Users.ReceivesAllInternalNotes(Nothing)

        For Each rusr As IXTETOR.db.User In ReceivingUsers
            For Each itm As ListViewItem In ListView1.Items
                If itm.Text = rusr.UserName Then
                    itm.Checked = True
                End If
            Next
        Next

    End Sub

End Class
