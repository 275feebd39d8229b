' Shows an import error dialog whose title, detail text and optional link are set by the caller
' through write-only properties before it is shown. Load copies these values into the controls.
' The link label is visible only when both the link and its text are non-empty. Clicking the link
' passes it to Process.Start, and any exception is shown in a message box.
Imports System
Imports System.Diagnostics
Imports System.Windows.Forms


Public Class frmPelviriaImportErrorDlg
    Private _ErrorTitle As String = String.Empty
    Private _ErrorDetail As String = String.Empty
    Private _ErrorLink As String = String.Empty
    ''' <summary>
    ''' This field has no initialiser, so it is Nothing until set. String.IsNullOrEmpty treats that
    ''' as empty.
    ''' </summary>
    Private _ErrorLinkText As String

    Public WriteOnly Property ErrorTitle() As String
        Set(ByVal value As String)
            _ErrorTitle = value
        End Set
    End Property

    Public WriteOnly Property ErrorDetail() As String
        Set(ByVal value As String)
            _ErrorDetail = value
        End Set
    End Property

    Public WriteOnly Property ErrorLink() As String
        Set(ByVal value As String)
            _ErrorLink = value
        End Set
    End Property

    Public WriteOnly Property ErrorLinkText() As String
        Set(ByVal value As String)
            _ErrorLinkText = value
        End Set
    End Property

    Private Sub frmPelviriaImportErrorDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtErrorDetail.Text = _ErrorDetail
        lblErrorTitle.Text = _ErrorTitle
        ' Both checks have no side effects, so using And instead of AndAlso gives the same result.
        If Not String.IsNullOrEmpty(_ErrorLink) And Not String.IsNullOrEmpty(_ErrorLinkText) Then
            llWebLink.Text = _ErrorLinkText
            llWebLink.Visible = True
        Else
            llWebLink.Visible = False
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub llWebLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llWebLink.Click
        Try
            Process.Start(_ErrorLink)
        Catch ex As Exception
            ' The exception is caught here, so a failed launch leaves the dialog open.
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
End Class
