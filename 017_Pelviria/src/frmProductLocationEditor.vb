''' <summary>
''' Lets a user pick, add, rename and delete product locations in a list box, and hands the chosen
''' location id back through LocationId when the form closes. PopulateListBox reloads the list from
''' the locations store after each change, so each handler that changes data reselects the affected
''' row by id afterwards. Load preselects the incoming LocationId, and Shown falls back to the first
''' row when nothing ended up selected. The add, delete and rename buttons are switched on only when
''' the current user holds the edit permission; otherwise they keep their designer state.
''' </summary>
Public Class frmProductLocationEditor

    ''' <summary>
    ''' Bound list behind the list box, replaced with a fresh list on every reload.
    ''' </summary>
    Dim Locations As List(Of IXTETOR.db.ProductLocation) = Nothing

    ''' <summary>
    ''' Set by the caller before showing to preselect a row (-1 means no preselection), and read
    ''' back after the form closes.
    ''' </summary>
    Public Property LocationId As Integer = -1

    Private Sub frmDeliveryMethods_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        PopulateListBox()
        If Me.LocationId <> -1 Then
            Me.lbLocations.SelectedValue = Me.LocationId
        End If

        ' Set the permission settings
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_EDIT_PRODUCT_LOCATIONS") Then
            Me.btnAdd.Enabled = True
            Me.btnDelete.Enabled = True
            Me.btnRename.Enabled = True
        End If

    End Sub

    Private Sub PopulateListBox()

        ' Each call fetches a new list, so edits made elsewhere appear after any add, rename or
        ' delete.
        Me.Locations = IXTETOR.Products.Locations.List(Nothing)

        ' Remove the blank location
        Me.Locations.RemoveAt(0)

        With Me.lbLocations
            .DataSource = Me.Locations
            ' PropName turns each lambda into a property name for binding, so SelectedValue yields
            ' the LocationId while the list shows the Description.
            .ValueMember = PropName(Function() Me.Locations(0).LocationId)
            .DisplayMember = PropName(Function() Me.Locations(0).Description)
        End With

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If Me.lbLocations.Items.Count = 0 Then
            MessageBox.Show("There are no locations to delete!", "No Locations", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Me.lbLocations.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a record to delete.")
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to delete the selected location?", "Delete Location", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try

            ' SelectedValue is the LocationId because of the ValueMember binding.
            IXTETOR.Products.Locations.Delete(Me.lbLocations.SelectedValue, Nothing)
            ' Logged before the reload, while SelectedValue still holds the deleted id.
            IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Delete Product Location", Global.IXTETOR.History.HistoryEventType.htSecurity, Me.lbLocations.SelectedValue, Nothing)
            PopulateListBox()

        Catch ex As Exception
            ' Any exception from the delete or the history call ends here and gets this same
            ' message.
            MessageBox.Show("Could not delete location - the location is assigned to products.")
        End Try

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        ' The manufacturer editor is reused as a single-text prompt, retitled and relabelled for
        ' locations.
        Dim frm As New frmManufacturerEdit

        frm.Reason = frmManufacturerEdit.ReasonType.Add
        frm.Title = "Add Product Location"
        frm.LabelText = "Location Name"
        frm.PelviriaHelpButton1.Visible = False
        frm.ShowDialog()

        If frm.DialogResult = DialogResult.Cancel Then
            frm.Dispose()
            Exit Sub
        End If

        Dim locationName As String = frm.TextBoxValue
        frm.Dispose()
        ' Trimming means " Shelf A " is checked and stored as "Shelf A".
        locationName = locationName.Trim

        ' Check if the value entered is bad
        If locationName = "" Or locationName Is String.Empty Or locationName Is DBNull.Value Then
            MessageBox.Show("You cannot enter a blank name for the location." & ControlChars.NewLine & _
                            "Please try again.", _
                            "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Check location name doesnt already exist
        If Me.lbLocations.FindStringExact(locationName) >= 0 Then
            MessageBox.Show("There is already a location named " & locationName & ControlChars.NewLine _
                            & ControlChars.NewLine & _
                            "Please try again.", _
                            "Duplicate Location", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The new id returned here lets the reloaded list select the just-added row.
        Dim LocationId As Integer = IXTETOR.Products.Locations.Add(locationName, Nothing)

        Me.PopulateListBox()
        Me.lbLocations.SelectedValue = LocationId

    End Sub

    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click

        If Me.lbLocations.Items.Count = 0 Then
            MessageBox.Show("There are no locations to rename!", "No Locations", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to rename the selected location?" & ControlChars.NewLine & _
                           ControlChars.NewLine & _
                           "This will change the name of this locations wherever it has been used!", "Rename Location", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If


        ' The old name is captured before the prompt so the history entry can show both the old
        ' and the new name.
        Dim selectedLocation As IXTETOR.db.ProductLocation = Me.lbLocations.SelectedItem
        Dim locDesc As String = selectedLocation.Description

        Dim frm As New frmManufacturerEdit
        frm.Reason = frmManufacturerEdit.ReasonType.Edit
        frm.TextBoxValue = locDesc
        frm.Title = "Rename Location"
        frm.LabelText = "Location Name"
        frm.PelviriaHelpButton1.Visible = False
        frm.ShowDialog()

        If frm.DialogResult = DialogResult.Cancel Then
            frm.Dispose()
            Exit Sub
        End If

        Dim newName As String = frm.TextBoxValue.Trim
        frm.Dispose()

        ' Check if the value entered is bad
        If newName = "" Or newName Is String.Empty Or newName Is DBNull.Value Then
            MessageBox.Show("You cannot enter a blank name for the location." & ControlChars.NewLine & _
                            "Please try again.", "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        ' Check location name doesnt already exist
        If Me.lbLocations.FindStringExact(newName) >= 0 Then
            MessageBox.Show("There is already a location named " & newName & ControlChars.NewLine & _
                            ControlChars.NewLine & _
                            "Please try again.", "Duplicate Location", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Read before the reload, which rebinds the list and resets the selection.
        Dim LocationId As Integer = Me.lbLocations.SelectedValue

        IXTETOR.Products.Locations.Rename(LocationId, newName, Nothing)
        PopulateListBox()

        ' Reselecting restores the row, so the history call below logs the renamed location's id.
        Me.lbLocations.SelectedValue = LocationId

        IXTETOR.History.ProductEvent(gCurrentUser.PelviriaUserId, "Rename product location from (" & locDesc & ") to (" & newName & ")", Global.IXTETOR.History.HistoryEventType.htSecurity, Me.lbLocations.SelectedValue, Nothing)

    End Sub


    Private Sub frmDeliveryMethods_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Copies the final selection out for the caller, which reads LocationId after the dialog
        ' closes.
        Me.LocationId = Me.lbLocations.SelectedValue
    End Sub

    Private Sub frmProductLocationEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.lbLocations.Items.Count = 0 Then Exit Sub
        ' If Load's preselection matched no row, the first location is selected so the list never
        ' opens with nothing chosen.
        If Me.lbLocations.SelectedIndex = -1 Then Me.lbLocations.SelectedIndex = 0
        Me.lbLocations.Focus()

    End Sub

End Class
