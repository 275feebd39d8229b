' A wait dialog that shows a message chosen by the Type property, runs a BackgroundWorker when the
' form loads, and reports the outcome in its label, title and progress bar. Type must be set
' before the form is shown, because the Load handler and the worker events pick their text from
' it. Closing the form asks the worker to cancel when it allows that.
Imports System.Windows.Forms

Public Class frmLoadWait

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The default 0 equals lwPublishAllProducts, the first enum member, so a form whose Type is
    ''' never set uses the republish text.
    ''' </summary>
    Private _Type As Integer = 0
    Enum LoadWaitTypes
        lwPublishAllProducts
    End Enum
    Public Property Type() As Integer ' LoadWaitTypes
        Get
            Return _Type
        End Get
        Set(ByVal value As Integer)
            _Type = value
        End Set
    End Property

    Private Sub frmLoadWait_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' For any other type, the label keeps its designer text.
        Select Case _Type
            Case LoadWaitTypes.lwPublishAllProducts
                lblLoadWait.Text = "Republishing products to website - please wait..."
            Case Else
        End Select
        ' The worker starts only after the label is set, so the message is visible while the work
        ' runs.
        bwLoadWait.RunWorkerAsync()
    End Sub

    Private Sub bwLoadWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwLoadWait.DoWork
        Try
            Select Case _Type
                Case LoadWaitTypes.lwPublishAllProducts
            End Select
        Catch ex As Exception
            MessageBox.Show("Error bwLoadWait_DoWork: " & ex.Message)
        End Try
    End Sub

    Private Sub bwLoadWait_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bwLoadWait.ProgressChanged
        ' Only a report of 100 or more changes the label.
        If e.ProgressPercentage >= 100 Then

            Select Case _Type
                Case LoadWaitTypes.lwPublishAllProducts
                    lblLoadWait.Text = "Republishing products to website - complete..."
            End Select

        End If
    End Sub

    Private Sub bwLoadWait_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwLoadWait.RunWorkerCompleted
        ' Cancellation is checked before errors, and only a run that was neither cancelled nor
        ' failed fills the bar.
        If e.Cancelled = True Then
            lblLoadWait.Text = "Cancelled!"
            Me.Text = "Cancelled"
        ElseIf e.Error IsNot Nothing Then
            lblLoadWait.Text = "Error: " & e.Error.Message
            Me.Text = "Error"
        Else
            Select Case _Type
                Case LoadWaitTypes.lwPublishAllProducts
                    lblLoadWait.Text = "Republishing products to website - complete..."
                    Me.Text = "Complete"
            End Select
            ' Blocks style lets a Value of 100 show as a full bar.
            pbLoadWait.Style = ProgressBarStyle.Blocks
            pbLoadWait.Value = 100
        End If
    End Sub
    Private Sub frmLoadWait_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' CancelAsync throws an InvalidOperationException when the worker does not support
        ' cancellation, so the flag is checked first.
        If bwLoadWait.WorkerSupportsCancellation = True Then
            bwLoadWait.CancelAsync()
        End If
    End Sub
End Class
