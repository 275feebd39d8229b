''' <summary>
''' Lets the user decide what to do about another named computer: do nothing, remove the license
''' from this computer, or unregister the other computer's key. The caller must set
''' OffendingComputerName before showing the form, because Load puts that name into the captions.
''' Only unregistering the other computer returns DialogResult.OK; the other two choices return
''' Cancel.
''' </summary>
Public Class frmLicenseRegistration
    Private _OffendingComputerName As String = String.Empty
    Public Property OffendingComputerName() As String
        Get
            Return _OffendingComputerName
        End Get
        Set(value As String)
            _OffendingComputerName = value
        End Set
    End Property

    Private Sub frmLicenseRegistration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' An empty name throws here, so the form cannot load.
        If OffendingComputerName = String.Empty Then
            Throw New Exception("OffendingComputerName must be initialised.")
        End If
        ' Each caption is a format string, and the computer name is inserted at its {0}
        ' placeholder.
        Me.lblHeader.Text = String.Format(Me.lblHeader.Text, Me.OffendingComputerName)
        Me.lblUninstallMe.Text = String.Format(Me.lblUninstallMe.Text, Me.OffendingComputerName)
        Me.lblUninstallThem.Text = String.Format(Me.lblUninstallThem.Text, Me.OffendingComputerName)
        Me.rbUninstallThem.Text = String.Format(Me.rbUninstallThem.Text, Me.OffendingComputerName)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If rbDoNothing.Checked Then
            DialogResult = DialogResult.Cancel
        ElseIf rbUninstallMe.Checked Then
            ' This computer's key is unregistered only when UninstallLicense returns True.
            If My.Application.UninstallLicense() Then
                IXTETOR.Computers.UnRegisterLicenseKey(My.Computer.Name, Nothing)
            End If
            DialogResult = DialogResult.Cancel
        ElseIf rbUninstallThem.Checked Then
            IXTETOR.Computers.UnRegisterLicenseKey(Me.OffendingComputerName, Nothing)
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("https://www.retailshop.example/buy/?utm_source=RetailApp&utm_medium=LicenseErrorPurchaseLink&utm_campaign=RetailApp")
    End Sub
End Class
