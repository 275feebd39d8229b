' Opens the manufacturer and supplier maintenance dialogs from the stock edit form, and adds a
' location typed into the location box when it is not already in the list. Each button handler
' passes the drop-down's current selection to its dialog, shows it modally, disposes it and then
' reloads that drop-down so changes made in the dialog appear. Typed locations go through one
' routine, whether focus leaves the box or Enter is released.
Partial Public Class frmStockEdit
    Inherits System.Windows.Forms.Form

    Private Async Sub btnManufacturers_Click(sender As Object, e As EventArgs) Handles btnManufacturers.Click

        Dim objProductManufacturers As New frmManufacturers(Unity.UnityContainerExtensions.Resolve(Of Pelviria.User.IPelviriaUser)(Pro.WPF.IoC.Container),
                                                            Unity.UnityContainerExtensions.Resolve(Of Pelviria.MessageBus.IMessageBus)(Pro.WPF.IoC.Container))
        ' Holds the dialog's ManufacturerId, read before disposal, so the dialog's final choice
        ' can be reselected after the list is reloaded.
        Dim intManufacturerId As Integer

        With objProductManufacturers

            '--set the currently selected Manufacturer ID
            If (ddlManufacturer.Items.Count > 0) Then
                ' If nothing is selected, SelectedValue is Nothing and CInt turns it into 0.
                .ManufacturerId = CInt(ddlManufacturer.SelectedValue)
            End If

            '--show form
            .ShowDialog()

            '--get Manufacturer ID
            intManufacturerId = .ManufacturerId

        End With

        '--close form
        objProductManufacturers.Dispose()

        '--repopulate Manufacturers drop down list
        Await PopulateManufacturerDropDownListAsync()

        '--set the Manufacturer drop down list back to the value set in the Stock details form
        ddlManufacturer.SelectedValue = intManufacturerId

    End Sub

    Private Async Sub ddlLocation_Leave(sender As Object, e As EventArgs) Handles ddlLocation.Leave
        Await AddNewLocation()
    End Sub


    Private Async Sub ddlLocation_KeyUp(sender As Object, e As KeyEventArgs) Handles ddlLocation.KeyUp
        If e.KeyCode = Keys.Enter Then
            Await AddNewLocation()
        End If
    End Sub

    ''' <summary>
    ''' Blank text and text already in the list produce no prompt, so a second call after a
    ''' successful add does nothing.
    ''' </summary>
    Private Async Function AddNewLocation() As Task
        Try
            'add new location
            If Not String.IsNullOrEmpty(ddlLocation.Text.Trim) Then
                '--does the location already exist in the dropdown values
                If ddlLocation.FindStringExact(ddlLocation.Text) < 0 Then

                    'check permissions
                    If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EDIT_PRODUCT_LOCATIONS") Then

                        '--ask if they really want to add the Location
                        If MessageBox.Show("The location that you entered does not exist." & vbCrLf & vbCrLf & "Would you like to add '" & ddlLocation.Text.Trim & "' as a new location?", "Add New Location", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then

                            ' Any answer other than No reaches here; the returned ID is kept so it
                            ' can be selected once the list is reloaded.
                            Dim intLocationId = IXTETOR.Products.Locations.Add(ddlLocation.Text.Trim, Nothing)

                            ' The list must be reloaded before selecting, because the new ID is
                            ' not in it yet.
                            Await PopulateLocationsDropDownListAsync()

                            '--select the final location
                            ddlLocation.SelectedValue = intLocationId
                        End If

                    Else
                        MessageBox.Show("You do not have permission to add new product locations.")
                    End If
                End If
            End If

        Catch ex As Exception
            ' Failures in the permission check, the add or the reload are only reported.
            MessageBox.Show("Could not add new Location - " & ex.Message)
        End Try
    End Function


    Private Async Sub btnSuppliers_Click(sender As Object, e As EventArgs) Handles btnSuppliers.Click

        Dim objSupplierDetails As New frmSupplierDetails

        ' The supplier dialog opens in edit mode for the current supplier; unlike manufacturers,
        ' the selection is not restored after reloading.
        objSupplierDetails.reason = frmSupplierDetails.FormCreateReason.rsnEdit

        If ddlSupplier.Items.Count > 0 Then
            objSupplierDetails.SupplierNo = CInt(ddlSupplier.SelectedValue)
        End If

        objSupplierDetails.ShowDialog()

        objSupplierDetails.Dispose()

        '--repopulate suppliers drop down list
        Await PopulateSuppliersDropDownListAsync()

    End Sub

End Class
