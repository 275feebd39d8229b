' Shows a modal message box that replaces MessageBox with the same button and icon choices, plus
' an optional help button, a "don't ask again" checkbox and receipt-printer output. The
' constructor does all the setup: it sizes the text box to the message, maps the icon and button
' choices onto the three designer buttons, and returns early when the dialogue is stored as hidden
' for the current user. Button_Click stores the hide choice keyed by _DialogueId when a user has
' ticked the checkbox.
Imports IXTETOR.Users
Imports System.Drawing.Printing

Public Class frmPelviriaDlg

    Private _buttons As MessageBoxButtons
    ''' <summary>
    ''' Key under which the hide preference is read in the constructor and written in Button_Click.
    ''' </summary>
    Private _DialogueId As String
    ''' <summary>
    ''' Extra warning for the hide confirmation; empty skips the confirmation, and "-1" shows only
    ''' the standard sentence.
    ''' </summary>
    Private _HidementWarningMessage As String

    Public Sub New(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal DialogueId As String, ByVal AllowDontShowAgain As Boolean, ByVal AllowPrintText As Boolean, ByVal HidementWarningMessage As String, ByVal HelpTopicURL As String)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _DialogueId = DialogueId
        _HidementWarningMessage = HidementWarningMessage

        If Not String.IsNullOrEmpty(HelpTopicURL) Then
            PelviriaHelpButton1.Visible = True
            PelviriaHelpButton1.HelpTopicUrl = HelpTopicURL
        End If

        ' When the stored check reports this dialogue as hidden, all remaining setup is skipped
        ' and the result is left as None.
        If Not gCurrentUser Is Nothing Then
            If Dialogues.DialogueHidden(gCurrentUser.PelviriaUserId, DialogueId, Nothing) Then
                Me.Close()
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If

        Me.txtText.Text = text
        ' One extra line of height is added as margin; for example, 4 measured lines at font
        ' height 13 and scaling 1 give 65 pixels.
        txtText.Height = (CountLines() + 1) * txtText.Font.Height * gScreenScaling

        ' Adds 108 scaled pixels for the icon, caption and button row, so the example above gives
        ' a form 173 pixels high.
        Me.Height = txtText.Height + (36 * 3 * gScreenScaling)

        If txtText.Height > Me.Height - ((36 * 3) * gScreenScaling) Then
            txtText.ScrollBars = ScrollBars.Vertical
            txtText.Height = Me.Height - ((36 * 3) * gScreenScaling)
        Else
            txtText.ScrollBars = ScrollBars.None
        End If
        Me.Text = caption

        ' Only four icons are accepted; each picks a fixed slot in ImageList1 (Information 0,
        ' Question 1, Warning 2, Error 3).
        Select Case icon
            Case MessageBoxIcon.Error
                Me.imgIcon.Image = ImageList1.Images.Item(3)
            Case MessageBoxIcon.Information
                Me.imgIcon.Image = ImageList1.Images.Item(0)
            Case MessageBoxIcon.Question
                Me.imgIcon.Image = ImageList1.Images.Item(1)
            Case MessageBoxIcon.Warning
                Me.imgIcon.Image = ImageList1.Images.Item(2)
            Case Else : Throw New Exception("Unsupported icon. Use Error, Information, Question or Warning only.")
        End Select

        If Not gCurrentUser Is Nothing Then
            ' Both the caller's flag and the permission must allow the checkbox; with no current
            ' user its designer visibility is kept.
            Me.cbDontAsk.Visible = AllowDontShowAgain And Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_DONT_ASK_AGAIN")
        End If

        _buttons = buttons

        ' Printing needs both the caller's flag and a configured receipt printer.
        Me.btnPrint.Visible = AllowPrintText And IXTETOR.Config.EPOS.ReceiptPrinterPresent

        ' Buttons fill from Button1 leftwards, so the print button moves 81 scaled pixels left for
        ' each extra visible button (437, 356, 275); AcceptButton is the positive choice and
        ' CancelButton is always Button1.
        Select Case buttons
            Case MessageBoxButtons.OK
                btnPrint.Location = New Point(437 * gScreenScaling, 8)
                Me.Button3.Visible = False
                Me.Button2.Visible = False
                Me.Button1.Text = "&OK"
                Me.Button1.DialogResult = Windows.Forms.DialogResult.OK
                Me.AcceptButton = Me.Button1
                Me.CancelButton = Me.Button1
            Case MessageBoxButtons.OKCancel
                btnPrint.Location = New Point(356 * gScreenScaling, 8)
                Me.Button3.Visible = False
                Me.Button2.Text = "&OK"
                Me.Button2.DialogResult = Windows.Forms.DialogResult.OK
                Me.Button1.Text = "&Cancel"
                Me.Button1.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.AcceptButton = Me.Button2
                Me.CancelButton = Me.Button1
            Case MessageBoxButtons.YesNo
                btnPrint.Location = New Point(356 * gScreenScaling, 8)
                Me.Button3.Visible = False
                Me.Button2.Text = "&Yes"
                Me.Button2.DialogResult = Windows.Forms.DialogResult.Yes
                Me.Button1.Text = "&No"
                Me.Button1.DialogResult = Windows.Forms.DialogResult.No
                Me.AcceptButton = Me.Button2
                Me.CancelButton = Me.Button1
            Case MessageBoxButtons.YesNoCancel
                btnPrint.Location = New Point(275 * gScreenScaling, 8)
                Me.Button3.Text = "&Yes"
                Me.Button3.DialogResult = Windows.Forms.DialogResult.Yes
                Me.Button2.Text = "&No"
                Me.Button2.DialogResult = Windows.Forms.DialogResult.No
                Me.Button1.Text = "&Cancel"
                Me.Button1.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.AcceptButton = Me.Button3
                Me.CancelButton = Me.Button1
            Case Else : Throw New Exception("Unsupported buttons configuration. Use OK, OKCancel, YesNo or YesNoCancel only.")
        End Select

        ' Leaves 48 scaled pixels below the splitter for the button row.
        SplitContainer1.SplitterDistance = SplitContainer1.Height - (48 * gScreenScaling)
    End Sub

    ''' <summary>
    ''' Each button already carries its DialogResult, so the form closes with that result even when
    ''' this handler exits early; only the hide preference is affected.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click, Button2.Click, Button1.Click
        If Me.cbDontAsk.Checked Then
            If Not String.IsNullOrEmpty(_HidementWarningMessage) Then
                ' The "-1" value drops the custom text and its blank line, leaving just the
                ' confirmation sentence.
                If MessageBox.Show(IIf(_HidementWarningMessage = "-1", String.Empty, _HidementWarningMessage & vbCrLf & vbCrLf) & "Please confirm that you no longer want to be asked again.", "Confirm Do Not Ask Again", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                    'Did not ask again
                    Me.cbDontAsk.Checked = False
                    ' A declined confirmation unticks the box, so the hide preference is not
                    ' stored.
                    Exit Sub
                End If
            End If

            'Checkbox checked, store
            Dialogues.HideDialogue(gCurrentUser.PelviriaUserId, _DialogueId, Nothing)
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If IXTETOR.Config.EPOS.ReceiptPrinterPresent Then
            Dim txtPrintText As New ReceiptPrinter
            txtPrintText.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
            ' The current date and time are printed above the message text.
            txtPrintText.ReceiptText = Now.ToString & vbCrLf & vbCrLf & Me.txtText.Text
            txtPrintText.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
        End If
    End Sub

    ''' <summary>
    ''' Measures the text with the text box's font, limited to its width and with no height limit,
    ''' and returns the number of wrapped lines. The shared typographic format is cloned before it
    ''' is changed.
    ''' </summary>
    Private Function CountLines() As Integer
        Dim g As Graphics = txtText.CreateGraphics()
        Dim stringF As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        Dim measure As Drawing.SizeF = New SizeF(txtText.Width, Single.MaxValue)
        Dim charFit As Integer, linesFilled As Integer
        stringF.Alignment = StringAlignment.Near
        stringF.FormatFlags = StringFormatFlags.NoClip
        g.MeasureString(txtText.Text, txtText.Font, measure, stringF, charFit, linesFilled)
        g.Dispose()
        Return linesFilled
    End Function

    Private Sub frmPelviriaDlg_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Button1 gets focus first, which is OK, Cancel or No depending on the button set.
        Me.Button1.Focus()
    End Sub
End Class
