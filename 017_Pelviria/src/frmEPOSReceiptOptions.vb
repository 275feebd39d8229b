''' <summary>
''' The till receipt's text: six header lines, two note lines and six footer lines, each block
''' optionally centred. OptionsForm fills the boxes from the saved settings, shows this dialog and
''' saves what it holds; Cancel leaves OptionsForm to reload the saved text.
''' </summary>
Public Class frmEPOSReceiptOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The six header, two note and six footer boxes get no values here. They are Friend, so code
    ''' in the same assembly can fill them before the dialog is shown and read them after it closes.
    ''' </summary>
    Friend WithEvents txtReceiptHeader1 As New TextBox
    Friend WithEvents txtReceiptHeader2 As New TextBox
    Friend WithEvents txtReceiptHeader3 As New TextBox
    Friend WithEvents txtReceiptHeader4 As New TextBox
    Friend WithEvents txtReceiptHeader5 As New TextBox
    Friend WithEvents txtReceiptHeader6 As New TextBox
    Friend WithEvents txtReceiptFooterNoteLine1 As New TextBox
    Friend WithEvents txtReceiptFooterNoteLine2 As New TextBox
    Friend WithEvents txtReceiptFooter1 As New TextBox
    Friend WithEvents txtReceiptFooter2 As New TextBox
    Friend WithEvents txtReceiptFooter3 As New TextBox
    Friend WithEvents txtReceiptFooter4 As New TextBox
    Friend WithEvents txtReceiptFooter5 As New TextBox
    Friend WithEvents txtReceiptFooter6 As New TextBox
    Friend WithEvents cbPOSReceiptCenterAlignHeaderText As New CheckBox With {.Text = "Centre header text", .AutoSize = True}
    Friend WithEvents cbPOSReceiptCenterAlignNoteText As New CheckBox With {.Text = "Centre note text", .AutoSize = True}
    Friend WithEvents cbPOSReceiptCenterAlignFooterText As New CheckBox With {.Text = "Centre footer text", .AutoSize = True}
    ''' <summary>
    ''' Both buttons close the dialog through their DialogResult alone, so nothing is checked or
    ''' saved in this form.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Receipt Text"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AcceptButton = btnOK
        CancelButton = btnCancel

        ' With two columns, controls added in turn fill the table row by row, the left cell first
        ' and then the right.
        Dim layout As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill, .Padding = New Padding(8)}
        AddBlock(layout, "Header", {txtReceiptHeader1, txtReceiptHeader2, txtReceiptHeader3, txtReceiptHeader4, txtReceiptHeader5, txtReceiptHeader6}, cbPOSReceiptCenterAlignHeaderText)
        AddBlock(layout, "Note", {txtReceiptFooterNoteLine1, txtReceiptFooterNoteLine2}, cbPOSReceiptCenterAlignNoteText)
        AddBlock(layout, "Footer", {txtReceiptFooter1, txtReceiptFooter2, txtReceiptFooter3, txtReceiptFooter4, txtReceiptFooter5, txtReceiptFooter6}, cbPOSReceiptCenterAlignFooterText)
        ' RightToLeft flow puts the first control added, btnCancel, at the right edge, with btnOK
        ' to its left.
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .AutoSize = True, .Dock = DockStyle.Fill}
        buttons.Controls.AddRange({btnCancel, btnOK})
        layout.Controls.Add(buttons)
        ' Spanning both columns gives the buttons a row of their own below the last block.
        layout.SetColumnSpan(buttons, 2)
        Controls.Add(layout)
    End Sub

    Private Shared Sub AddBlock(layout As TableLayoutPanel, caption As String, lines As TextBox(), centre As CheckBox)
        For i As Integer = 0 To lines.Length - 1
            lines(i).Width = 320
            layout.Controls.Add(New Label With {.Text = caption & " line " & (i + 1), .AutoSize = True, .Anchor = AnchorStyles.Left})
            layout.Controls.Add(lines(i))
        Next
        layout.Controls.Add(New Label())
        layout.Controls.Add(centre)
    End Sub

End Class
