' Shows manufacturers in a list box and, for users with the edit permission, adds, renames and
' deletes them through IXTETOR.Manufacturers. Load opens a tracking context, binds the list and
' preselects ManufacturerId. Each change rebinds the list and posts a message-bus notification,
' and deletes and renames also write a history event. ManufacturerId carries the selection both
' ways: callers may set it before showing the form, and Closed writes the current selection back.
#Region " Imports "

Imports IXTETOR
Imports IXTETOR.db
Imports IXTETOR.History
Imports IXTETOR.Manufacturers
Imports Pelviria.MessageBus
Imports Pelviria.User

#End Region

Public Class frmManufacturers

#Region " Fields "

    Private ReadOnly _pelviriaUser As IPelviriaUser
    Private ReadOnly _messageBus As IMessageBus

    ''' <summary>
    ''' Created in Load and then reused for listing, deleting and updating, so it is Nothing until
    ''' the form has loaded.
    ''' </summary>
    Private ctx As PelviriaEntities

#End Region

    Public Sub New(pelviriaUser As IPelviriaUser, messageBus As IMessageBus)
        InitializeComponent()
        _pelviriaUser = pelviriaUser
        _messageBus = messageBus
    End Sub

#Region " Methods "

    Private Sub frmManufacturers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The context must exist before RefreshListView, because the list is read through it.
        ctx = RenvaTraConnector.ContextWithTracking(Nothing)
        RefreshListView()

        ' The default of -1 means no preselection. Setting SelectedValue works only after binding,
        ' since it matches on the ManufacturerId value member.
        If Me.ManufacturerId <> -1 Then
            lbManufacturers.SelectedValue = Me.ManufacturerId
        End If

        ' The edit buttons are switched on here only when the user holds ALLOW_EDIT_MANUFACTURERS.
        If _pelviriaUser.HasPermission("ALLOW_EDIT_MANUFACTURERS") Then
            btnAdd.Enabled = True
            btnDelete.Enabled = True
            btnRename.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Holds the list currently bound as the list box's data source.
    ''' </summary>
    Private _manufacturers As List(Of Manufacturer)

    ''' <summary>
    ''' Rebinding to the newly fetched list makes the box show the latest names. ValueMember makes
    ''' SelectedValue return the manufacturer's id, which the handlers below cast to Integer.
    ''' </summary>
    Private Sub RefreshListView()
        _manufacturers = IXTETOR.Manufacturers.List(ctx)
        lbManufacturers.DataSource = _manufacturers
        lbManufacturers.DisplayMember = "Name"
        lbManufacturers.ValueMember = "ManufacturerId"

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Me.lbManufacturers.Items.Count = 0 Then
            MessageBox.Show("There are no manufacturers to delete!", "No Manufacturers", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        If Me.lbManufacturers.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a record to delete.")
            Exit Sub
        End If

        If MessageBox.Show("Are you sure you want to delete the selected manufacturer?", "Delete Manufacturer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            ' SelectedValue is the bound ManufacturerId, not the list index.
            Dim Manufacturer_id = CType(lbManufacturers.SelectedValue, Integer)
            Delete(Manufacturer_id, ctx)
            RefreshListView()
            ' History and notification run only after the delete and refresh succeed. Any
            ' exception in this block shows the same "assigned to products" message.
            ManufacturerEvent(_pelviriaUser.UserId, "Delete", HistoryEventType.htInformation, Manufacturer_id, Nothing)
            _messageBus.PostNotification("ManufacturerDeletedMessage", Manufacturer_id)
        Catch ex As Exception
            MessageBox.Show("Could not delete manufacturer - the manufacturer is assigned to products.")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim myForm As New frmManufacturerEdit
        myForm.Reason = frmGeneralNameEdit.ReasonType.Add
        myForm.Title = "Manufacturer"
        myForm.LabelText = "Manufacturer Name"

        myForm.Owner = Me
        myForm.ShowDialog()
        If myForm.DialogResult = DialogResult.Cancel Then
            myForm.Dispose()
            Exit Sub
        End If

        Dim newManufacturerName As String = myForm.TextBoxValue
        myForm.Dispose()

        ' The name is checked after trimming, so a whitespace-only entry such as "   " is rejected
        ' as blank.
        If newManufacturerName.Trim() = "" Or newManufacturerName.Trim() Is String.Empty Or newManufacturerName.Trim() Is DBNull.Value Then
            MessageBox.Show("Manufacturer name cannot be blank.", "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        Else
            ' check for duplicate
            If IXTETOR.Manufacturers.Id(newManufacturerName, Nothing) <> 0 Then
                ' A nonzero result from the Id lookup is treated as an existing manufacturer. The
                ' lookup is passed the untrimmed name and Nothing instead of ctx.
                MessageBox.Show(String.Format("Manufacturer {0} already exists.", newManufacturerName), "Duplicate Manufacturer", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        End If

        ' The add also passes Nothing rather than ctx; the refresh that follows reads through ctx.
        Dim Manufacturer_id = IXTETOR.Manufacturers.Add(newManufacturerName, Nothing)
        RefreshListView()
        _messageBus.PostNotification("ManufacturerAddedMessage", Manufacturer_id)

    End Sub

    Private Sub btnRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRename.Click
        If Me.lbManufacturers.Items.Count = 0 Then
            MessageBox.Show("There are no manufacturers to rename!", "No Manufacturers", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        If Me.lbManufacturers.SelectedItems.Count = 0 Then
            MessageBox.Show("No manufacturer selected", "No Manufacturer Selected", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        ' Captured before the dialog so the history text can show the old name.
        Dim currentManufacturerName As String = CType(lbManufacturers.SelectedItem, Manufacturer).Name

        Dim MyForm As New frmManufacturerEdit
        MyForm.Reason = frmGeneralNameEdit.ReasonType.Edit
        MyForm.TextBoxValue = currentManufacturerName

        MyForm.Title = "Manufacturer"
        MyForm.LabelText = "Manufacturer Name"
        MyForm.Owner = Me
        MyForm.ShowDialog()

        If MyForm.DialogResult = DialogResult.Cancel Then
            MyForm.Dispose()
            Exit Sub
        End If

        ' The confirmation comes after the edit dialog, so the dialog is disposed on every exit
        ' path below.
        If MessageBox.Show("Are you sure you want to rename the selected manufacturer?" & vbNewLine & vbNewLine & "This will change the name of this manufacturer wherever it has been used!", "Rename Manufacturer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            MyForm.Dispose()
            Exit Sub
        End If

        Dim newManufacturerName As String = MyForm.TextBoxValue.Trim
        MyForm.Dispose()

        If newManufacturerName = "" Or newManufacturerName Is String.Empty Or newManufacturerName Is DBNull.Value Then
            MessageBox.Show("Manufacturer Name cannot be blank.", "Empty Value", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        ' The list has not been refreshed yet, so SelectedValue still identifies the renamed
        ' record. The id is saved before RefreshListView because rebinding can change the
        ' selection.
        IXTETOR.Manufacturers.Update(CType(lbManufacturers.SelectedValue, Integer), newManufacturerName, ctx)
        _messageBus.PostNotification("ManufacturerEditedMessage", lbManufacturers.SelectedValue)
        Dim renamedManufacturerId As Object = lbManufacturers.SelectedValue
        RefreshListView()
        ManufacturerEvent(_pelviriaUser.UserId, "Rename from (" & currentManufacturerName & ") to (" & newManufacturerName & ")", HistoryEventType.htInformation, renamedManufacturerId, Nothing)
    End Sub

    Private Sub frmManufacturers_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' With nothing selected, SelectedValue is Nothing and the CType yields 0, so callers then
        ' see 0 rather than -1.
        ManufacturerId = CType(lbManufacturers.SelectedValue, Integer)
    End Sub

    Private Sub frmManufacturers_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Focus is given to the list only when it has entries to navigate.
        If lbManufacturers.Items.Count = 0 Then
            Exit Sub
        End If
        lbManufacturers.Focus()
    End Sub

    ''' <summary>
    ''' Has no Handles clause; when called, it runs the rename flow.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnRename_Click(Me, Nothing)
    End Sub

    Private Sub lbManufacturers_DoubleClick(sender As Object, e As EventArgs) Handles lbManufacturers.DoubleClick
        ' Setting DialogResult closes a modally shown form, which raises Closed and stores the
        ' double-clicked selection in ManufacturerId.
        Me.DialogResult = DialogResult.OK
    End Sub

#End Region

#Region " Properties "

    Public Property ManufacturerId As Integer = -1

#End Region

End Class
