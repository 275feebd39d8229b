Imports System.Drawing.Printing

''' <summary>
''' Asked when the printer a paperwork is set to print on is not installed: pick another
''' (ddlPrinter); the caller saves it as the paperwork's printer.
''' </summary>
Public Class frmReportPrinterPromptDialogue
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DropDownList style means the user can pick only a listed printer and cannot type a name.
    ''' </summary>
    Friend WithEvents ddlPrinter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Choose Printer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel
        Dim layout As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(8)}
        layout.Controls.AddRange({New Label With {.Text = "The printer for this paperwork was not found. Print on", .AutoSize = True}, ddlPrinter, btnOK, btnCancel})
        Controls.Add(layout)
    End Sub

    Private Sub frmReportPrinterPromptDialogue_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Each installed printer's name becomes one list entry.
        For Each printer As String In PrinterSettings.InstalledPrinters
            ddlPrinter.Items.Add(printer)
        Next
        ' The system default printer is preselected; if its name is not among the items, no entry
        ' is selected.
        ddlPrinter.SelectedItem = New PrinterSettings().PrinterName
    End Sub

End Class
