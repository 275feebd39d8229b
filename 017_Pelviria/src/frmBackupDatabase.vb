''' <summary>
''' Fills the backup destination text with the server name and path, hosts an embedded
''' task-scheduler form for backups, and runs a manual backup when the Backup button is clicked. On
''' load, the embedded frmTasks is set to backup mode and is disabled unless the current user holds
''' the task scheduler permission. A click calls IXTETOR.Backup.Now and treats a non-empty returned
''' path as success. On success it logs a history event, shows where the backup went and disposes
''' the form. On failure it logs a failure event, shows an error and leaves the form open.
''' </summary>
Public Class frmBackupDatabase

    Dim MainFileNameAndPath As String = String.Empty
    Dim DemoFileNameAndPath As String = String.Empty

    Property Restore As Boolean

    Dim _Success As Boolean = False

    Dim TasksForm As frmTasks = Nothing

    Private Sub frmBackupRestoreDatabase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strServerName As Object = Global.IXTETOR.Backup.ServerName()
        Dim strBackupPath As Object = Global.IXTETOR.Backup.Path()
        ' The box's designer text acts as the format template, so it must hold {0} for the server
        ' name and {1} for the backup path.
        txtManualBackupDestination.Text = String.Format(txtManualBackupDestination.Text, strServerName, strBackupPath)
        txtScheduledBackupDestination.Text = String.Format(txtScheduledBackupDestination.Text, strServerName, strBackupPath)
        lblTaskScheduler.Visible = True
        pnTaskScheduler.Visible = True

        TasksForm = New frmTasks
        ' A form must be non-top-level before it can go into another control's Controls
        ' collection; WinForms throws otherwise.
        TasksForm.TopLevel = False
        TasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmBackups
        TasksForm.BackupId = 1
        pnTaskScheduler.Controls.Add(TasksForm)
        TasksForm.Dock = DockStyle.Fill
        TasksForm.Show()

        ' Without the permission, the scheduler stays visible but cannot be used.
        If Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") Then
            TasksForm.Enabled = False
        End If
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click

        ProgressBar1.Enabled = True
        lblStatus.Enabled = True

        Dim CompanyName As String = IXTETOR.Config.CompanyName
        Dim DescrName As String = IXTETOR.Config.SysSrvCompanyDescription
        ' With description "B", company "A" becomes "A - B"; an empty or missing description
        ' leaves the name unchanged.
        DescrName = IIf(String.IsNullOrEmpty(DescrName), String.Empty, " - " & DescrName)
        CompanyName = CompanyName & DescrName

        Dim EuphoriaServerName As String = IXTETOR.Backup.ServerName()
        Dim return_path As Object = IXTETOR.Backup.Now()

        ' A Nothing or empty path from IXTETOR.Backup.Now counts as failure.
        If Not String.IsNullOrEmpty(return_path) Then

            IXTETOR.History.BackupEvent(
                   Globals.gCurrentUser.PelviriaUserId, "Backup Successful, Pelviria Database " &
                   "(Server: '" & EuphoriaServerName & "' Company: '" & CompanyName & "') ",
                   Global.IXTETOR.History.HistoryEventType.htInformation)

            lblStatus.Text = "Pelviria databases successfully backed up."

            ' Lets the status label repaint before the modal message box blocks the UI thread.
            Application.DoEvents()

            btnBackup.Enabled = False

            btnCancel.Text = "&Close"

            MessageBox.Show("Your Pelviria database has been backed up to the following location on your Pelviria database server (" & EuphoriaServerName & ")" & vbCrLf & vbCrLf & vbCrLf & return_path & vbCrLf & vbCrLf & "You should make sure that these backup files are regularly copied to removable media such as " & "USB pen drive or writable optical disk, and a copy stored offsite at a safe location.", "Backup Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The form is disposed only after the user closes the success message.
            MyBase.Dispose()

        Else
            ' On failure, Backup is disabled and Cancel becomes Close, so the form stays open and
            ' cannot retry the backup.
            ProgressBar1.Value = 100
            Application.DoEvents()
            btnBackup.Enabled = False
            btnCancel.Text = "&Close"
            IXTETOR.History.BackupEvent(
                 Globals.gCurrentUser.PelviriaUserId, "Backup Failed, Pelviria Database " &
                 "(Server: '" & EuphoriaServerName & "' Company: '" & CompanyName & "') ",
                 Global.IXTETOR.History.HistoryEventType.htInformation)
            MessageBox.Show("There was an error whilst attempting to backup your Pelviria database. Pelviria has not been backed up.", "Backup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

End Class
