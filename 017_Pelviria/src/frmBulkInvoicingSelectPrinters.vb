Imports System.Drawing.Printing

''' <summary>
''' Picks the printer bulk invoicing and bulk statements print on when the paperwork names none.
''' InvoicePrinter stays empty on Cancel, and then nothing is printed.
''' </summary>
Public Class frmBulkInvoicingSelectPrinters
    Inherits System.Windows.Forms.Form

    Public Property InvoicePrinter As String = String.Empty

    Friend WithEvents cbxPrinters As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Select Printer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' AcceptButton maps Enter to btnOK, so Enter runs the same Click handler that copies the
        ' selection and sets DialogResult.
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({New Label With {.Text = "Printer", .AutoSize = True}, cbxPrinters, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

    Private Sub frmBulkInvoicingSelectPrinters_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each printer As String In PrinterSettings.InstalledPrinters
            cbxPrinters.Items.Add(printer)
        Next
        ' Preselects the system default printer; a name missing from the list leaves SelectedIndex
        ' at -1.
        cbxPrinters.SelectedItem = New PrinterSettings().PrinterName
        ' Falls back to the first installed printer; with no printers installed the box stays
        ' empty.
        If cbxPrinters.SelectedIndex < 0 AndAlso cbxPrinters.Items.Count > 0 Then cbxPrinters.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' With nothing selected, CStr gives Nothing and If turns it into an empty string, which
        ' the caller treats like Cancel.
        InvoicePrinter = If(CStr(cbxPrinters.SelectedItem), String.Empty)
        ' Setting DialogResult closes the modal dialog, since btnOK carries no DialogResult of its
        ' own.
        DialogResult = DialogResult.OK
    End Sub

End Class
