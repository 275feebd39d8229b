' Shows a connection status window while a background worker tries to open the configured SQL
' Server connection, then closes itself. Load sets the label and starts the worker; OnWork reports
' progress 1, 99 and 100 with pauses, testing the connection between the first two reports. Each
' report is passed to the form's thread, where 99 writes the result text and 100 disposes the
' worker and closes the form. The outcome stays readable through Success.
Imports AquilaBusinessLogicV3
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class frmConnect
    Private Delegate Sub ChangeProgressBarHandler(ByVal percentage As Integer)
    Private worker As BackgroundWorker
    Dim _Success As Boolean
    Property Success() As Boolean
        Get
            Return _Success
        End Get
        Set(ByVal value As Boolean)
            _Success = value
        End Set
    End Property

    Private Sub OnWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Progress(1000, 1)

        'Test the connection
        _Success = IsConnectionAlive()

        ' The half-second pause after 99 keeps the result text on screen before the 100 report
        ' closes the form.
        Progress(500, 99)
        Progress(1000, 100)
    End Sub

    Private Sub Progress(ByVal Sleep As Integer, ByVal Amount As Integer)
        worker.ReportProgress(Amount)
        System.Threading.Thread.Sleep(Sleep)
    End Sub

    Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Dim ProgressHandler As New ChangeProgressBarHandler(AddressOf ChangeProgressBar)
        ' Invoke runs ChangeProgressBar synchronously on the form's thread with the reported
        ' percentage.
        Me.Invoke(ProgressHandler, New Object() {e.ProgressPercentage})
    End Sub

    Private Sub ChangeProgressBar(ByVal percentage As Integer)
        ' Only the 99 report changes the label; the report of 1 leaves the text set in Load in
        ' place.
        If _Success = True And percentage = 99 Then
            lblStatus.Text = "Connected!"

        ElseIf _Success = False And percentage = 99 Then
            lblStatus.Text = "Connection Error!"

        End If

        If percentage = 100 Then
            worker.Dispose()
            Me.Close()
        End If
    End Sub

    Function IsConnectionAlive() As Boolean
        'Simply a quick trial to see if the connection has been successful
        'With the bind retrievals, this can be removed all together, but
        'ill leave it in there incase of unforseen errors
        Dim Cfg As New Config
        Dim sqlString As String = "SELECT physical_name FROM sys.database_files WHERE name = 'master'"
        Dim conn As New SqlConnection()
        conn.ConnectionString = Cfg.PelviriaConnectionString
        Dim comm As New SqlCommand(sqlString, conn)

        ' The command is never executed, so the result depends only on Open succeeding, and any
        ' exception counts as failure.
        Try
            conn.Open()
            _Success = True

            Return True
        Catch ex As Exception
            _Success = False

            Return False
        Finally
            conn.Close()
        End Try

    End Function

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblStatus.Text = "Connecting to  '" & Cfg.DatabaseServerName & "'"
        worker = New BackgroundWorker()
        worker.WorkerReportsProgress = True
        AddHandler worker.DoWork, AddressOf OnWork
        AddHandler worker.ProgressChanged, AddressOf OnProgressChanged

        worker.RunWorkerAsync()
    End Sub

End Class
