Option Strict On
Option Explicit On 

''' <summary>
''' Runs WebUpdater.RebuildWebDatabase and shows its StatusUpdate progress; once a status reports
''' the current value equal to the maximum, the start button becomes a Close button. The button
''' stays disabled while the rebuild runs, and Closing uses that to block closing.
''' </summary>
Public Class frmWebDataUpdater

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private WithEvents wdb As New AquilaBusinessLogicV3.WebUpdater

    ''' <summary>
    ''' DoEvents repaints during the synchronous rebuild; setting the text to "&amp;Close" is what
    ''' switches the click handler to closing the form.
    ''' </summary>
    Private Sub UpdateStatus(ByVal Msg As String, _
                             ByVal CurrentValue As Integer, _
                             ByVal MaxValue As Integer) Handles wdb.StatusUpdate
        Try
            Label1.Text = Msg
            ProgressBar1.Maximum = MaxValue
            ProgressBar1.Value = CurrentValue
            Application.DoEvents()
            If CurrentValue = MaxValue Then
                btnStart.Text = "&Close"
            End If
        Catch ex As Exception
            MessageBox.Show("Failed to update status" & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The button's text, not a flag, chooses between closing and starting; after a failed rebuild
    ''' the button is enabled again so the rebuild can be retried.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        If btnStart.Text = "&Close" Then
            Me.Close()
            Exit Sub
        End If

        Try
            btnStart.Enabled = False
            wdb.RebuildWebDatabase()

        Catch ex As Exception
            MessageBox.Show("Failed to rebuild local web database" & vbNewLine & vbNewLine & ex.Message)
        Finally
            btnStart.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' btnStart is disabled only while the rebuild runs, so this blocks closing during it.
    ''' </summary>
    Private Sub frmWebDataUpdater_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not btnStart.Enabled Then e.Cancel = True
    End Sub

    Private Sub frmWebDataUpdater_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        wdb.Dispose()
    End Sub
End Class
