''' <summary>Asks for the number of the loyalty card to link to a customer (typed or scanned).</summary>
Public Class frmDiscountLoyaltyPointsAddCustomerCard
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtCardNo As New TextBox With {.Width = 240}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' Trimmed on each read, so spaces typed or sent around the number are dropped and an entry of
    ''' only spaces reads as empty.
    ''' </summary>
    Public ReadOnly Property CardNo As String
        Get
            Return txtCardNo.Text.Trim()
        End Get
    End Property

    Public Sub New()
        Text = "Add Loyalty Card"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' Enter clicks btnOK, which checks the entry first, and Escape closes with Cancel through
        ' btnCancel's DialogResult.
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({New Label With {.Text = "Card number", .AutoSize = True}, txtCardNo, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

    ''' <summary>
    ''' btnOK has no DialogResult of its own, so the dialog closes only here; an empty number shows
    ''' the message and leaves the form open for another try.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If CardNo.Length = 0 Then
            MessageBox.Show("Please enter the card number.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
