''' <summary>
''' Confirms a change of the company's VAT registration before the VAT options are saved: becoming
''' registered puts products on the default VAT rate (DefaultTaxId); leaving it charges no VAT.
''' Cancel keeps the options open unsaved.
''' </summary>
Public Class frmVATRegistrationChanged
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load sets the message from this reason; any value other than crHasBecomeVATRegistered gets
    ''' the no-longer-registered text.
    ''' </summary>
    Public Enum CreateReasons
        crHasBecomeVATRegistered
        crIsNoLongerVATRegistered
    End Enum

    Public Property CreateReason As CreateReasons
    ''' <summary>
    ''' This is typed Object and used only when it is not Nothing and IsNumeric passes. For example,
    ''' 3 or "3" goes through CInt and adds the rate to the message, while Nothing or "abc" leaves
    ''' the percentage out.
    ''' </summary>
    Public Property DefaultTaxId As Object

    ''' <summary>
    ''' A maximum width of 420 with height 0 wraps a long message at 420 pixels and lets the label
    ''' grow downwards.
    ''' </summary>
    Friend WithEvents lblMessage As New Label With {.AutoSize = True, .MaximumSize = New Size(420, 0)}
    Friend WithEvents btnOK As New Button With {.Text = "Continue", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "VAT Registration Changed"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' GrowAndShrink sizes the window to the layout panel, so it fits whichever message Load
        ' writes.
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange({btnOK, btnCancel})
        Dim layout As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({lblMessage, buttons})
        Controls.Add(layout)
    End Sub

    Private Sub frmVATRegistrationChanged_Load(sender As Object, e As EventArgs) Handles Me.Load
        If CreateReason = CreateReasons.crHasBecomeVATRegistered Then
            Dim rate As String = String.Empty
            If DefaultTaxId IsNot Nothing AndAlso IsNumeric(DefaultTaxId) Then rate = " (" & Global.IXTETOR.Tax.Rate(CInt(DefaultTaxId), Nothing).Rate & "%)"
            lblMessage.Text = "The company is now VAT registered. VAT will be charged at the default rate" & rate & " from now on."
        Else
            lblMessage.Text = "The company is no longer VAT registered. No VAT will be charged from now on."
        End If
    End Sub

End Class
