''' <summary>
''' Four stacked panels share this form: checking, new update, no updates and error; each path below
''' hides them all, then shows one.
''' </summary>
Public Class frmCheckForUpdates

    Private ws As wsPelviriaUpdates.UpdateWebService

    Public GoStraightToSuccessPanel As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Place the form on the primary screen
        ' Use Primary Screen because the current screen can change during the Show method
        Location = Screen.PrimaryScreen.WorkingArea.Location
        ' Manual is needed so the designer's CenterScreen does not override the Location set here
        ' and in Shown.
        StartPosition = FormStartPosition.Manual

    End Sub

    Private Sub frmCheckForUpdates_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Lets the checking panel paint before the web call blocks the UI thread.
        Application.DoEvents()

        If Owner IsNot Nothing Then

            ' Centre the form on the screen currently being used by the Owner
            Dim ownerScreen As Screen = Screen.FromControl(Owner)
            Location = New Point(CInt(ownerScreen.Bounds.Left + (ownerScreen.Bounds.Width / 2) - (Width / 2)),
                                 CInt(ownerScreen.Bounds.Top + (ownerScreen.Bounds.Height / 2) - (Height / 2)))

        End If

        ' Skips the web call and leaves the last check date unchanged.
        If GoStraightToSuccessPanel Then

            ' Make all panels invisible
            For Each c As Control In Me.Controls
                If TypeOf c Is Panel Then c.Visible = False
            Next

            pnNewUpdate.Visible = True

            Exit Sub

        End If

        ' Save the last checked date to config
        IXTETOR.Config.UpdatesLastCheckDate = Now.ToString

        ws = New wsPelviriaUpdates.UpdateWebService()
        ' Timeout is in milliseconds; the call runs on the UI thread, so the form can freeze for
        ' up to this long.
        ws.Timeout = 30000      '30 sec timeout

        Threading.Thread.Sleep(1000)

        ' Run this in a try catch block so we know if the service is not working
        Try

            Dim asmVersion As String = Application.ProductVersion
            Dim latestVersion As String = ws.GetLatestV4Version()

            ' Equal versions show the no-updates panel. Any exception from the call or the
            ' conversion lands in the Catch and shows the error panel.
            If VersionChecker.ConvertVersionToNumber(asmVersion) < VersionChecker.ConvertVersionToNumber(latestVersion) Then

                ' Display update message

                ' Make all panels invisible
                For Each c As Control In Me.Controls
                    If TypeOf c Is Panel Then c.Visible = False
                Next

                pnNewUpdate.Visible = True

            Else

                ' Make all panels invisible
                For Each c As Control In Me.Controls
                    If TypeOf c Is Panel Then c.Visible = False
                Next

                ' Make the active panel visible
                pnNoUpdates.Visible = True

            End If

        Catch exc As Exception

            ' Make all panels invisible
            For Each c As Control In Me.Controls
                If TypeOf c Is Panel Then c.Visible = False
            Next

            ' Make the active panel visible
            pnError.Visible = True

        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Browse to the updates web page using the default browser

        System.Diagnostics.Process.Start("https://www.softwarevendor.example/downloads/#updateV4")

        ' Close the form
        Me.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If cbDontNotifyMe.Checked Then

            MessageBox.Show("You will no longer be automatically notified when an Pelviria upgrade is available." & vbCrLf & vbCrLf &
                            "You can re-enable automatic upgrade checks in Pelviria Options at any time.", "Disable Update Checks", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The checkbox is read only here; closing by the link or the title bar leaves
            ' UpdatesEnabled unchanged.
            IXTETOR.Config.UpdatesEnabled = False

        End If

        Me.Close()
    End Sub

End Class
