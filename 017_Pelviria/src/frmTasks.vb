' Lists scheduled tasks in a details list view, filtered by task type, reference and active flag,
' and lets the user add, edit and delete them through frmTask dialogs. The mode and any order or
' purchase id must be set before the form loads, because the Load handler checks the
' scheduler-enabled setting and then calls InitControls, which sets the filter fields, applies
' permissions, and builds the type combo, columns and rows. PopulateListView passes the nullable
' filter fields to IXTETOR.Tasks.List, turns the result into a DataTable and keeps each DataRow in
' its item's Tag, which Edit, Delete and the selection handlers read back. Every add, edit,
' delete, filter change or refresh rebuilds the whole list, and both rebuilding and sorting
' re-stripe the rows through RowColouring.
Imports IXTETOR.db
Imports IXTETOR.Users
Public Class frmTasks
    'Used for sorting
    Private Enum SortDirections
        ''' <summary>
        ''' The values are plus and minus one so the comparer can multiply a string comparison by
        ''' them and flip ascending order into descending.
        ''' </summary>
        sdDesc = -1
        sdAsc = 1
    End Enum
    Public Enum TaskSchedulerModes
        ''' <summary>
        ''' tsmUnknown is the all-tasks view, where a type column and type filter are shown.
        ''' InitControls gives _TaskType 1, 2 and 3 in the other three modes, matching these values.
        ''' </summary>
        tsmUnknown = 0
        tsmBackups = 1
        tsmOrders = 2
        tsmPurchases = 3
    End Enum
    'For List sorting
    Public Class ListViewItemComparer
        Implements IComparer
        ''' <summary>
        ''' Index of the column whose sub item text is compared; it also selects which column's Tag
        ''' holds the direction.
        ''' </summary>
        Private col As Integer = 0
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' The direction is read from the clicked column's Tag, which lvTasks_ColumnClick sets
            ' before this comparer is installed, so every compare during one sort uses the same
            ' sign.
            Dim vSortDirection As Integer = CType(CType(x, ListViewItem).ListView.Columns(col).Tag, Integer)
            ' Plain string comparison, so dates and numbers sort by text; for example "10" sorts
            ' before "9". A negative result times -1 becomes positive, which reverses the order.
            Return (String.Compare((CType(x, ListViewItem).SubItems(col).Text), (CType(y, ListViewItem).SubItems(col).Text)) * vSortDirection)
        End Function
    End Class
    Private _TaskSchedulerMode As TaskSchedulerModes = TaskSchedulerModes.tsmUnknown
    ''' <summary>
    ''' Holds the SysSrvTaskSchedulerEnabled setting read in the Load handler.
    ''' </summary>
    Private _Enabled As Boolean = False
    ''' <summary>
    ''' Reference filter passed to Tasks.List: 1 for backups, the order or purchase id in those
    ''' modes, or Nothing for all tasks.
    ''' </summary>
    Private _OurRef As Integer?
    ''' <summary>
    ''' Type filter passed to Tasks.List; the type combo changes it only in tsmUnknown mode.
    ''' </summary>
    Private _TaskType As Integer?
    ''' <summary>
    ''' Active filter passed to Tasks.List; Load sets it to True and the inactive checkbox toggles
    ''' it between True and Nothing.
    ''' </summary>
    Private _Active As Boolean?
    ''' <summary>
    ''' Must be set before the form loads, since InitControls branches on it and it decides which
    ''' columns and sub items exist.
    ''' </summary>
    Public Property TaskSchedulerMode() As TaskSchedulerModes
        Get
            Return _TaskSchedulerMode
        End Get
        Set(ByVal value As TaskSchedulerModes)
            _TaskSchedulerMode = value
        End Set
    End Property
    Public Property TaskType() As String
        Get
            Return CStr(_TaskType.Value)
        End Get
        Set(ByVal value As String)
            _TaskType = value
        End Set
    End Property
    Private _BackupId As Integer = -1
    Public Property BackupId() As Integer
        Get
            Return _BackupId
        End Get
        Set(ByVal value As Integer)
            _BackupId = value
        End Set
    End Property
    ''' <summary>
    ''' Stays -1 until set; InitControls uses it as the reference filter only when it is above zero,
    ''' otherwise it shows the error panel.
    ''' </summary>
    Private _OrderId As Integer = -1
    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property
    ''' <summary>
    ''' Same rule as OrderId: a value of zero or below blocks scheduling in purchase mode.
    ''' </summary>
    Private _PurchaseId As Integer = -1
    Public Property PurchaseId() As Integer
        Get
            Return _PurchaseId
        End Get
        Set(ByVal value As Integer)
            _PurchaseId = value
        End Set
    End Property
    ''' <summary>
    ''' Fills the type filter combo with every task type plus a blank first entry.
    ''' </summary>
    Private Sub PopulateTypeComboBox()
        'add all avaibale tasks
        Dim types = IXTETOR.Tasks.Types.List()
        'add an empty option 
        Dim allItem = New TaskTypesLookup With {.TaskTypeId = 0, .TaskType = Nothing}
        types.Insert(0, allItem)

        Me.tscbType.ComboBox.DataSource = types
        ' Value and display members come from lambdas through Globals.PropName instead of string
        ' literals.
        Me.tscbType.ComboBox.ValueMember = Globals.PropName(Function() types(0).TaskTypeId)
        Me.tscbType.ComboBox.DisplayMember = Globals.PropName(Function() types(0).TaskType)
    End Sub
    ''' <summary>
    ''' The column order here must match the sub item order added in PopulateListView. The Type
    ''' column exists only in tsmUnknown mode, and PopulateListView checks the same condition when
    ''' it adds the type sub item.
    ''' </summary>
    Private Sub CreatListViewColumns()
        Me.lvTasks.Columns.Clear()
        Dim lvLeft As System.Windows.Forms.HorizontalAlignment = [Enum].Parse(GetType(System.Windows.Forms.HorizontalAlignment), "Left", True)
        Dim lvRight As System.Windows.Forms.HorizontalAlignment = [Enum].Parse(GetType(System.Windows.Forms.HorizontalAlignment), "Right", True)
        Dim lvCenter As System.Windows.Forms.HorizontalAlignment = [Enum].Parse(GetType(System.Windows.Forms.HorizontalAlignment), "Center", True)
        Me.lvTasks.Columns.Add("Comment", 187, lvLeft)
        If TaskSchedulerMode = TaskSchedulerModes.tsmUnknown Then
            Me.lvTasks.Columns.Add("Type", 100, lvLeft)
        End If
        Me.lvTasks.Columns.Add("Ref", 70, lvLeft)
        Me.lvTasks.Columns.Add("Next Due", 120, lvLeft)
        Me.lvTasks.Columns.Add("Expires", 100, lvLeft)
        Me.lvTasks.Columns.Add("Skip if missed", 120, lvLeft)
    End Sub
    ''' <summary>
    ''' Rebuilds every row from the database with the current filter fields and restores the
    ''' striping. Any error is reported in a message box, and the Finally block always resets the
    ''' cursor.
    ''' </summary>
    Public Sub PopulateListView()
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.lvTasks.FullRowSelect = True
            Me.lvTasks.GridLines = True
            Me.lvTasks.Location = New System.Drawing.Point(0, 25)
            Me.lvTasks.MultiSelect = False
            Me.lvTasks.UseCompatibleStateImageBehavior = False
            Me.lvTasks.View = System.Windows.Forms.View.Details
            Me.lvTasks.Sorting = SortOrder.None
            ' Items are cleared before refilling, so selection and the current sort order do not
            ' survive a rebuild.
            Me.lvTasks.Items.Clear()
            Dim lvItem As ListViewItem
            Dim lvSubItem As ListViewItem.ListViewSubItem
            'construct datasource and databind to list
            Dim gTasks = IXTETOR.Tasks.List(Nothing, _TaskType, Nothing, _OurRef, _Active, Nothing)
            ' Rows are read by column name from this DataTable; each DataRow is then kept in an
            ' item's Tag.
            Dim gTasksBound = ToDataTable(gTasks)

            Dim i = 0
            If gTasksBound IsNot Nothing Then
                For Each lRow As DataRow In gTasksBound.Rows
                    lvItem = New ListViewItem
                    lvItem.Text = lRow.Item(Globals.PropName(Function() gTasks(0).Comment))
                    lvItem.Name = Globals.PropName(Function() gTasks(0).Comment)
                    ' Inactive tasks appear only when the inactive checkbox clears the Active
                    ' filter; they are drawn struck through and gray.
                    If Not CBool(lRow.Item(Globals.PropName(Function() gTasks(0).Active))) Then
                        lvItem.Font = New Font(lvItem.Font, FontStyle.Strikeout)
                        lvItem.ForeColor = Color.Gray
                    End If
                    If TaskSchedulerMode = TaskSchedulerModes.tsmUnknown Then
                        lvSubItem = lvItem.SubItems.Add(lRow.Item(Globals.PropName(Function() gTasks(0).TaskType)))
                        lvSubItem.Name = Globals.PropName(Function() gTasks(0).Comment)
                        lvSubItem.ForeColor = lvItem.ForeColor
                        lvSubItem.Font = lvItem.Font
                    End If
                    ' For backup tasks the Ref column shows "N/A" instead of the reference number.
                    If lRow.Item(Globals.PropName(Function() gTasks(0).TaskTypeId)) = IXTETOR.Tasks.TaskTypeLookup.Backup Then
                        lvSubItem = lvItem.SubItems.Add("N/A")
                    Else
                        lvSubItem = lvItem.SubItems.Add(lRow.Item(Globals.PropName(Function() gTasks(0).OurRef)))
                    End If
                    lvSubItem.Name = Globals.PropName(Function() gTasks(0).OurRef)
                    lvSubItem.ForeColor = lvItem.ForeColor
                    lvSubItem.Font = lvItem.Font
                    lvSubItem = lvItem.SubItems.Add(lRow.Item(Globals.PropName(Function() gTasks(0).DateNext)))
                    lvSubItem.Name = Globals.PropName(Function() gTasks(0).DateNext)
                    lvSubItem.ForeColor = lvItem.ForeColor
                    lvSubItem.Font = lvItem.Font
                    ' A numeric Expires value becomes a count; for example 3 gives "after 3
                    ' occurences" and 1 gives "after 1 occurence". Any other value is shown as it
                    ' stands.
                    If IsNumeric(lRow.Item(Globals.PropName(Function() gTasks(0).Expires))) Then
                        lvSubItem = lvItem.SubItems.Add("after " & CStr(lRow.Item(Globals.PropName(Function() gTasks(0).Expires))) & " occurence" & IIf(lRow.Item(Globals.PropName(Function() gTasks(0).Expires)) > 1, "s", ""))
                    Else
                        lvSubItem = lvItem.SubItems.Add(lRow.Item(Globals.PropName(Function() gTasks(0).Expires)))
                    End If
                    lvSubItem.Name = Globals.PropName(Function() gTasks(0).Expires)
                    lvSubItem.ForeColor = lvItem.ForeColor
                    lvSubItem.Font = lvItem.Font
                    lvSubItem = lvItem.SubItems.Add(IIf(lRow.Item(Globals.PropName(Function() gTasks(0).Skippable)), "Yes", "No"))
                    lvSubItem.Name = Globals.PropName(Function() gTasks(0).Skippable)
                    lvSubItem.ForeColor = lvItem.ForeColor
                    lvSubItem.Font = lvItem.Font
                    ' Edit, Delete and the selection and double-click handlers rely on this Tag
                    ' being the task's DataRow.
                    lvItem.Tag = lRow
                    Me.lvTasks.Items.Add(lvItem)
                    i = i + 1
                    If i = 100 Then
                        Me.lvTasks.Update()
                        Me.lvTasks.BeginUpdate()
                    End If
                Next
            End If
            'Colour rows
            RowColouring()
        Catch ex As Exception
            MessageBox.Show("Could not build list of tasks - " & ex.Message)
        Finally
            Me.lvTasks.EndUpdate()
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Stripes rows by their current position: index 0 is white, index 1 is the peach color, and so
    ''' on. It must run again after a sort because positions change.
    ''' </summary>
    Private Sub RowColouring()
        Dim DisplayColor As Color
        Dim TmpRowCount As Integer = 0
        For Each li As ListViewItem In Me.lvTasks.Items
            ' The even/odd test is on the running position, not on any task value.
            Dim Colour As Color = IIf(TmpRowCount Mod 2 = 0, System.Drawing.Color.White, Color.FromArgb(255, 230, 190))
            DisplayColor = Colour
            For Each item As ListViewItem.ListViewSubItem In li.SubItems
                item.BackColor = DisplayColor
            Next
            TmpRowCount = TmpRowCount + 1
        Next
    End Sub
    Private Sub lvTasks_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvTasks.KeyUp
        ' Checking the Delete button's Enabled state makes the keyboard path follow the same
        ' permission rules as the toolbar.
        If e.KeyCode = Keys.Delete AndAlso Me.tsbDelete.Enabled Then
            Delete()
        End If
    End Sub
    ''' <summary>
    ''' In the all-tasks view, edit permission differs by task type, so the Edit and Delete buttons
    ''' are re-enabled or disabled for each newly selected row. A type text that matches none of the
    ''' three leaves the buttons as they were.
    ''' </summary>
    Private Sub lvTasks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTasks.SelectedIndexChanged
        If TaskSchedulerMode = TaskSchedulerModes.tsmUnknown Then
            If Me.lvTasks.SelectedItems.Count = 0 Then Exit Sub
            Dim currentTask As DataRow = CType(Me.lvTasks.SelectedItems(0).Tag, DataRow)
            Dim tvd As IXTETOR.Tasks.TaskListViewData = New IXTETOR.Tasks.TaskListViewData

            ' The row's type is matched by its display text, so these strings must equal the task
            ' type names coming from the database.
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Backups" Then
                'get edit permission to decide whether we disable or hide edit and delete functionality
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT") Then
                    Me.tsbEdit.Enabled = True
                    Me.tsbDelete.Enabled = True
                Else
                    Me.tsbEdit.Enabled = False
                    Me.tsbDelete.Enabled = False
                End If
            End If
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Repeat Orders" Then
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT") Then
                    Me.tsbEdit.Enabled = True
                    Me.tsbDelete.Enabled = True
                Else
                    Me.tsbEdit.Enabled = False
                    Me.tsbDelete.Enabled = False
                End If
            End If
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Repeat Purchases" Then
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT") Then
                    Me.tsbEdit.Enabled = True
                    Me.tsbDelete.Enabled = True
                Else
                    Me.tsbEdit.Enabled = False
                    Me.tsbDelete.Enabled = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a modal frmTask in new mode with the current reference and mode. The list is rebuilt
    ''' whatever the dialog result, and errors are written to the Application event log and shown.
    ''' </summary>
    Private Sub Add()
        Try
            Dim frm As frmTask = New frmTask
            frm.OurRef = _OurRef
            frm.TaskMode = frmTask.TaskModes.tmNew
            frm.TaskSchedulerMode = TaskSchedulerMode
            frm.ShowDialog()
            PopulateListView()
        Catch ex As Exception
            EventLog.WriteEntry("Application", "Pelviria View Tasks - Add() - " & ex.Message, EventLogEntryType.Error)
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        Add()
    End Sub
    ''' <summary>
    ''' Opens the selected task in frmTask edit mode, then rebuilds the list and tries to reselect
    ''' the same position.
    ''' </summary>
    Private Sub Edit()
        If Me.lvTasks.SelectedItems.Count = 0 Then
            MessageBox.Show("Cannot edit, please select a task to edit", "Invalid Task Selection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        End If
        Try
            Dim currentTask As DataRow = CType(Me.lvTasks.SelectedItems(0).Tag, DataRow)
            Dim tvd As IXTETOR.Tasks.TaskListViewData = New IXTETOR.Tasks.TaskListViewData
            ' Each column is converted directly, so a null value in any of these fields throws and
            ' ends up in the Catch block.
            tvd.TaskId = CType(currentTask("TaskId"), Integer)
            tvd.TaskTypeId = CType(currentTask("TaskTypeId"), Integer)
            tvd.TaskType = CType(currentTask("TaskType"), String)
            tvd.TaskScheduleTypeId = CType(currentTask("TaskScheduleTypeId"), Integer)
            tvd.ScheduleType = CType(currentTask("ScheduleType"), String)
            tvd.OurRef = CType(currentTask("OurRef"), Integer)
            tvd.Comment = CType(currentTask("Comment"), String)
            tvd.DateCreation = CType(currentTask("DateCreation"), Date)
            tvd.DateStart = CType(currentTask("DateStart"), Date)
            tvd.DateNext = CType(currentTask("DateNext"), Date)
            tvd.Expires = CType(currentTask("Expires"), String)
            tvd.Interval = CType(currentTask("Interval"), Integer)
            tvd.DayMonth = CType(currentTask("DayMonth"), String)
            tvd.WeekDay = CType(currentTask("WeekDay"), String)
            tvd.WeekMonth = CType(currentTask("WeekMonth"), String)
            tvd.Month = CType(currentTask("Month"), String)
            tvd.Skippable = CType(currentTask("Skippable"), Boolean)
            tvd.Active = CType(currentTask("Active"), Boolean)

            Dim TaskFrm As frmTask = New frmTask
            TaskFrm.TaskId = CType(currentTask("TaskId"), Integer)
            TaskFrm.OurRef = CType(currentTask("OurRef"), Integer)
            TaskFrm.TaskMode = frmTask.TaskModes.tmEdit
            ' The dialog's mode comes from the row's type text, so editing from the all-tasks view
            ' still opens the type-specific mode.
            Select Case currentTask.Item("TaskType").ToString
                Case "Backups"
                    TaskFrm.TaskSchedulerMode = frmTask.TaskSchedulerModes.tsmBackups
                Case "Repeat Orders"
                    TaskFrm.TaskSchedulerMode = frmTask.TaskSchedulerModes.tsmOrders
                Case "Repeat Purchases"
                    TaskFrm.TaskSchedulerMode = frmTask.TaskSchedulerModes.tsmPurchases
            End Select
            TaskFrm.ShowDialog()
            ' The position is read after the dialog closes and before the rebuild clears the
            ' items. For example, if index 5 was selected and the list now has 4 items, Count - 1
            ' is 3, so nothing is reselected.
            Dim lIndex As Integer = Me.lvTasks.SelectedIndices(0)
            PopulateListView()
            If lvTasks.Items.Count - 1 >= lIndex Then
                Me.lvTasks.Items(lIndex).Selected = True
            End If
        Catch ex As Exception
            EventLog.WriteEntry("Application", "Pelviria View Tasks - Edit() - " & ex.Message, EventLogEntryType.Error)
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub lvTasks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvTasks.ColumnClick
        Try
            ' A new column's Tag is Nothing, which does not equal sdAsc, so the first click sorts
            ' ascending and each later click on that column toggles the direction. Other columns
            ' keep their own last direction.
            Me.lvTasks.Columns(e.Column).Tag = IIf(Me.lvTasks.Columns(e.Column).Tag = SortDirections.sdAsc, SortDirections.sdDesc, SortDirections.sdAsc)
            ' Setting a new sorter makes the list view sort right away.
            Me.lvTasks.ListViewItemSorter = New ListViewItemComparer(e.Column)
            RowColouring()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub lvTasks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTasks.DoubleClick
        ' And binds tighter than Or, so each mode is paired with its own edit permission. All
        ' three IsGranted calls are evaluated because And and Or do not short-circuit.
        If TaskSchedulerMode = TaskSchedulerModes.tsmBackups And Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT") _
            Or TaskSchedulerMode = TaskSchedulerModes.tsmOrders And Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT") _
            Or TaskSchedulerMode = TaskSchedulerModes.tsmPurchases And Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT") Then
            Edit()
            Exit Sub
        End If
        ' In a fixed mode without permission, the first check fails and this check does not apply,
        ' so the double-click does nothing.
        If TaskSchedulerMode = TaskSchedulerModes.tsmUnknown Then
            If Me.lvTasks.SelectedItems.Count = 0 Then Exit Sub
            Dim currentTask As DataRow = CType(Me.lvTasks.SelectedItems(0).Tag, DataRow)
            Dim tvd As IXTETOR.Tasks.TaskListViewData = New IXTETOR.Tasks.TaskListViewData

            ' In the all-tasks view the permission is chosen from the clicked row's type text, as
            ' in lvTasks_SelectedIndexChanged.
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Backups" AndAlso Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT") Then
                Me.Edit()
                Exit Sub
            End If
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Repeat Orders" AndAlso Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT") Then
                Me.Edit()
                Exit Sub
            End If
            If currentTask.Item(Globals.PropName(Function() tvd.TaskType)) = "Repeat Purchases" AndAlso Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT") Then
                Me.Edit()
            End If
        End If
    End Sub
    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Edit()
    End Sub
    Private Sub Delete()
        If Me.lvTasks.SelectedItems.Count = 0 Then
            MessageBox.Show("Cannot delete, please select a task to delete", "Invalid Task Selection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
            Exit Sub
        End If
        ' Only an explicit No cancels; any other answer goes ahead with deletion.
        If MessageBox.Show("Are you sure you want to delete this task?", "Confirm", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.No Then
            Try
                Dim currentTask As DataRow = CType(Me.lvTasks.SelectedItems(0).Tag, DataRow)
                Dim tvd As IXTETOR.Tasks.TaskListViewData = New IXTETOR.Tasks.TaskListViewData
                ' The task is removed by the TaskId stored in the row, and the list is then
                ' rebuilt to drop it.
                IXTETOR.Tasks.Delete(currentTask(Globals.PropName(Function() tvd.TaskId)))
                PopulateListView()
            Catch ex As Exception
                EventLog.WriteEntry("Application", "Pelviria View Tasks - Delete() - " & ex.Message, EventLogEntryType.Error)
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Delete()
    End Sub
    ''' <summary>
    ''' Reacts only in the all-tasks view. A real type sets the filter and reloads. Choosing the
    ''' blank id-0 entry clears the filter and reloads only if a filter was set before, so
    ''' re-selecting the blank entry does not query again.
    ''' </summary>
    Private Sub tscbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscbType.SelectedIndexChanged
        If TaskSchedulerMode <> TaskSchedulerModes.tsmUnknown Then Exit Sub
        If Me.tscbType.Items.Contains(Me.tscbType.SelectedItem) AndAlso CType(Me.tscbType.SelectedItem, TaskTypesLookup).TaskTypeId <> 0 Then
            _TaskType = CType(Me.tscbType.SelectedItem, TaskTypesLookup).TaskTypeId
            PopulateListView()
        ElseIf _TaskType.HasValue Then
            _TaskType = Nothing
            PopulateListView()
        Else
            _TaskType = Nothing
        End If
    End Sub
    Private Sub chkInactive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInactive.CheckedChanged
        ' Checked sets _Active to Nothing, so no active value is passed to Tasks.List. Unchecked
        ' sets it back to True.
        _Active = CType(IIf(CType(sender, CheckBox).Checked = True, Nothing, True), Boolean?)
        PopulateListView()
    End Sub
    Private Sub tsbRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRefresh.Click
        PopulateListView()
    End Sub
    ''' <summary>
    ''' Sets the filters, toolbar state and caption for the current mode, then builds the combo,
    ''' columns and rows. The order and purchase branches, and any other mode value, exit early and
    ''' show the error panel without building the list.
    ''' </summary>
    Public Sub InitControls()
        Dim tsMetrics As Object
        Select Case TaskSchedulerMode
            Case TaskSchedulerModes.tsmBackups
                _OurRef = 1
                _TaskType = 1
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_CREATE") = False Then
                    tsbAdd.Enabled = False
                End If
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT") = False Then
                    Me.tsbDelete.Enabled = False
                    Me.tsbEdit.Enabled = False
                End If
            Case TaskSchedulerModes.tsmOrders
                ' A record id of zero or below cannot have tasks yet, so everything is disabled
                ' and the user is told to apply changes first.
                If _OrderId > 0 Then
                    _OurRef = _OrderId
                    _TaskType = 2
                    ' The buttons are enabled first, and the permission checks below can then
                    ' switch them off again.
                    Me.tsbAdd.Enabled = True
                    Me.tsbAdd.ToolTipText = "Schedule this order to repeat..."
                    Me.tsbEdit.Enabled = True
                    Me.tsbDelete.Enabled = True
                    Me.chkInactive.Enabled = True
                    Me.lvTasks.Visible = True
                    Me.pnError.Visible = False
                Else
                    Me.tsbAdd.Enabled = False
                    Me.tsbEdit.Enabled = False
                    Me.tsbDelete.Enabled = False
                    Me.chkInactive.Enabled = False
                    Me.lvTasks.Visible = False
                    Me.pnError.Dock = DockStyle.Fill
                    Me.pnError.Visible = True
                    Me.lblError.Text = "Please apply your changes to start scheduling a task"
                    Exit Sub
                End If
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_CREATE") = False Then
                    tsbAdd.Enabled = False
                End If
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT") = False Then
                    Me.tsbDelete.Enabled = False
                    Me.tsbEdit.Enabled = False
                End If
            Case TaskSchedulerModes.tsmPurchases
                If _PurchaseId > 0 Then
                    _OurRef = _PurchaseId
                    _TaskType = 3
                    Me.tsbAdd.Enabled = True
                    Me.tsbAdd.ToolTipText = "Schedule this purchase to repeat..."
                    Me.tsbEdit.Enabled = True
                    Me.tsbDelete.Enabled = True
                    Me.chkInactive.Enabled = True
                    Me.lvTasks.Visible = True
                    Me.pnError.Visible = False
                Else
                    Me.tsbAdd.Enabled = False
                    Me.tsbEdit.Enabled = False
                    Me.tsbDelete.Enabled = False
                    Me.chkInactive.Enabled = False
                    Me.lvTasks.Visible = False
                    Me.pnError.Dock = DockStyle.Fill
                    Me.pnError.Visible = True
                    Me.lblError.Text = "Please apply your changes to start scheduling a task"
                    Exit Sub
                End If
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_CREATE") = False Then
                    tsbAdd.Enabled = False
                End If
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT") = False Then
                    Me.tsbDelete.Enabled = False
                    Me.tsbEdit.Enabled = False
                End If
            ' The all-tasks view clears both filters, shows the type combo and hides Add, so new
            ' tasks are created only from a specific mode.
            Case TaskSchedulerModes.tsmUnknown
                _OurRef = Nothing
                _TaskType = Nothing
                Me.tscbType.Visible = True
                Me.tslType.Visible = True
                Me.tsbAdd.Visible = False
                ' Edit and Delete start disabled here if any one of the three edit permissions is
                ' missing; lvTasks_SelectedIndexChanged then sets them again for each selected
                ' row.
                If Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT") = False _
                    Or Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT") = False _
                    Or Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT") = False Then
                    Me.tsbDelete.Enabled = False
                    Me.tsbEdit.Enabled = False
                End If
            Case Else
                Me.lvTasks.Visible = False
                Me.pnError.Dock = DockStyle.Fill
                Me.pnError.Visible = True
                Me.lblError.Text = "Incorrect mode selected for Task Scheduler"
                Me.tsbAdd.Enabled = False
                Me.tsbEdit.Enabled = False
                Me.tsbDelete.Enabled = False
                Exit Sub
        End Select
        Select Case TaskSchedulerMode
            Case TaskSchedulerModes.tsmBackups
                ' In backup mode _OurRef is 1, so the caption ends with "Ref. 1".
                Me.Text = "View Backup Tasks Ref. " & _OurRef
            Case TaskSchedulerModes.tsmOrders
                Me.Text = "View Repeat Order Tasks Ref. " & _OurRef
            Case TaskSchedulerModes.tsmPurchases
                Me.Text = "View Repeat Purchase Tasks Ref. " & _OurRef
            Case Else
                Me.Text = "View Tasks"
        End Select
        Me.pnError.Visible = False
        Me.lvTasks.Dock = DockStyle.Fill
        Me.lvTasks.Visible = True
        PopulateTypeComboBox()
        CreatListViewColumns()
        PopulateListView()
        tsMetrics = New Pelviria.Pro.WPF.Classes.ToolStripMetrics
        ' Places the inactive checkbox just right of the tslInactive label, with a 10-pixel gap
        ' scaled by gScreenScaling.
        Me.chkInactive.Left = tsMetrics.GetItemPositionRight(Me.ToolStrip1, "tslInactive") + (10 * gScreenScaling)
    End Sub
    ''' <summary>
    ''' Runs once when the form opens. If the server task scheduler setting is off, it shows a
    ''' message panel and disables every toolbar action. Otherwise it shows only active tasks by
    ''' default and initializes the controls. Any exception is shown in the error panel instead of a
    ''' message box.
    ''' </summary>
    Private Sub frmTaskScheduler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _Enabled = IXTETOR.Config.SysSrvTaskSchedulerEnabled
            If _Enabled = False Then
                Me.lvTasks.Visible = False
                Me.pnError.Dock = DockStyle.Fill
                Me.pnError.Visible = True
                Me.lblError.Text = "Task Scheduler is not enabled" & vbCrLf & vbCrLf & "To enable go to 'Tools > Options > General > Advanced Server Settings'"
                Me.lblError.TextAlign = ContentAlignment.MiddleCenter
                Me.lblError.Enabled = False
                Me.lvTasks.Visible = False
                Me.tsbAdd.Enabled = False
                Me.tsbEdit.Enabled = False
                Me.tsbDelete.Enabled = False
                Me.tsbRefresh.Enabled = False
                Me.tslInactive.Enabled = False
                Me.chkInactive.Enabled = False
                Exit Sub
            Else
                _Active = True
                InitControls()
            End If
        Catch ex As Exception
            Me.lvTasks.Visible = False
            Me.pnError.Dock = DockStyle.Fill
            Me.pnError.Visible = True
            Me.lblError.Text = "An error occured - " & ex.Message
            Me.lblError.TextAlign = ContentAlignment.TopRight
        End Try
    End Sub

    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        AquilaControls.PelviriaHelpButton.LaunchHelp("https://www.help-site.example/Help/scheduling_viewing_and_editing_scheduled_tasks")
    End Sub
    Private Shared IsAtMonthBoundary As Boolean

End Class
