''' <summary>
''' Asked before stock, orders, purchases or the till open while the company's VAT status is not
''' yet recorded: is the company VAT registered? The answer is stored as IS_VAT_REGISTERED, which
''' also marks VAT as configured.
''' </summary>
Public Class frmPromptForCompanyVATStatus
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblQuestion As New Label With {.Dock = DockStyle.Top, .Height = 60, .TextAlign = ContentAlignment.MiddleCenter,
        .Text = "Before continuing, please say whether your company is VAT registered."}
    Friend WithEvents btnYes As New Button With {.Text = "VAT Registered", .Width = 130}
    Friend WithEvents btnNo As New Button With {.Text = "Not VAT Registered", .Width = 130}

    Public Sub New()
        Text = "Company VAT Status"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(380, 160)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .Padding = New Padding(40, 10, 0, 0)}
        buttons.Controls.AddRange({btnYes, btnNo})
        Controls.Add(buttons)
        Controls.Add(lblQuestion)
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        SaveAnswer(True)
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        SaveAnswer(False)
    End Sub

    Private Sub SaveAnswer(ByVal registered As Boolean)
        Global.IXTETOR.Config.SetConfigValue("IS_VAT_REGISTERED", If(registered, "True", "False"), Nothing)
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
