' Shows the manufacturer list in a Windows Forms list box and lets users with the right permission
' add, rename or delete manufacturers. Load creates one change-tracking context that every handler
' reuses for IXTETOR.Manufacturers calls. Each change is followed by RefreshListView, which
' reloads and rebinds the whole list. Delete and rename also write a history event. On close the
' selected id is copied into ManufacturerId so the caller can read which manufacturer was chosen.
Imports System.Linq.Expressions
Imports IXTETOR.db

Public Class frmManufacturers
    ''' <summary>
    ''' Set once in Load and shared by the list, add, rename and delete calls, so every change goes
    ''' through the same tracking context.
    ''' </summary>
    Private ctx As PelviriaEntities
    Private Manufacturers As List(Of Manufacturer)
    ''' <summary>
    ''' -1 means no manufacturer. A caller can set it before showing the form to preselect an entry.
    ''' </summary>
    Public Property ManufacturerId As Int32 = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmManufacturers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run before RefreshListView, because the list is loaded through this context.
        ctx = IXTETOR.RenvaTraConnector.ContextWithTracking

        Call RefreshListView()

        ' Setting SelectedValue only works here because RefreshListView has already set
        ' ValueMember to the id property.
        If ManufacturerId <> -1 Then lbManufacturers.SelectedValue = ManufacturerId

        ' The edit buttons are only enabled when the permission is granted; otherwise they keep
        ' their designer state.
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_EDIT_MANUFACTURERS") Then
            Me.btnAdd.Enabled = True
            Me.btnDelete.Enabled = True
            Me.btnRename.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads the full list on every call and rebinds it, so the box reflects the context after
    ''' each add, rename or delete.
    ''' </summary>
    Private Sub RefreshListView()
        Manufacturers = IXTETOR.Manufacturers.List(ctx)

        lbManufacturers.DataSource = Manufacturers
        ' The display and value member names come from PropName with lambdas over Manufacturer's
        ' properties, not from literal strings.
        lbManufacturers.DisplayMember = PropName(Function() Manufacturers(0).Name)
        lbManufacturers.ValueMember = PropName(Function() Manufacturers(0).ManufacturerId)
    End Sub


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lbManufacturers.Items.Count = 0 Then
            MessageBox.Show("There are no manufacturers to delete!", "No Manufacturers", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If lbManufacturers.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a record to delete.")
            Exit Sub
        End If

        Dim msgResult As DialogResult = MessageBox.Show("Are you sure you want to delete the selected manufacturer?", "Delete Manufacturer", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' With YesNo buttons, only Yes gets past this check.
        If msgResult <> System.Windows.Forms.DialogResult.No Then
            Try
                ' The id is read before the refresh rebinds the list, and it is reused for the
                ' history entry.
                Dim selectedId As Integer = CInt(Me.lbManufacturers.SelectedValue)
                IXTETOR.Manufacturers.Delete(selectedId, ctx)
                Call RefreshListView()

                ' Logged only after the delete and refresh succeed; an exception skips the history
                ' entry.
                IXTETOR.History.ManufacturerEvent(Globals.gCurrentUser.PelviriaUserId, "Delete", Global.IXTETOR.History.HistoryEventType.htInformation, selectedId)
            Catch ex As Exception
                ' Any exception from the delete or refresh is reported with this one message.
                MessageBox.Show("Could not delete manufacturer - the manufacturer is assigned to products.")
            End Try
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim frmNameEdit As New frmManufacturerEdit

        ' Add mode opens with an empty text box.
        frmNameEdit.Reason = frmGeneralNameEdit.ReasonType.Add
        frmNameEdit.Title = "Manufacturer"
        frmNameEdit.LabelText = "Manufacturer Name"
        frmNameEdit.Owner = Me
        frmNameEdit.ShowDialog()

        'Cancel button clicked
        If frmNameEdit.DialogResult = Windows.Forms.DialogResult.Cancel Then
            ' Forms shown with ShowDialog are not disposed on close, so each exit path disposes
            ' this one.
            frmNameEdit.Dispose()
            Exit Sub
        End If

        ' The text is read before Dispose.
        Dim goodName = frmNameEdit.TextBoxValue
        frmNameEdit.Dispose()

        'Check for blank

        If goodName.Trim = "" _
            Or goodName.Trim Is String.Empty _
            Or goodName.Trim Is DBNull.Value Then
            MessageBox.Show("Manufacturer name cannot be blank.", "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The name is passed as entered; trimming only applies to the blank check above.
        IXTETOR.Manufacturers.Add(goodName, ctx)
        Call RefreshListView()

    End Sub

    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRename.Click
        If lbManufacturers.Items.Count = 0 Then
            MessageBox.Show("There are no manufacturers to rename!", "No Manufacturers", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If lbManufacturers.SelectedItems.Count = 0 Then
            MessageBox.Show("No manufacturer selected", "No Manufacturer Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The old name is captured before editing so the history entry can show both names.
        Dim oldName As String = DirectCast(Me.lbManufacturers.SelectedItem, Manufacturer).Name
        Dim frmNameEdit As New frmManufacturerEdit

        frmNameEdit.Reason = frmGeneralNameEdit.ReasonType.Edit
        frmNameEdit.TextBoxValue = oldName
        frmNameEdit.Title = "Manufacturer"
        frmNameEdit.LabelText = "Manufacturer Name"
        frmNameEdit.Owner = Me
        frmNameEdit.ShowDialog()

        'Cancel button clicked
        If frmNameEdit.DialogResult = Windows.Forms.DialogResult.Cancel Then
            frmNameEdit.Dispose()
            Exit Sub
        End If

        Dim msgResult As DialogResult = MessageBox.Show("Are you sure you want to rename the selected manufacturer?" & ControlChars.NewLine & ControlChars.NewLine & _
                                                        "This will change the name of this manufacturer wherever it has been used!", "Rename Manufacturer", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If msgResult <> System.Windows.Forms.DialogResult.No Then
            ' Trimmed before both the check and the update, so "  Acme " is saved as "Acme".
            Dim goodName = frmNameEdit.TextBoxValue.Trim
            frmNameEdit.Dispose()

            'Check for blank
            If goodName = "" _
                Or goodName Is String.Empty _
                Or goodName Is DBNull.Value Then
                MessageBox.Show("Manufacturer Name cannot be blank.", "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim selectedId As Integer = CInt(Me.lbManufacturers.SelectedValue)
            IXTETOR.Manufacturers.Update(selectedId, goodName, ctx)
            Call RefreshListView()

            ' Produces, for example, "Rename from (Old) to (New)".
            IXTETOR.History.ManufacturerEvent(Globals.gCurrentUser.PelviriaUserId, "Rename from (" & oldName & ") to (" & goodName & ")", Global.IXTETOR.History.HistoryEventType.htInformation, selectedId)
        Else
            ' On No, the edit form is still disposed.
            frmNameEdit.Dispose()
        End If

    End Sub

    Private Sub frmManufacturers_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Copies the selection back so the caller can read it after the dialog closes.
        ManufacturerId = lbManufacturers.SelectedValue
    End Sub

    Private Sub frmManufacturers_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The first item is selected only when the list is not empty, since SelectedIndex 0 is
        ' invalid for an empty box.
        If lbManufacturers.Items.Count <> 0 Then
            lbManufacturers.SelectedIndex = 0
            lbManufacturers.Focus()
        End If
    End Sub
End Class
