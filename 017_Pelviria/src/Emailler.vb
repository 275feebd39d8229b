''' <summary>
''' Sends a plain-text email from the configured sender to each listed recipient over the configured
''' SMTP server, showing send failures in an error dialog.
''' </summary>
Public Class Emailler

    Public Sub SendMail(ByVal Msg As String, ByVal Subject As String, ByVal Recipients As ArrayList)
        ' An empty list returns early, so nothing is sent and no dialog appears.
        If Recipients.Count = 0 Then Return
        Dim body As New System.Text.StringBuilder
        body.Append(Trim(Msg))

        Dim MailMsg As New System.Net.Mail.MailMessage
        With MailMsg
            .From = New System.Net.Mail.MailAddress(IXTETOR.Config.EmailSenderDatabot)
            ' A malformed address throws here, before the Try, so the caller sees it instead of
            ' the dialog.
            For Each rec As String In Recipients
                .To.Add(New System.Net.Mail.MailAddress(rec))
            Next
            .Subject = Subject
            .Body = body.ToString
        End With
        Try
            Using mailClient As New System.Net.Mail.SmtpClient(IXTETOR.Config.SmtpServerName, IXTETOR.Config.SmtpPort)
            ' Without the flag, no credentials are assigned.
            If IXTETOR.Config.SmtpAuthentication = True Then
                Dim loginInfo As New System.Net.NetworkCredential(IXTETOR.Config.SmtpUsername, IXTETOR.Config.SmtpPassword)
                mailClient.Credentials = loginInfo
            End If
            mailClient.Send(MailMsg)
            End Using
        Catch ex As Exception
            Dim remarks As String = ""
            Try
                ' InnerException may be Nothing; the inner Catch then leaves remarks empty.
                remarks = ex.InnerException.Message
            Catch
                remarks = ""
            End Try
            MessageBox.Show("The following problem occurred when attempting to send your email: " & ex.Message & vbCrLf & remarks, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
