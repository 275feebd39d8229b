' Uploads the local web-info database to an FTP server and shows byte progress from the FTP
' component's OnWork event. The button handler confirms, copies the database to a temporary file,
' connects, uploads it as Stock.new and then rotates names on the server. Uploading is True for
' the whole run, and Closing uses it to block closing mid-transfer; Closed disposes the FTP
' component.
Option Strict On
Option Explicit On 


Public Class frmUploadWebDatabase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private WithEvents ftp As New FTP

    ''' <summary>
    ''' Byte length of the source database, used as the progress bar maximum and in the status text;
    ''' the conversion throws for files above Integer.MaxValue bytes, and the outer handler reports
    ''' that.
    ''' </summary>
    Private FileSize As Integer

    Private Uploading As Boolean

    ''' <summary>
    ''' AWorkCount is the byte count transferred so far; DoEvents repaints the label and bar during
    ''' the blocking Put, and close attempts made meanwhile are cancelled by the Closing handler.
    ''' </summary>
    Private Sub UpdateStatus(ByVal ASender As Object, _
            ByVal AWorkMode As TWorkMode, ByVal AWorkCount As Integer) Handles ftp.OnWork

        Try
            Me.Label1.Text = "Uploading " _
                    & CStr(AWorkCount) _
                    & " of " _
                    & CStr(Me.FileSize) _
                    & " bytes of data"
            Me.ProgressBar1.Maximum = Me.FileSize
            Me.ProgressBar1.Value = AWorkCount
            Application.DoEvents()
        Catch ex As Exception
            MessageBox.Show("Failed to update status" & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            If MessageBox.Show("Are you sure you want to upload a new web database?" & vbNewLine & vbNewLine & "This will take between 5 and 10 minutes during which time" & vbNewLine & "you will not be able to use the Aquila database.", _
                               "Confirm Database Upload", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            Button1.Enabled = False
            Me.Uploading = True
            Me.Cursor = Cursors.WaitCursor

            Dim Fi As New IO.FileInfo(Globals.Cfg.WebInfoDatabasePath)
            Me.FileSize = CType(Fi.Length, Integer)
            ' Put reads this copy rather than the configured path; True overwrites a temp file
            ' left by an earlier run.
            System.IO.File.Copy(Globals.Cfg.WebInfoDatabasePath, "C:\TempDb.mdb", True)

            Me.ftp.Host = Globals.Cfg.FtpHostAddress
            Me.ftp.Username = Globals.Cfg.FtpUsername
            Me.ftp.Password = Globals.Cfg.FtpPassword

            ' On a connection failure the message is shown and the sub exits, but Finally still
            ' disconnects and restores the button, flag and cursor.
            Try
                Me.ftp.Connect()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            Me.ftp.Passive = Globals.Cfg.FtpUsePasvMode
            Me.ftp.ChangeDir(Globals.Cfg.FtpDataDirectory)
            ' The new file is sent under a separate name, so Stock.mdb on the server is replaced
            ' only by the renames after the whole transfer.
            Me.ftp.Put("C:\TempDb.mdb", "Stock.new", False)

            ' Failures of this delete and the next rename are reported but do not stop the run,
            ' e.g. when Stock.old or Stock.mdb is absent. The last rename has no inner handler, so
            ' its failure goes to the outer catch and skips the temp-file delete.
            Try
                Me.ftp.Delete("Stock.old")
            Catch ex As Exception
                MessageBox.Show("Could not delete stock.old" & vbNewLine & vbNewLine & ex.Message)
            End Try

            Try
                Me.ftp.Rename("Stock.mdb", "Stock.old")
            Catch ex As Exception
                MessageBox.Show("Could not rename stock.mdb" & vbNewLine & vbNewLine & ex.Message)
            End Try

            Me.ftp.Rename("Stock.new", "Stock.mdb")

            Try
                System.IO.File.Delete("C:\TempDb.mdb")
            Catch ex As Exception
                MessageBox.Show("Could not delete temp db file" & vbNewLine & vbNewLine & ex.Message)
            End Try

            Label1.Text = "Upload completed Ok"

        Catch ex As Exception
            MessageBox.Show("Failed to upload web database" & vbNewLine & vbNewLine & ex.Message)
        Finally
            ftp.Disconnect()
            Me.Uploading = False
            Button1.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frmWebDataUpdater_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.Uploading Then e.Cancel = True
    End Sub

    Private Sub frmWebDataUpdater_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ftp.Dispose()
    End Sub

End Class
