''' <summary>
''' Shows a notice after a card payment, with one button that reprints the shared receipt and one
''' that closes the form.
''' </summary>
Public Class frmPOSTakeMerchantcCardReceipt
    ''' <summary>
    ''' Set this before showing the form; False swaps the POS colours for the standard system ones.
    ''' </summary>
    Public UsePOSLookAndFeel As Boolean = True

    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        Me.Close()
    End Sub

    Private Sub btnReprint_Click(sender As Object, e As EventArgs) Handles btnReprint.Click
        ' Each press prints again, and the configuration decides whether a preview is forced.
        gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    Private Sub frmPOSTakeMerchantcCardReceipt_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not UsePOSLookAndFeel Then
            Me.BackColor = SystemColors.Control
            lblTitle.ForeColor = SystemColors.ControlText
            lblBody.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub frmPOSTakeMerchantcCardReceipt_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        btnEnter.Focus()
    End Sub
End Class
